using System;
using SolidEdgeFrameworkSupport_VALRETIA;
using VALRETIA.SolidEdge.Basic;
using Xunit;

namespace CsTests
{
    public class DimInfoTests
    {
        [Fact]
        public void LinearDimensionInMillimetresWithDisplayValue()
        {
            var dim = new Dimension("Dim1")
            {
                DisplayName = "Length", SystemName = "ExtrudedProtrusion_1", VariableTableName = "V1",
                DimensionType = DimTypeConstants.igLinearDim2d, StatusOfDimension = DimStatusConstants.igDimDriving,
                Value = 0.0125, DisplayType = DimDispTypeConstants.igDimDiameterInParenthesis
            };
            dim.DisplayTexts.AddRange(new[] { "12.5", "0.49" });
            // A static switch that stays set for later tests; with it on, the value string keeps
            // two decimals, as in 12.50.
            SEDimInfo.ShowTrailingZeros = true;
            var info = new SEDimInfo(dim, true);
            Assert.Equal("Dim1", info.Name);
            Assert.Equal("V1", info.VarTableName);
            Assert.Equal(12.5, info.Value);
            Assert.True(info.IsDriving);
            Assert.False(info.DimError);
            Assert.False(info.IsPMI);
            // The expected text is built with the current culture, so the test expects
            // DimValueString to follow that culture's decimal separator.
            Assert.Equal(string.Format("{0:0.00}", 12.5), info.DimValueString);
            Assert.True(info.ValidDisplayedValue);
            // With the diameter-in-parenthesis display type, both text blocks are joined with "/".
            Assert.Equal("12.5/0.49", info.DimValueDisplayed);
        }

        [Fact]
        public void AngularDimensionInDegreesErrorAndPmiFlags()
        {
            var dim = new Dimension("A1")
            {
                DimensionType = DimTypeConstants.igSketchAngular, StatusOfDimension = DimStatusConstants.igDimPlaneNotFound,
                Value = Math.PI / 2, PMIPlane = new object()
            };
            var info = new SEDimInfo(dim);
            Assert.True(info.IsAngular);
            Assert.Equal(90.0, info.Value);
            // igDimPlaneNotFound counts as an error and not as driving; a non-null PMIPlane marks
            // the dimension as PMI.
            Assert.True(info.DimError);
            Assert.False(info.IsDriving);
            Assert.True(info.IsPMI);
            Assert.Equal("", info.DimValueDisplayed);
        }

        [Fact]
        public void RadiusTextIndexFollowsStyleAndHiddenDimensionHasNoText()
        {
            var dim = new Dimension("R1") { DimensionType = DimTypeConstants.igCircularRadius, Value = 0.005 };
            dim.DisplayTexts.AddRange(new[] { "R5", "5" });
            // Without AutoSuppressDiameter the second text block ("5") is expected; with it, the
            // first ("R5").
            Assert.Equal("5", new SEDimInfo(dim, true).DimValueDisplayed);
            dim.Style.AutoSuppressDiameter = true;
            Assert.Equal("R5", new SEDimInfo(dim, true).DimValueDisplayed);
            dim.DisplayType = DimDispTypeConstants.igDimHiddenDims;
            // A hidden dimension shows no text, so its displayed value is not valid.
            Assert.False(new SEDimInfo(dim, true).ValidDisplayedValue);
        }
    }
}
