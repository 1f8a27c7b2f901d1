// Plain stand-in for Solid Edge's type libraries (the CAD system cannot run here).
// Only the members that the built code calls; the caller sets the values, so that a program or a
// test can build an application with a part and its dimensions.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace SolidEdgeConstants_VALRETIA
{
    /// <summary>Sheet sizes; wide sizes are odd, each tall size one lower.</summary>
    public enum PaperSizeConstants
    {
        igIsoA5Tall = 26, igIsoA5Wide = 27, igIsoA4Tall = 28, igIsoA4Wide = 29, igIsoA3Tall = 30, igIsoA3Wide = 31,
        igIsoA2Tall = 32, igIsoA2Wide = 33, igIsoA1Tall = 34, igIsoA1Wide = 35, igIsoA0Tall = 36, igIsoA0Wide = 37,
        igIsoB5Tall = 38, igIsoB5Wide = 39, igIsoB4Tall = 40, igIsoB4Wide = 41, igIsoC5Tall = 42, igIsoC5Wide = 43,
        igIsoDLTall = 44, igIsoDLWide = 45, igIsoQuatroTall = 46, igIsoQuatroWide = 47
    }

    public enum VariableVarType
    {
        VariableVarTypeVariable = 1,
        VariableVarTypeUserSection = 2
    }

    public enum UnitTypeConstants
    {
        igUnitTypeLength = 1
    }

    public enum DistancePrecisionConstants
    {
        igDistancePrecision0 = 0, igDistancePrecision1, igDistancePrecision2, igDistancePrecision3,
        igDistancePrecision4, igDistancePrecision5, igDistancePrecision6, igDistancePrecision7
    }
}

namespace SolidEdgeFrameworkSupport_VALRETIA
{
    public enum DimTypeConstants
    {
        igLinearDim2d = 1, igRadialDim2d, igAngularDim2d, igAnnotSketchLinearRadial, igUnidirectionalSketchLinear,
        igSketchAngular, igUnispacedSketchAngular, igCircularRadius, igBlendCrossSectionRadius, igCyclicRadius,
        igUnispacedSketchLinear, igFreeformCylindricalFace
    }

    public enum DimStatusConstants
    {
        igDimDriving = 1, igDimError, igDimRefToolError, igDimPlaneNotFound
    }

    /// <summary>0 is the plain display of the value.</summary>
    public enum DimDispTypeConstants
    {
        igDimHiddenDims = 1, igDimDiameterInParenthesis
    }

    public class DimStyle
    {
        public bool AutoSuppressDiameter { get; set; }
    }

    /// <summary>The text blocks that a dimension shows, in display order.</summary>
    public class DisplayData
    {
        private readonly IList<string> _texts;

        public DisplayData(IList<string> texts)
        {
            _texts = texts;
        }

        public void GetTextAtIndex(int Index, ref string Text, ref double x, ref double y, ref double Width, ref double Height,
            ref double FontSize, ref double a, ref double b, ref double c, ref double d)
        {
            Text = _texts[Index];
        }
    }

    /// <summary>A dimension: Value and the tolerances are in metres, or radians for angles.</summary>
    public class Dimension
    {
        private readonly string _name;

        public Dimension(string Name)
        {
            _name = Name;
            DisplayTexts = new List<string>();
            Style = new DimStyle();
        }

        public string get_Name() { return _name; }
        public string DisplayName { get; set; }
        public string SystemName { get; set; }
        public string VariableTableName { get; set; }
        public DimTypeConstants DimensionType { get; set; }
        public DimStatusConstants StatusOfDimension { get; set; }
        public object PMIPlane { get; set; }
        public double Value { get; set; }
        public double UpperTolerance { get; set; }
        public double LowerTolerance { get; set; }
        public DimDispTypeConstants DisplayType { get; set; }
        public DimStyle Style { get; set; }
        public List<string> DisplayTexts { get; set; }

        public DisplayData GetDisplayData()
        {
            return new DisplayData(DisplayTexts);
        }
    }
}

namespace SolidEdgeFramework_VALRETIA
{
    public enum ApplicationGlobalConstants
    {
        seApplicationGlobalProductionDataLocation = 1
    }

    public delegate void ISEApplicationEvents_BeforeCommandRunEventHandler(int theCommandID);
    public delegate void ISEApplicationEvents_AfterCommandRunEventHandler(int theCommandID);

