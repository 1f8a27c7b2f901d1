namespace VALRETIA.SolidEdge.Basic
{
    /// <summary>Fixed settings for reading dimensions.</summary>
    public static class FixValues
    {
        /// <summary>At most this many decimals are shown.</summary>
        public const int LimitDecimals = 6;
        public const bool WithTrailingZeros = false;
        /// <summary>Reading the displayed text needs the dimension on screen, so it is not read.</summary>
        public const bool GetDisplayValue = false;
    }
}
