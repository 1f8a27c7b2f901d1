/*
 * Reads thread data from a semicolon-separated holes table. Each public lookup opens HolesFileName
 * anew and builds a CsvReader with the Metric or Inch marker strings chosen by MeasureSystem. It
 * then scans every row whose first field numerically matches the requested diameter. GetThreads
 * collects the fourth field of matching rows, and GetThreadClasses collects the fifth field
 * without repeats. The shared _csv field lives only for one call: once a reader has been built, it
 * is disposed and reset to null on every exit, including rethrown exceptions.
 */
using System;
using System.IO;
using System.Collections.Generic;
using LumenWorks.Framework.IO.Csv;
using System.Globalization;

namespace VALRETIA.SolidEdge.Basic
{
    public class clsSEHoles
    {
        // Class variables
        private CsvReader _csv;

        // Properties
        public string HolesFileName { get; set; }
        /// <summary>
        /// Chooses which marker pair the reader is given; only Metric and Inch lead to opening the
        /// file.
        /// </summary>
        public MeasureSystemType MeasureSystem { get; set; }

        // Class constructor
        public clsSEHoles()
        {
        }

        /// <summary>
        /// Returns the fourth-column values of matching rows in file order, with duplicates kept.
        /// An empty list means no row matched, while null means the rows did not have five fields.
        /// </summary>
        public List<string> GetThreads(double Diameter)
        {
            //  Load the CVS file
            switch (MeasureSystem)
            {
                case MeasureSystemType.Metric:
                    // The reader expects no header row and uses ';' as delimiter, the same
                    // character for quote and escape, and a backslash as comment character; all
                    // values are trimmed.
                    _csv = new CsvReader(new StreamReader(HolesFileName), false, ';',
                        '\u0014', '\u0014', '\\',
                        ValueTrimmingOptions.All,
                        "BeginMetric", "EndMetric");
                    break;
                case MeasureSystemType.Inch:
                    _csv = new CsvReader(new StreamReader(HolesFileName), false, ';',
                        '\u0014', '\u0014', '\\',
                        ValueTrimmingOptions.All,
                        "BeginInch", "EndInch");
                        break;
                default:
                    _csv.Dispose();
                    _csv = null;
                    return null;
            }

            try
            {
                //  Move through the CSV to find the thread table
                // This should have 5 fields per row
                int fieldCount = _csv.FieldCount;
                // The field count is checked once, before any row is read, so a table with another
                // column count yields null rather than a partial list.
                if (fieldCount == 5)
                {
                    List<string> ThreadList = new List<string>();
                    while (_csv.ReadNextRecord())
                    {
                        if (DiameterMatch(Diameter, _csv[0]))
                        {
                            ThreadList.Add(_csv[3]);
                        }
                    }
                    _csv.Dispose();
                    _csv = null;
                    return ThreadList;
                }

                //Failed to find thread section
                _csv.Dispose();
                _csv = null;
                return null;
            }
            catch
            {
                // A row that cannot be read still closes the reader and its file.
                _csv.Dispose();
                _csv = null;
                throw;
            }
     }

        /// <summary>
        /// Runs the same scan as GetThreads, but collects the fifth column and keeps each distinct
        /// value once, in the order first seen.
        /// </summary>
        public List<string> GetThreadClasses(double Diameter)
        {
            //  Load the CVS file
            switch (MeasureSystem)
            {
                case MeasureSystemType.Metric:
                    _csv = new CsvReader(new StreamReader(HolesFileName), false, ';',
                        '\u0014', '\u0014', '\\',
                        ValueTrimmingOptions.All,
                        "BeginMetric", "EndMetric");
                    break;
                case MeasureSystemType.Inch:
                    _csv = new CsvReader(new StreamReader(HolesFileName), false, ';',
                        '\u0014', '\u0014', '\\',
                        ValueTrimmingOptions.All,
                        "BeginInch", "EndInch");
                    break;
                default:
                    _csv.Dispose();
                    _csv = null;
                    return null;
            }

            try
            {
                //  Move through the CSV to find the thread table
                // This should have 5 fields per row
                int fieldCount = _csv.FieldCount;
                if (fieldCount == 5)
                {
                    List<string> ThreadList = new List<string>();
                    while (_csv.ReadNextRecord())
                    {
                        // IndexOf keeps each thread class only once even when several matching
                        // rows share it.
                        if (DiameterMatch(Diameter, _csv[0]) && ThreadList.IndexOf(_csv[4]) < 0)
                        {
                            ThreadList.Add(_csv[4]);
                        }
                    }
                    _csv.Dispose();
                    _csv = null;
                    return ThreadList;
                }

                //Failed to find thread section
                _csv.Dispose();
                _csv = null;
                return null;
            }
            catch
            {
                // A row that cannot be read still closes the reader and its file.
                _csv.Dispose();
                _csv = null;
                throw;
            }
        }

        /// <summary>
        /// Parses the table field with NumberStyles.Float and treats it as a match when it lies
        /// within 0.00001 of the search value. A field that does not parse, such as an empty one,
        /// never matches.
        /// </summary>
        private bool DiameterMatch(double SearchDiameter, string TableField)
        {
            CultureInfo TempCulture = new CultureInfo("");
            double TableDiameter;


            if (double.TryParse(TableField, NumberStyles.Float, TempCulture, out TableDiameter))
            {
                // For a search of 6.0, "6.000001" matches (difference 0.000001) but "6.0001" does
                // not (difference 0.0001).
                if (Math.Abs(TableDiameter - SearchDiameter) < 0.00001)
                {
                    return true;
                }
                return false;
            }
            return false;
        }

        public enum MeasureSystemType
        {
            Metric = 0,
            Inch = 1
        }
    }
}
