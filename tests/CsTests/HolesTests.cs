/*
 * Reads the thread table Data/Holes.txt from the test output folder, filtered by measure system.
 * The tests check the thread names and classes listed for a diameter given in millimetres.
 */
using System.Collections.Generic;
using VALRETIA.SolidEdge.Basic;
using Xunit;

namespace CsTests
{
    public class HolesTests
    {
        private static clsSEHoles Holes(clsSEHoles.MeasureSystemType system)
        {
            return new clsSEHoles { HolesFileName = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Data", "Holes.txt"), MeasureSystem = system };
        }

        [Fact]
        public void MetricThreadsAndClassesByDiameter()
        {
            var holes = Holes(clsSEHoles.MeasureSystemType.Metric);
            // Duplicates are kept: M6x0.75 is expected twice, in file order.
            Assert.Equal(new List<string> { "M6", "M6x0.75", "M6x0.75" }, holes.GetThreads(6.0));
            Assert.Equal(new List<string> { "6H", "5H" }, holes.GetThreadClasses(6.0));
        }

        [Fact]
        public void InchSectionIsReadAloneAndUnknownDiameterGivesEmptyList()
        {
            var holes = Holes(clsSEHoles.MeasureSystemType.Inch);
            // 6.35 mm is 1/4 inch; with the inch system, the metric 6.0 entries are not found.
            Assert.Equal(new List<string> { "1/4-20 UNC", "1/4-28 UNF" }, holes.GetThreads(6.35));
            Assert.Empty(holes.GetThreads(6.0));
            // A diameter with no entry gives an empty list, not null.
            Assert.Empty(Holes(clsSEHoles.MeasureSystemType.Metric).GetThreadClasses(7.0));
        }
    }
}
