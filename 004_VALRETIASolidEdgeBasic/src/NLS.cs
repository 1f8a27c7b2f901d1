using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Linq;

namespace VALRETIA.Framework.Text
{
    /// <summary>
    /// Language texts of one tool. A language file is plain XML, one per tool and culture, named
    /// AppName_culture.xml (e.g. MacRun_de-DE.xml):
    /// &lt;Language&gt;&lt;Text Key="VALRETIATool.ToolName"&gt;...&lt;/Text&gt;&lt;/Language&gt;
    /// </summary>
    public class NLS
    {
        private readonly Dictionary<string, string> _texts = new Dictionary<string, string>();
        private string _language = "";

        public string LangFilePath { get; set; }
        public string AppName { get; set; }
        public string LastError { get; private set; }

        public NLS()
        {
            LangFilePath = "";
            AppName = "";
            LastError = "";
        }

        /// <summary>File name of the language file for AppName and the current language.</summary>
        public string LangFileName
        {
            get { return AppName + "_" + _language + ".xml"; }
        }

        /// <summary>
        /// Setting it loads the language file from LangFilePath. LastError is "" on success, else the
        /// reason, and then no text is loaded.
        /// </summary>
        public string Language
        {
            get { return _language; }
            set
            {
                _language = value;
                _texts.Clear();
                string file = Path.Combine(LangFilePath, LangFileName);
                try
                {
                    foreach (XElement text in XDocument.Load(file).Root.Elements("Text"))
                        _texts[(string)text.Attribute("Key")] = text.Value;
                    LastError = "";
                }
                catch (Exception ex)
                {
                    LastError = file + ": " + ex.Message;
                }
            }
        }

        /// <summary>The text of Key; RC is 0 when found, 1 when the key is not found (the text is then "").</summary>
        public string GetNLString(string Key, ref int RC)
        {
            string text;
            if (_texts.TryGetValue(Key, out text))
            {
                RC = 0;
                return text;
            }
            RC = 1;
            return "";
        }
    }
}
