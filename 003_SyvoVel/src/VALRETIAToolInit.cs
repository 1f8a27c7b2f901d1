using System.Collections.ObjectModel;
using VALRETIA.Framework.Text;
using VALRETIA.SolidEdge.Basic;

namespace SyvoVel
{
    public partial class VALRETIATool
    {
        /// <summary>
        /// Called by the host before anything else: keeps the application, loads the language, fills the
        /// command and the environments (part and sheet metal), listens to the command events and unlocks
        /// the command when the host's version is the tool's SE version.
        /// </summary>
        public bool InitializeTool(object SEApplication, string Language)
        {
            _SEApplication = (SolidEdgeFramework_VALRETIA.Application)SEApplication;
            _Nls = new NLS();
            SetMyLanguage(Language);

            _CommandTexts[0] = GetText("VALRETIATool.Cmd0.Text", "CAM Modell");
            _CommandDescriptions[0] = GetText("VALRETIATool.Cmd0.Desc", "CAM Modell aus den Maßtoleranzen erzeugen");
            _CommandGroups[0] = GetText("VALRETIATool.Cmd0.Group", "VALRETIA");
            _CommandIcons[0] = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(GetType().Assembly.Location), "CamMod.bmp");
            _CommandStyles[0] = 1;

            _Environments[0].EnvCatid = CategoryIDs.SEPart.ToString("B").ToLower();
            _Environments[0].CommandIdxs = new Collection<int> { 0 };
            _Environments[1].EnvCatid = CategoryIDs.SESheetMetal.ToString("B").ToLower();
            _Environments[1].CommandIdxs = new Collection<int> { 0 };

            _MyCommand = new ToolCommands();
            m_EdgeAppEvents = (SolidEdgeFramework_VALRETIA.ISEApplicationEvents_Event)_SEApplication.ApplicationEvents;
            m_EdgeAppEvents.BeforeCommandRun += EdgeAppEvents_BeforeCommandRun;
            m_EdgeAppEvents.AfterCommandRun += EdgeAppEvents_AfterCommandRun;

            _CommandsUnlocked = CheckSEVersion(_SEApplication, new VALRETIAToolInfo().GetToolSEVersion());
            return true;
        }

        /// <summary>The text of Key from the language file, else the built-in German text.</summary>
        private static string GetText(string Key, string BuiltIn)
        {
            int RC = 0;
            string Text = _Nls.GetNLString(Key, ref RC);
            return RC > 0 ? BuiltIn : Text;
        }
    }
}
