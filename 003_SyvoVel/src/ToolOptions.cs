namespace SyvoVel
{
    /// <summary>What the CAM model is made from, and how a dimension's value is calculated.</summary>
    internal static class UserModelOptions
    {
        internal const int CopyVariables = 1;
        internal const int CopyUserSections = 2;

        internal enum TypeOfCalculation
        {
            none = 0,
            minimum = 1,
            maximum = 2,
            mean = 3
        }
    }

    /// <summary>What the CAM model does with one dimension.</summary>
    internal class CAMDimAction
    {
        internal string DimName { get; set; }
        internal UserModelOptions.TypeOfCalculation CalculateMethod { get; set; }
        /// <summary>In mm, or degrees for an angle.</summary>
        internal double CalculatedValue { get; set; }
        internal bool Process { get; set; }
    }

    /// <summary>The tool's options.</summary>
    internal class CustomOptions
    {
    }
}
