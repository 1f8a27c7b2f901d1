using System;
using System.Text;
using System.Runtime.InteropServices;
using SolidEdgeFrameworkSupport_VALRETIA;


namespace VALRETIA.SolidEdge.Basic
{
    /// <summary>
    /// Container for information about a Solid Edge Dimension object
    /// </summary>
    public class SEDimInfo
    {
        private string _Name;
        private string _DisplayName;
        private string _SystemName;
        private string _VarTableName;
        private double _Value;
        private string _ValueDisplayed = "";
        private bool _ValidDisplayedValue;
        private DimTypeConstants _DimType;
        
        private bool _IsDimAngular;
        private bool _IsDriving;
        private bool _IsPMI;
        private bool _DimError;
        /// <summary>
        /// Static, so changing it alters DimValueString for every instance at once.
        /// </summary>
        private static int _ValueDecimals = 2;

        public static int ValueDecimals
        {
            get { return _ValueDecimals; }
            set { _ValueDecimals = value; }
        }

        public static bool ShowTrailingZeros { get; set; }

        /// <summary>
        /// Class constructor for a Dimension object
        /// </summary>
        /// <param name="SEDim">A reference to a Solid Edge Dimension object</param>
        public SEDimInfo(Dimension SEDim)
        {
            // A null dimension leaves every field at its default and the displayed value empty.
            if (SEDim != null) { GetBaseValues(SEDim); }
        }

        /// <summary>
        /// Ctor that collects the displayed value from the dimension.
        /// </summary>
        /// <param name="SEDim">The dimension to collect values from.</param>
        /// <param name="DoGetDisplayValue">Flag to collect the displayed value</param>
        /// <remarks>Collecting the displayed value requires the dimension be visable</remarks>
        public SEDimInfo(Dimension SEDim, bool DoGetDisplayValue)
        {
            if (SEDim != null)
            {
                GetBaseValues(SEDim);
                if (DoGetDisplayValue)
                {
                    // Reading the displayed text needs the dimension on screen; on failure the
                    // flag is false and the text is empty.
                    _ValidDisplayedValue = GetDisplayValue(SEDim, out _ValueDisplayed);
                }
            }
        }

        
        /// <summary>
        /// The name assigned to the dimension by Solid Edge
        /// </summary>
        public string Name
        {
            get { return _Name; }
        }

        /// <summary>
        /// The name that is displayedd for the dimension.  This is
        /// usually the variable table name.
        /// </summary>
        public string DisplayName
        {
            get { return _DisplayName; }
        }

        /// <summary>
        /// The name assigned to the dimension by the creator of the model.
        /// This name usually does not change during the use of the model 
        /// and can be used to systematically locate dimensions.
        /// </summary>
        public string SystemName
        {
            get { return _SystemName; }
        }

        /// <summary>
        /// Returns the dimensions name in the Variable table.
        /// </summary>
        public string VarTableName
        {
            get { return _VarTableName; }
        }

        /// <summary>
        /// Returns the numeric value of the Dimension.  This value is 
        /// multiplied by 1000 if the dimension is not angular.  The value is
        /// converted to degrees if the dimension is angular.
        /// </summary>
        public double Value
        {
            get { return _Value; }
        }

        /// <summary>
        /// Returns the value displayed to the user for the dimension.  This value
        /// will contain plus (plus or minus) symbols and any prefix/suffix or 
        /// reference text shown to the user.
        /// </summary>
        public string DimValueDisplayed
        {
            get { return _ValueDisplayed; }
        }

        /// <summary>
        /// Returns if the displayed value was successfully collected.
        /// </summary>
        public bool ValidDisplayedValue
        {
            get { return _ValidDisplayedValue; }
        }

        /// <summary>
        /// The type of this Dimension object
        /// </summary>
        public DimTypeConstants DimType
        {
            get { return _DimType; }
        }

        /// <summary>
        /// Flags that the dimensionis of the angular type
        /// </summary>
        public bool IsAngular
        {
            get { return _IsDimAngular; }
        }

        /// <summary>
        /// Flags that the dimension is driving geometry
        /// </summary>
        public bool IsDriving
        {
            get { return _IsDriving; }
        }

        /// <summary>
        /// Flags the a Dimension object is attached to a PMI Plane
        /// </summary>
        public bool IsPMI
        {
            get { return _IsPMI; }
        }

        /// <summary>
        /// Flags if the dimension object is in an error condition.
        /// </summary>
        public bool DimError
        {
            get { return _DimError; }
        }

        public string DimValueString
        {
            // Formats the converted value, so the units are millimetres or degrees, not the raw
            // API value.
            get { return FormatValue(_Value, ValueDecimals, ShowTrailingZeros); }
        }

        public override string ToString()
        {
            return string.Format("{0} ({1}) = {2}, IsPMI={3}", 
                DisplayName, DimType.ToString(), DimValueString, IsPMI.ToString());
        }

