/*
 * Collects the dimensions of a Solid Edge part into a dictionary keyed by each dimension's system
 * name, wrapping each one in SEComputedDimTolInfo. ReadPartDims queries the part's variables
 * according to ProcessOption and applies the formatting settings on SEDimTolInfo and SEDimInfo. It
 * then adds one entry per dimension while raising progress events: InitProgressEvent fires once
 * after ProcessSteps is set, and NextProgressStepEvent fires once per listed item. The decimals
 * properties are forwarded to members reached through the SEDimInfo and SEDimTolInfo type names,
 * so they are not held by the dictionary itself. ConvertDoubleToLength is a static helper that
 * formats a length through a document's units of measure.
 */
using System;
using System.Diagnostics;
using System.Collections.Generic;
using System.Windows.Forms;
using VALRETIA.Framework.Text;
using VALRETIA.SolidEdge.Basic;

namespace SyvoVel
{
    internal class DimDictionary : Dictionary<string, SEComputedDimTolInfo>
    {
        /// <summary>
        /// Number of items for the progress display, set in ReadPartDims from the queried list size
        /// before InitProgressEvent fires, so handlers can read it at that point.
        /// </summary>
        private int _ProcessSteps = 0;

        public delegate void ProgressEvent();
        public event ProgressEvent InitProgressEvent;
        public event ProgressEvent NextProgressStepEvent;

        #region internal properties

        internal int ProcessSteps
        {
          get { return _ProcessSteps; }
          private set { _ProcessSteps = value; }
        }

        internal int DecimalsValue 
        {
          get 
          {
            return SEDimInfo.ValueDecimals;
          }
          set
          {
            SEDimInfo.ValueDecimals = value;
          }
        }

        internal int DecimalsTolerance
        {
          get
          {
            return SEDimTolInfo.ToleranceDecimals;
          }
          set
          {
            SEDimTolInfo.ToleranceDecimals = value;
          }
        }

        internal bool ShowValueUnits { get; set; }

        private int _ProcessOption = 0;
        internal int ProcessOption
        {
          get
          {
            return _ProcessOption;
          }
          set
          {
            // Values outside 0..2 fall back to 0, e.g. setting 5 stores 0; ReadPartDims only reads
            // anything when the stored value equals UserModelOptions.CopyVariables or
            // CopyUserSections.
            if (value > 2 || value < 0)
            {
              _ProcessOption = 0;
            }
            else
            {
              _ProcessOption = value;
            };
          }
        }

        #endregion

        #region events

        /// <summary>
        /// Both raisers check for subscribers first, so raising with no handlers attached does
        /// nothing.
        /// </summary>
        protected virtual void OnRaiseProgressInit()
        {
          if (InitProgressEvent != null)
          {
            InitProgressEvent();
          }
        }

        protected virtual void OnRaiseProgressNext()
        {
          if (NextProgressStepEvent != null)
          {
            NextProgressStepEvent();
          }
        }

        #endregion

        #region internal methods

        /// <summary>
        /// Adds to any existing entries without clearing them, and passes PartDoc to
        /// ToolBase.ReleaseCOM at the end together with the variable objects.
        /// </summary>
        internal void ReadPartDims(SolidEdgePart_VALRETIA.PartDocument PartDoc)
        {
          SolidEdgeFramework_VALRETIA.Variables V = null;
          SolidEdgeFramework_VALRETIA.VariableList VList = null;
          SEComputedDimTolInfo D;
          string SEClassesFile = "";

          try
          {
            // The production data location is optional: any failure leaves SEClassesFile empty and
            // the read carries on.
            try
            {
              object oValue = null;
              PartDoc.Application.GetGlobalParameter(SolidEdgeFramework_VALRETIA.ApplicationGlobalConstants.seApplicationGlobalProductionDataLocation, ref oValue);
              SEClassesFile = oValue.ToString();
            }
            catch
            {
            }

            V = (SolidEdgeFramework_VALRETIA.Variables)PartDoc.Variables;

            // Query with "*" returns either plain variables or user-section entries; with any
            // other ProcessOption VList stays null.
            if (ProcessOption == UserModelOptions.CopyVariables)
            {
              VList = (SolidEdgeFramework_VALRETIA.VariableList)V.Query("*", null, SolidEdgeConstants_VALRETIA.VariableVarType.VariableVarTypeVariable, false);
            }
            else if (ProcessOption == UserModelOptions.CopyUserSections)
            {
              VList = (SolidEdgeFramework_VALRETIA.VariableList)V.Query("*", null, SolidEdgeConstants_VALRETIA.VariableVarType.VariableVarTypeUserSection, false);
            }

            // If no option matched, VList is null here, the exception goes to the outer catch and
            // nothing is added.
            if (VList.Count > 0)
            {
              ProcessSteps = VList.Count;
              OnRaiseProgressInit();
              // These settings are applied once before the loop so every SEComputedDimTolInfo
              // built below is formatted with them.
              SEDimTolInfo.SEClassesFile = SEClassesFile;
              SEDimTolInfo.ProcessUnitTolerances = true;
              SEDimTolInfo.LimitDecimals = FixValues.LimitDecimals;
              SEDimInfo.ShowTrailingZeros = FixValues.WithTrailingZeros;

              // The list is 1-based, hence i runs from 1 to Count inclusive; progress advances
              // before the type check, so items that are not dimensions still use up a step,
              // matching ProcessSteps.
              for (int i = 1; i <= VList.Count; i++)
              {
                try
                {
                  OnRaiseProgressNext();
                  SolidEdgeFrameworkSupport_VALRETIA.Dimension SEDim = VList.Item(i) as SolidEdgeFrameworkSupport_VALRETIA.Dimension;
                  if (SEDim != null)
                  {
                    try
                    {
                      D = new SEComputedDimTolInfo(SEDim, FixValues.GetDisplayValue);
                      // Add throws on a repeated SystemName; the catch around the item skips that
                      // entry and keeps the first one.
                      this.Add(D.SystemName, D);
                    }
                    finally
                    {
                      // The dimension is released whether construction and Add succeeded or threw.
                      ToolBase.ReleaseCOM(SEDim);
                    }
                  }
                }
                catch { }
              }
            }

          }
          catch (Exception)
          {
          }

          // Placed after both try blocks so the list, variables and document reach ReleaseCOM even
          // when reading failed.
          ToolBase.ReleaseCOM(VList);
          ToolBase.ReleaseCOM(V);
          ToolBase.ReleaseCOM(PartDoc);
        }