    public interface ISEApplicationEvents_Event
    {
        event ISEApplicationEvents_BeforeCommandRunEventHandler BeforeCommandRun;
        event ISEApplicationEvents_AfterCommandRunEventHandler AfterCommandRun;
    }

    public class Application : ISEApplicationEvents_Event
    {
        public Application()
        {
            Version = "109.0.0.0";
            StatusBar = "";
            GlobalParameters = new Dictionary<ApplicationGlobalConstants, object>();
        }

        public int hWnd { get; set; }
        /// <summary>Major.minor.maintenance.build, e.g. "109.0.0.0".</summary>
        public string Version { get; set; }
        public string StatusBar { get; set; }
        public object ActiveDocument { get; set; }
        public Dictionary<ApplicationGlobalConstants, object> GlobalParameters { get; private set; }

        public object ApplicationEvents
        {
            get { return this; }
        }

        public event ISEApplicationEvents_BeforeCommandRunEventHandler BeforeCommandRun;
        public event ISEApplicationEvents_AfterCommandRunEventHandler AfterCommandRun;

        public void GetGlobalParameter(ApplicationGlobalConstants Parameter, ref object Value)
        {
            GlobalParameters.TryGetValue(Parameter, out Value);
        }

        /// <summary>Runs a command as Solid Edge does: BeforeCommandRun, the command, AfterCommandRun.</summary>
        public void RunCommand(int CommandID, Action Command)
        {
            if (BeforeCommandRun != null) BeforeCommandRun(CommandID);
            Command();
            if (AfterCommandRun != null) AfterCommandRun(CommandID);
        }
    }

    /// <summary>A plain variable of the variable table.</summary>
    public class Variable
    {
        public string Name { get; set; }
        public double Value { get; set; }
    }

    /// <summary>A document's variable table: dimensions and plain variables.</summary>
    public class Variables
    {
        public Variables()
        {
            Items = new List<object>();
        }

        public List<object> Items { get; private set; }

        /// <summary>Variables give dimensions and plain variables; this stand-in holds no user sections.</summary>
        public object Query(string pszCriteria, object NamedBy, SolidEdgeConstants_VALRETIA.VariableVarType VarType, bool CaseInsensitive)
        {
            if (VarType == SolidEdgeConstants_VALRETIA.VariableVarType.VariableVarTypeVariable)
                return new VariableList(Items);
            return new VariableList(new List<object>());
        }
    }

    /// <summary>Result of a query; Item is 1-based.</summary>
    public class VariableList
    {
        private readonly List<object> _items;

        public VariableList(List<object> items)
        {
            _items = items;
        }

        public int Count
        {
            get { return _items.Count; }
        }

        public object Item(int Index)
        {
            return _items[Index - 1];
        }
    }

    public class UnitsOfMeasure
    {
        /// <summary>Formats a length given in metres as millimetres with the unit, e.g. "12.50 mm".</summary>
        public object FormatUnit(int UnitType, double Value, SolidEdgeConstants_VALRETIA.DistancePrecisionConstants Precision)
        {
            return (Value * 1000.0).ToString("F" + (int)Precision, CultureInfo.InvariantCulture) + " mm";
        }
    }
}

namespace SolidEdgePart_VALRETIA
{
    using SolidEdgeFramework_VALRETIA;
    using SolidEdgeFrameworkSupport_VALRETIA;

    public class PartDocument
    {
        public PartDocument()
        {
            Variables = new Variables();
        }

        public Application Application { get; set; }
        /// <summary>Path of the part file.</summary>
        public string FullName { get; set; }
        public object Variables { get; private set; }

        /// <summary>Writes the copy as text: one line "name = value" for each dimension and variable.</summary>
        public void SaveCopyAs(string NewName)
        {
            var lines = ((Variables)Variables).Items.Select(v =>
            {
                var dim = v as Dimension;
                var variable = v as Variable;
                return dim != null
                    ? dim.get_Name() + " = " + dim.Value.ToString("R", CultureInfo.InvariantCulture)
                    : variable.Name + " = " + variable.Value.ToString("R", CultureInfo.InvariantCulture);
            });
            File.WriteAllLines(NewName, lines);
        }
    }
}