        /// <summary>
        /// With ShowZeros and 3 places the pattern is {0:0.000}, so 12.5 prints "12.500"; without
        /// it, {0:0.###} prints "12.5". Zero places gives "0." which prints whole numbers. The
        /// current culture picks the decimal separator.
        /// </summary>
        protected string FormatValue(double Value, int DecimalPlaces, bool ShowZeros)
        {
            StringBuilder strDecFormat = new StringBuilder("");
            string strFmt;

            //  Build the string to perform the formatting of the value in mm
            if (ShowZeros == true)
            {
                strDecFormat.Insert(0, "0", DecimalPlaces);
                strFmt = "{0:0." + strDecFormat.ToString() + "}";
            }
            else
            {
                strDecFormat.Insert(0, "#", DecimalPlaces);
                strFmt = "{0:0." + strDecFormat.ToString() + "}";
            }
            return string.Format(strFmt, Value);
        }

        /// <summary>
        /// Collects the name values and dimension type
        /// </summary>
        /// <param name="SEDim">The desired dimension to be queried</param>
        private void GetBaseValues(Dimension SEDim)
        {
            try
            {
                // Any failure in this block stops reading at that point, so later fields keep
                // their defaults and the dimension is flagged as in error.
                _Name = SEDim.get_Name();
                _DisplayName = SEDim.DisplayName;
                _SystemName = SEDim.SystemName;
                _VarTableName = SEDim.VariableTableName;
                _DimType = SEDim.DimensionType;
                _IsDimAngular = GetAngularFlag(SEDim);
                _IsDriving = SEDim.StatusOfDimension == DimStatusConstants.igDimDriving;
                try
                {
                    // A separate catch so a failing PMIPlane read leaves the flag false without
                    // losing the status and value read after it.
                    _IsPMI = SEDim.PMIPlane != null;
                }
                catch { } //  Failed to get PMI flag.  Dimension cannot be PMI
                // All three status codes count as an error state for the DimError flag.
                _DimError = SEDim.StatusOfDimension == DimStatusConstants.igDimError
                    || SEDim.StatusOfDimension == DimStatusConstants.igDimRefToolError
                    || SEDim.StatusOfDimension == DimStatusConstants.igDimPlaneNotFound;
                if (_IsDimAngular)
                {
                    // Angular values arrive in radians: 1.5708 becomes about 90 degrees.
                    _Value = SEDim.Value * (180.0 / System.Math.PI);
                }
                else
                {
                    // Linear values arrive in metres: 0.025 becomes 25 mm.
                    _Value = SEDim.Value * 1000.0;
                }
                // Rounding to 8 places strips float noise from the conversion, so 24.999999999
                // reads as 25.
                _Value = Math.Round(_Value, 8);
            }
            catch
            {
                //  Could not get the base values for the dimension
                _DimError = true;
            }
        }

        /// <summary>
        /// Only these three types are treated as angles; any other type is scaled as a length,
        /// including any angular type not listed.
        /// </summary>
        private bool GetAngularFlag(Dimension SEDim)
        {
            switch (SEDim.DimensionType)
            {
                case DimTypeConstants.igAngularDim2d:
                case DimTypeConstants.igSketchAngular:
                case DimTypeConstants.igUnispacedSketchAngular:
                    return true;
                default:
                    return false;
            }
        }

