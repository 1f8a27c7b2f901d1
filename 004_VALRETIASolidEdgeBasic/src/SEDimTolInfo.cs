using System;
using SolidEdgeFrameworkSupport_VALRETIA;

namespace VALRETIA.SolidEdge.Basic
{
    /// <summary>
    /// Dimension info with the dimension's upper and lower tolerance. The static settings are shared by
    /// every instance and must be set before an instance is built.
    /// </summary>
    public class SEDimTolInfo : SEDimInfo
    {
        private double _UpperTolerance;
        private double _LowerTolerance;

        /// <summary>File of the tolerance classes (the production data location).</summary>
        public static string SEClassesFile { get; set; }

        /// <summary>True: tolerances are converted like the value, to mm or degrees.</summary>
        public static bool ProcessUnitTolerances { get; set; }

        /// <summary>Upper bound of the decimals that the tolerance strings show.</summary>
        public static int LimitDecimals { get; set; }

        public static int ToleranceDecimals { get; set; }

        static SEDimTolInfo()
        {
            SEClassesFile = "";
            LimitDecimals = FixValues.LimitDecimals;
            ToleranceDecimals = 3;
        }

        public SEDimTolInfo(Dimension SEDim, bool DoGetDisplayValue) : base(SEDim, DoGetDisplayValue)
        {
            if (SEDim != null)
            {
                double factor = 1.0;
                if (ProcessUnitTolerances)
                {
                    factor = IsAngular ? 180.0 / Math.PI : 1000.0;
                }
                _UpperTolerance = Math.Round(SEDim.UpperTolerance * factor, 8);
                _LowerTolerance = Math.Round(SEDim.LowerTolerance * factor, 8);
            }
        }

        public double UpperTolerance
        {
            get { return _UpperTolerance; }
        }

        public double LowerTolerance
        {
            get { return _LowerTolerance; }
        }

        /// <summary>Signed, e.g. "+0.1" or "-0.05".</summary>
        public string UpperTolString
        {
            get { return FormatTolerance(_UpperTolerance); }
        }

        public string LowerTolString
        {
            get { return FormatTolerance(_LowerTolerance); }
        }

        private string FormatTolerance(double Tolerance)
        {
            return (Tolerance >= 0 ? "+" : "") + FormatValue(Tolerance, Math.Min(ToleranceDecimals, LimitDecimals), ShowTrailingZeros);
        }
    }
}
