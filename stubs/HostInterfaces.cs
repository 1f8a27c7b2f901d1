// Stand-in for the interfaces of the host add-in ("SE Tool Addin") that loads each tool.
// The add-in itself does not run here; examples/ plays its part.
using System.Collections.ObjectModel;

namespace VALRETIATool.VALRETIAToolInterfaces
{
    /// <summary>Tool details that the host shows before it loads the tool.</summary>
    public interface IPBUToolInfo
    {
        string GetLanguage();
        void SetLanguage(string Language);
        string GetToolShortName();
        string GetToolName();
        string GetToolDescription();
        int GetToolIndex();
        string GetToolKey();
        int GetToolSEVersion();
    }

    /// <summary>The tool's commands: the host calls InitializeTool first and TerminateTool last.</summary>
    public interface IPBUTool
    {
        bool InitializeTool(object SEApplication, string Language);
        bool TerminateTool();
        int GetCommandCount();
        string GetCommandText(short i);
        string GetCommandDescription(short i);
        string GetCommandGroup(short i);
        string GetCommandIconFile(short i);
        int GetCommandStyle(short i);
        void StartCommand(short CmdIndex, ref object SEDocument);
        int GetUpdatedUICommand(short i);
        Collection<int> GetEnvironmentCommands(string EnvCatid);
    }
}