        /// <summary>
        /// Returns true at the first entry that is both Selected and marked for processing by its
        /// DimAction; an empty dictionary gives false.
        /// </summary>
        internal bool IsAnyDimensionSelected()
        {
          foreach (SEComputedDimTolInfo D in Values)
          {
            if ((D.Selected) && (D.DimAction.Process))
            {
              return true;
            }
          }
          return false;
        }

        /// <summary>
        /// Negative values give an empty string. DecimalLength 0 to 7 maps to the matching
        /// precision constant, and anything else formats with two decimals, e.g. 9 behaves like 2.
        /// </summary>
        internal static string ConvertDoubleToLength(SolidEdgeFramework_VALRETIA.UnitsOfMeasure UOM, double Value, int DecimalLength, bool ShowUnits)
        {
          string S = string.Empty;
          int UnitType = (int)SolidEdgeConstants_VALRETIA.UnitTypeConstants.igUnitTypeLength;
          object Decimals = null;

          if (Value >= 0)
          {
            switch (DecimalLength)
            {
              case 0:
                Decimals = (int)SolidEdgeConstants_VALRETIA.DistancePrecisionConstants.igDistancePrecision0;
                break;
              case 1:
                Decimals = (int)SolidEdgeConstants_VALRETIA.DistancePrecisionConstants.igDistancePrecision1;
                break;
              case 2:
                Decimals = (int)SolidEdgeConstants_VALRETIA.DistancePrecisionConstants.igDistancePrecision2;
                break;
              case 3:
                Decimals = (int)SolidEdgeConstants_VALRETIA.DistancePrecisionConstants.igDistancePrecision3;
                break;
              case 4:
                Decimals = (int)SolidEdgeConstants_VALRETIA.DistancePrecisionConstants.igDistancePrecision4;
                break;
              case 5:
                Decimals = (int)SolidEdgeConstants_VALRETIA.DistancePrecisionConstants.igDistancePrecision5;
                break;
              case 6:
                Decimals = (int)SolidEdgeConstants_VALRETIA.DistancePrecisionConstants.igDistancePrecision6;
                break;
              case 7:
                Decimals = (int)SolidEdgeConstants_VALRETIA.DistancePrecisionConstants.igDistancePrecision7;
                break;
              default:
                Decimals = (int)SolidEdgeConstants_VALRETIA.DistancePrecisionConstants.igDistancePrecision2;
                break;
            }
            S = UOM.FormatUnit(UnitType, Value, (SolidEdgeConstants_VALRETIA.DistancePrecisionConstants) Decimals).ToString();
            // Without units, the text from the last space on is dropped, e.g. "12.50 mm" becomes
            // "12.50"; a string with no space, or whose only space is its first character, is kept
            // whole.
            if (ShowUnits == false)
            {
              int p = S.LastIndexOf(" ");
              if (p > 0)
              {
                S = S.Substring(0, p);
              }
            }
            return S;
          }
          else
          {
            return "";
          }
        }
        #endregion

    }
}
