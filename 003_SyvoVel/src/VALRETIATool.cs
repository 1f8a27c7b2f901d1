/*
 * COM-visible entry point through which a host tool framework lists and starts this tool's single
 * command inside Solid Edge. Command metadata sits in parallel arrays sized by
 * MY_TOOL_COMMAND_COUNT and indexed by the host's command index, and _Environments maps an
 * environment id to the command indexes offered there. StartCommand acts only while
 * _CommandsUnlocked is true: it creates the shared static ToolCommands on first use, resets it and
 * starts it. The application event handlers then work with that instance, and AfterCommandRun
 * builds the CAM model when the finished command id matches MyID and saving was requested. Static
 * fields hold the application, language and option objects, and other classes reach them through
 * the internal properties.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Collections.ObjectModel;
using System.Reflection;
using System.Runtime.InteropServices;

using VALRETIA.Framework.Text;

using VALRETIA.SolidEdge.Basic;

namespace SyvoVel
{
    [
    ComVisibleAttribute(true),
    ClassInterface(ClassInterfaceType.None),
    ]
    public partial class VALRETIATool : global::VALRETIATool.VALRETIAToolInterfaces.IPBUTool
    {
        public const int VALRETIA_TOOL_INTERFACE = 0;
        const int MY_TOOL_COMMAND_COUNT = 1; // only one command: Start VALRETIATool

        /// <summary>
        /// Pairs an environment id, compared in lower case, with the command indexes offered in
        /// that environment.
        /// </summary>
        private struct strucEnvCommands 
        {
            internal string EnvCatid;
            internal Collection<int> CommandIdxs;
        }

        string[] _CommandTexts = new string[MY_TOOL_COMMAND_COUNT];
        string[] _CommandDescriptions = new string[MY_TOOL_COMMAND_COUNT];
        string[] _CommandGroups = new string[MY_TOOL_COMMAND_COUNT];
        string[] _CommandIcons = new string[MY_TOOL_COMMAND_COUNT];
        int[] _CommandStyles = new int[MY_TOOL_COMMAND_COUNT];
        private bool _CommandsUnlocked = false;

        /// <summary>
        /// Two environment entries; GetEnvironmentCommands searches every one of them.
        /// </summary>
        strucEnvCommands [] _Environments = new strucEnvCommands [2];

        // command instances of classes
        private static ToolCommands _MyCommand;
        private static SolidEdgeFramework_VALRETIA.Application _SEApplication;
        private static NLS _Nls;
        private static CustomOptions _Options;

        private SolidEdgeFramework_VALRETIA.ISEApplicationEvents_Event m_EdgeAppEvents = null;


        #region "internal properties"
        internal static ToolCommands MyCommands
        {
          get { return _MyCommand; }
        }

        internal static SolidEdgeFramework_VALRETIA.Application SEApplication
        {
          get { return _SEApplication; }
        }

        internal static NLS MyNLS
        {
          get
          {
            return _Nls;
          }
        }
        internal static CustomOptions MyOptions
        {
          get
          {
            return _Options;
          }
        }

        #endregion

        #region "public methods"
        /// <summary>
        /// Drops the command tables and the shared static references and always reports success;
        /// afterwards GetCommandCount returns 0 because _CommandTexts is null.
        /// </summary>
        public bool TerminateTool()
        {
            _CommandTexts = null;
            _CommandDescriptions = null;
            _CommandGroups = null;
            _CommandIcons = null;
            _CommandStyles = null;

            for (int i = 0; i < _Environments.Length - 1; i++)
            {
              _Environments[i].CommandIdxs = null;
            }
            _Environments = null;
            _Nls = null;
            _SEApplication = null;
            _MyCommand = null;
            return true;
        }

        public int GetCommandCount()
        {
            if (_CommandTexts == null)
                return 0;

            return _CommandTexts.Length;
        }

        /// <summary>
        /// The index goes straight into the array, so valid values run from 0 to
        /// MY_TOOL_COMMAND_COUNT - 1.
        /// </summary>
        public string GetCommandText(short i)
        {
            return _CommandTexts[i];
        }

        public string GetCommandDescription(short i)
        {
            return _CommandDescriptions[i];
        }

        public string GetCommandGroup(short i)
        {
            return _CommandGroups[i];
        }

        public string GetCommandIconFile(short i)
        {
            return _CommandIcons[i];
        }

        public int GetCommandStyle(short i)
        {
            return _CommandStyles[i];
        }

        /// <summary>
        /// Does nothing while commands are locked or when CmdIndex is out of range; a null document
        /// shows a warning and returns.
        /// </summary>
        public void StartCommand(short CmdIndex, ref object SEDocument)
        {
            if (_CommandsUnlocked)
            {
              // this tool has only one command
              if (CmdIndex >= MY_TOOL_COMMAND_COUNT)
              {
                return;
              }

              // SEDocument can not be null if startup option is document type specific
              if (SEDocument == null)
              {
                MessageBox.Show("Keine Referenz auf SE Dokument",
                                "CAM Modeller",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning);
                return;
              }

              if (_MyCommand == null)
              {
                _MyCommand = new ToolCommands();
              }
              // MyID is reset to 0 and earlier actions are cleared before each start, so
              // AfterCommandRun ignores completions until MyID is set again.
              _MyCommand.MyID = 0;
              _MyCommand.CamModel.ClearActions();

              _MyCommand.StartCommand(CmdIndex);
            }
        }

        // if condition changes then tell standard menu to update 
        public int GetUpdatedUICommand(short i)
        {
          // Returns 1 for every command index.
          return 1;
        }

        /// <summary>
        /// Get the command collection for this tool for a specific environment. This function is only called when the startup option of this tool is command specific.
        /// </summary>
        public Collection<int> GetEnvironmentCommands(string EnvCatid)
        {
          // Returns null when no entry matches; the incoming id is lowered before comparing, so
          // stored ids match only if they are lower case.
          Collection<int> E = null;
          for (int i = 0; i < _Environments.Length; i++)
          {
            if (EnvCatid.ToLower() == _Environments[i].EnvCatid)
            {
              E = _Environments[i].CommandIdxs;
              break;
            }
          }
          return E;
        }
        #endregion

        #region "private methods"
        // this function could check a specific SE version
        private bool CheckSEVersion(SolidEdgeFramework_VALRETIA.Application Application, int TestVersion)
        {
          // A TestVersion of 0 or a missing application gives false; otherwise only the integer
          // before the first dot of Version is compared, and later parts are ignored.
          if (TestVersion == 0)
          {
            return false;
          }
          if (Application == null)
          {
            return false;
          }
          else
          {
            string[] SeVersionLong = Application.Version.Split('.');
            return (int.Parse(SeVersionLong[0]) == TestVersion);
          }
          
        }

        /// <summary>
        /// Needs _Nls to exist already; it loads the language source from this assembly's folder,
        /// applies Culture, falls back to de-DE on any error without checking again, and returns
        /// the language NLS reports afterwards.
        /// </summary>
        private string SetMyLanguage(string Culture)
        {
          string VALRETIA_TOOL_Path = Assembly.GetExecutingAssembly().GetModules()[0].FullyQualifiedName;
          string VALRETIA_TOOL_Folder = Path.GetDirectoryName(VALRETIA_TOOL_Path);

          _Nls.LangFilePath = "";
          _Nls.AppName = "CamMod";
          _Nls.LangFilePath = ToolBase.GetLanguageSource(VALRETIA_TOOL_Folder);
          _Nls.Language = Culture;
          if (_Nls.LastError != "")
          {
            _Nls.Language = "de-DE";
          }

          return _Nls.Language;
        }

        /// <summary>
        /// RC values 1 to 3 each choose a message, and any other nonzero RC shows an empty warning;
        /// FoundError is only ever set to true, so one flag can collect errors from several checks.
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
        #endregion

        #region Edge App Event Handlers
        /// <summary>
        /// Records the id of the command about to run while the tool's command is not deactivated.
        /// </summary>
        private void EdgeAppEvents_BeforeCommandRun(int theCommandID)
        {
          if ((_MyCommand != null) && (_MyCommand.IsDeactivated == false))
          {
            _MyCommand.TempID = theCommandID;
          }
        }

        /// <summary>
        /// Acts only when MyID is nonzero and equals the finished command id; it then creates the
        /// CAM model if SaveCAMModel is set, and resets MyID to 0 so the same completion is not
        /// handled twice.
        /// </summary>
        private void EdgeAppEvents_AfterCommandRun(int theCommandID)
        {
          if ((_MyCommand != null))
          {
            if (_MyCommand.MyID != 0)
            {
              if (_MyCommand.MyID == theCommandID)
              {
                if (_MyCommand.CamModel.SaveCAMModel == true)
                {
                  _MyCommand.CamModel.CreateCAMModel(_SEApplication);
                }
                _MyCommand.MyID = 0;
              }
            }
          }
        }
        #endregion
    }
}
