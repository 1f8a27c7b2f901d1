// Replacement for LumenWorks.Framework.IO.Csv (not to be had here): the members that clsSEHoles calls.
// Reads only the rows between a begin and an end marker line.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace LumenWorks.Framework.IO.Csv
{
    public enum ValueTrimmingOptions
    {
        None = 0,
        All = 1
    }

    public class CsvReader : IDisposable
    {
        private readonly TextReader _reader;
        private readonly List<string[]> _records = new List<string[]>();
        private int _current = -1;

        /// <summary>
        /// Reads the section between the line beginMarker and the line endMarker. Empty lines and lines
        /// starting with the comment character are skipped; with headers the first row is not a record.
        /// </summary>
        public CsvReader(TextReader reader, bool hasHeaders, char delimiter, char quote, char escape, char comment,
            ValueTrimmingOptions trimmingOptions, string beginMarker, string endMarker)
        {
            _reader = reader;
            bool inSection = false;
            string line;
            while ((line = reader.ReadLine()) != null)
            {
                string trimmed = line.Trim();
                if (!inSection)
                {
                    inSection = trimmed == beginMarker;
                    continue;
                }
                if (trimmed == endMarker)
                    break;
                if (trimmed.Length == 0 || trimmed[0] == comment)
                    continue;
                _records.Add(Split(line, delimiter, quote, escape, trimmingOptions));
            }
            if (hasHeaders && _records.Count > 0)
                _records.RemoveAt(0);
        }

        private static string[] Split(string line, char delimiter, char quote, char escape, ValueTrimmingOptions trimming)
        {
            var fields = new List<string>();
            var field = new StringBuilder();
            bool quoted = false;
            for (int i = 0; i < line.Length; i++)
            {
                char c = line[i];
                if (quoted && c == escape && i + 1 < line.Length && line[i + 1] == quote)
                {
                    field.Append(quote);
                    i++;
                }
                else if (c == quote)
                    quoted = !quoted;
                else if (c == delimiter && !quoted)
                {
                    fields.Add(field.ToString());
                    field.Clear();
                }
                else
                    field.Append(c);
            }
            fields.Add(field.ToString());
            if (trimming == ValueTrimmingOptions.All)
                for (int i = 0; i < fields.Count; i++)
                    fields[i] = fields[i].Trim();
            return fields.ToArray();
        }

        /// <summary>Number of fields in the section's first row, 0 for an empty section.</summary>
        public int FieldCount
        {
            get { return _records.Count > 0 ? _records[0].Length : 0; }
        }

        public bool ReadNextRecord()
        {
            if (_current + 1 >= _records.Count)
                return false;
            _current++;
            return true;
        }

        public string this[int field]
        {
            get { return _records[_current][field]; }
        }

        public void Dispose()
        {
            _reader.Dispose();
        }
    }
}
