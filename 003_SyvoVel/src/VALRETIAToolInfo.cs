/*
 * Describes the tool to the host framework: name, description, short name, index, key and
 * supported version, with the name and description localised through NLS. GetLanguage creates NLS
 * and loads German only on its first call, then returns the cached culture, while SetLanguage
 * creates NLS if needed and reloads every time. Both go through SetMyLanguage, which also replaces
 * the name and description, so GetToolName can return different text before and after a language
 * is loaded.
 */
using System.Windows.Forms;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;

using VALRETIA.Framework.Text;

namespace SyvoVel
{
    [
    ComVisibleAttribute(true),
    ClassInterface(ClassInterfaceType.None),
    ]
    public class VALRETIAToolInfo : global::VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo
    {
        /// <summary>
        /// Built-in texts, returned until a language has been loaded.
        /// </summary>
        private string m_ToolName = "CAM Modeller";
        private string m_ToolDescription = "Aus Maß Toleranzen ein Mindest-/Höchst-/Mittelmodell erzeugen";

        private ToolBase Base = new ToolBase();

        private NLS _Nls = null;
        private string _culture;

        /// <summary>
        /// Only the first call loads a language; later calls return the cached culture, which stays
        /// empty if that first load failed.
        /// </summary>
        public string GetLanguage()
        {
          if (_Nls == null)
          {
            _Nls = new NLS();
            _culture = SetMyLanguage("de-DE");
          }
          return _culture;
        }
        /// <summary>
        /// Reloads on every call, replacing the cached culture and the tool texts.
        /// </summary>
        public void SetLanguage(string Language)
        {
          if (_Nls == null)
          {
            _Nls = new NLS();
          }
          _culture = SetMyLanguage(Language);
        }

        public string GetToolShortName() 
        {
          return "CamMod";
        }

        public string GetToolName()
        {
          return m_ToolName;
        }

        public string GetToolDescription()
        {
          return m_ToolDescription;
        }

        public int GetToolIndex()
        {
          return 5;
        }

        public string GetToolKey()
        {
          return "{B3CA5138-A622-492d-B9E8-E15FEBFE5B96}";
        }

        public int GetToolSEVersion()
        {
          return 109;
        }

        /// <summary>
        /// Returns the culture that actually loaded: "de-DE" if the requested language failed but
        /// German loaded, and an empty string if both failed. The name and description come from the
        /// language that loaded, and are the built-in texts when none did.
        /// </summary>
        private string SetMyLanguage(string Culture)
        {
          int RC = 0;
          string SetCulture;

          // The language source is located from the folder of the running assembly.
          string VALRETIA_TOOL_Path = System.Reflection.Assembly.GetExecutingAssembly().GetModules()[0].FullyQualifiedName;
          string VALRETIA_TOOL_Folder = Path.GetDirectoryName(VALRETIA_TOOL_Path);
          SetCulture = Culture;

          _Nls.LangFilePath = "";
          _Nls.AppName = "CamMod";
          _Nls.LangFilePath = ToolBase.GetLanguageSource(VALRETIA_TOOL_Folder);
          _Nls.Language = Culture;
          SetCulture = _Nls.Language;

          // Each failure shows its own warning; when de-DE was the requested culture there is no
          // second attempt and the result stays empty.
          if (_Nls.LastError != "")
          {
            MessageBox.Show("Language file error: " + _Nls.LastError, "CAM Modeller", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            SetCulture = "";
            if (Culture != "de-DE")
            {
              _Nls.Language = "de-DE";
              if (_Nls.LastError != "")
              {
                MessageBox.Show("Language file error: " + _Nls.LastError, "CAM Modeller", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                SetCulture = "";
              }
              else
              {
                SetCulture = "de-DE";
              }
            }
          }
          m_ToolName = _Nls.GetNLString("VALRETIATool.ToolName", ref RC);
          if (RC > 0)
          {
            m_ToolName = "CAM Modeller";
          }

          m_ToolDescription = _Nls.GetNLString("VALRETIATool.ToolDesc", ref RC);
          if (RC > 0)
          {
            m_ToolDescription = "Aus Maß Toleranzen ein Mindest-/Höchst-/Mittelmodell erzeugen";
          }
          return SetCulture;
        }

        /// <summary>
        /// Uses the same RC messages as VALRETIATool: 1 for a missing key, 2 for a substitution
        /// error, 3 for a value error, and an empty message for any other nonzero code.
        /// </summary>
        private void ShowLangFileError(int RC, string Tip, ref bool FoundError)
        {
          string E = "";
          if (RC != 0)
          {
            if (RC == 1)
            {
              E = "Key: " + Tip + " not found";
            }
            else if (RC == 2)
            {
              E = "Substitute error: " + Tip;
            }
            else if (RC == 3)
            {
              E = "Value error: " + Tip;
            }
            MessageBox.Show(E, "CAM Modeller", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            FoundError = true;
          }
        }
    }
}