        private bool GetDisplayValue(Dimension SEDim, out string DimDisplayValue)
        {
            DisplayData SeDispData = null;
            DimStyle SEDimStyle = null;
            string strTemp = "";
            string strBracketTemp = "";
            bool blnDimFound = false;

            DimDisplayValue = "";
            // Hidden dimensions have no text to read, so this returns failure without touching the
            // display data.
            if (SEDim.DisplayType == DimDispTypeConstants.igDimHiddenDims) { return false; }
            bool DiamBrackts;
            double X = 0, Y = 0, W = 0, H = 0, FontSize = 0, Junk = 0;
            try
            {
                SeDispData = SEDim.GetDisplayData();
                // With the diameter shown in parentheses a second text block follows the main one,
                // which is why the bracket read uses the next index.
                DiamBrackts = SEDim.DisplayType == DimDispTypeConstants.igDimDiameterInParenthesis;
                switch (SEDim.DimensionType)
                {
                    case DimTypeConstants.igLinearDim2d:
                    case DimTypeConstants.igRadialDim2d:
                    case DimTypeConstants.igAnnotSketchLinearRadial:
                        //  Index 0:  Text
                        //  Index 1:  Bracket text (diameter only)
                        SeDispData.GetTextAtIndex(0, ref strTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                        if (DiamBrackts)
                        {
                            SeDispData.GetTextAtIndex(1, ref strBracketTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                        }
                        blnDimFound = true;
                        break;
                    case DimTypeConstants.igUnidirectionalSketchLinear:
                        // A zero-valued dimension of this type is skipped and reported as not
                        // found.
                        if (SEDim.Value != 0.0)
                        {
                            SeDispData.GetTextAtIndex(0, ref strTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            if (DiamBrackts)
                            {
                                SeDispData.GetTextAtIndex(1, ref strBracketTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            }
                            blnDimFound = true;
                        }
                        break;
                    case DimTypeConstants.igAngularDim2d:
                    case DimTypeConstants.igSketchAngular:
                        SeDispData.GetTextAtIndex(0, ref strTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                        if (DiamBrackts)
                        {
                            SeDispData.GetTextAtIndex(1, ref strBracketTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                        }
                        blnDimFound = true;
                        break;
                    case DimTypeConstants.igUnispacedSketchAngular:
                        if (SEDim.Value != 0.0)
                        {
                            SeDispData.GetTextAtIndex(0, ref strTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            if (DiamBrackts)
                            {
                                SeDispData.GetTextAtIndex(1, ref strBracketTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            }
                            blnDimFound = true;
                        }
                        break;
                    // The text index depends on the style: with AutoSuppressDiameter the value is
                    // at index 0, otherwise at index 1 and its bracket at index 2.
                    case DimTypeConstants.igCircularRadius:
                        SEDimStyle = SEDim.Style;
                        if (SEDimStyle.AutoSuppressDiameter)
                        {
                            SeDispData.GetTextAtIndex(0, ref strTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            if (DiamBrackts)
                            {
                                SeDispData.GetTextAtIndex(1, ref strBracketTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            }
                            blnDimFound = true;
                        }
                        else
                        {
                            SeDispData.GetTextAtIndex(1, ref strTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            if (DiamBrackts)
                            {
                                SeDispData.GetTextAtIndex(2, ref strBracketTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            }
                            blnDimFound = true;
                        }
                        break;
                    case DimTypeConstants.igBlendCrossSectionRadius:
                        SeDispData.GetTextAtIndex(1, ref strTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                        if (DiamBrackts)
                        {
                            SeDispData.GetTextAtIndex(2, ref strBracketTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                        }
                        blnDimFound = true;
                        break;
                    case DimTypeConstants.igCyclicRadius:
                        SEDimStyle = SEDim.Style;
                        if (SEDimStyle.AutoSuppressDiameter)
                        {
                            SeDispData.GetTextAtIndex(0, ref strTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            if (DiamBrackts)
                            {
                                SeDispData.GetTextAtIndex(1, ref strBracketTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            }
                            blnDimFound = true;
                        }
                        else
                        {
                            SeDispData.GetTextAtIndex(1, ref strTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            if (DiamBrackts)
                            {
                                SeDispData.GetTextAtIndex(2, ref strBracketTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                            }
                            blnDimFound = true;
                        }
                        break;
                    case DimTypeConstants.igUnispacedSketchLinear:
                        SeDispData.GetTextAtIndex(1, ref strTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                        if (DiamBrackts)
                        {
                            SeDispData.GetTextAtIndex(2, ref strBracketTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                        }
                        blnDimFound = true;
                        break;
                    case DimTypeConstants.igFreeformCylindricalFace:
                        SeDispData.GetTextAtIndex(1, ref strTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                        if (DiamBrackts)
                        {
                            SeDispData.GetTextAtIndex(2, ref strBracketTemp, ref X, ref Y, ref W, ref H, ref FontSize, ref Junk, ref Junk, ref Junk, ref Junk);
                        }
                        blnDimFound = true;
                        break;
                    // Unlisted types return false with empty text.
                    default:
                        break;
                }
               
                // Released before composing the result so the COM references do not outlive the
                // call; the style is only set for the two radius types and is null otherwise.
                ReleaseCOM(SeDispData);
                ReleaseCOM(SEDimStyle);
                
                if (blnDimFound == true && DiamBrackts != false)
                {
                    // Result form is main text, a slash, then bracket text.
                    DimDisplayValue = strTemp + "/" + strBracketTemp;
                }
                else
                {
                    DimDisplayValue = strTemp;
                }
                return blnDimFound;
            }
            catch
            {
                ReleaseCOM(SeDispData);
                ReleaseCOM(SEDimStyle);
                DimDisplayValue = "";
                // If an exception is raised after a found flag was set, the result is still true
                // while the text is empty.
                return blnDimFound;
            }
        }

        /// <summary>
        /// Releases this wrapper's reference right away instead of waiting for garbage collection;
        /// null and objects that are no COM objects are ignored.
        /// </summary>
        private void ReleaseCOM(object thisObject)
        {
            if (thisObject != null && Marshal.IsComObject(thisObject))
            {
                Marshal.ReleaseComObject(thisObject);
            }
        }
    }
}
