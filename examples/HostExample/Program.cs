// Example host: does the part of the "SE Tool Addin" that loads the tools, asks for their details and,
// for the CAM Modeller, runs its command on a part of the Solid Edge stand-in.
using System;
using System.IO;
using SolidEdgeFramework_VALRETIA;
using SolidEdgeFrameworkSupport_VALRETIA;
using SolidEdgePart_VALRETIA;
using VALRETIATool.VALRETIAToolInterfaces;

namespace HostExample
{
    internal static class Program
    {
        /// <summary>
        /// This ID is passed to app.RunCommand, together with the call to the tool's StartCommand.
        /// </summary>
        private const int CamCommandID = 34001;

        [STAThread]
        private static void Main(string[] args)
        {
            // The first argument is the culture, for example de-DE. Without one, en-US is used.
            string culture = args.Length > 0 ? args[0] : "en-US";

            Console.WriteLine("== Macro Runner");
            PrintToolInfo(new VALRETIA.SETool.MacroTool.VALRETIAToolInfo(), culture);

            Console.WriteLine();
            Console.WriteLine("== CAM Modeller");
            PrintToolInfo(new SyvoVel.VALRETIAToolInfo(), culture);
            RunCamModeller(culture);
        }

        private static void PrintToolInfo(IPBUToolInfo info, string culture)
        {
            info.GetLanguage();
            info.SetLanguage(culture);
            Console.WriteLine("Language:    " + info.GetLanguage());
            Console.WriteLine("Short name:  " + info.GetToolShortName());
            Console.WriteLine("Name:        " + info.GetToolName());
            Console.WriteLine("Description: " + info.GetToolDescription());
            Console.WriteLine("Index:       " + info.GetToolIndex());
            Console.WriteLine("Key:         " + info.GetToolKey());
            Console.WriteLine("SE version:  " + info.GetToolSEVersion());
        }

        private static void RunCamModeller(string culture)
        {
            var app = new Application();
            var part = new PartDocument { Application = app, FullName = Path.GetFullPath("Example.par") };
            var items = ((Variables)part.Variables).Items;
            // The values are in metres and radians. For example, if Calculate gets the tolerances
            // in mm, a ticked Length with mean gives 50 + (0.2 − 0.1) / 2 = 50.05 mm.
            // CreateCAMModel writes that back as 0.05005 m.
            items.Add(new Dimension("Length") { SystemName = "ExtrudedProtrusion_1", DimensionType = DimTypeConstants.igLinearDim2d,
                Value = 0.05, UpperTolerance = 0.0002, LowerTolerance = -0.0001 });
            // Bore sets no lower tolerance, so its minimum and mean rest only on the upper
            // tolerance of 0.018 mm.
            items.Add(new Dimension("Bore") { SystemName = "Hole_1", DimensionType = DimTypeConstants.igLinearDim2d,
                Value = 0.012, UpperTolerance = 0.000018 });
            // This is 45° with ±0.5°. Minimum gives 44.5°, maximum 45.5° and mean 45°.
            items.Add(new Dimension("Angle") { SystemName = "Chamfer_1", DimensionType = DimTypeConstants.igAngularDim2d,
                Value = Math.PI / 4, UpperTolerance = Math.PI / 360, LowerTolerance = -Math.PI / 360 });
            // This is a plain variable, not a Dimension, so CreateCAMModel's "as Dimension" gives
            // null for it and it is never changed.
            items.Add(new Variable { Name = "Count", Value = 4 });
            // StartCommand and CreateCAMModel both return early when the active document is not a
            // part, so the part is set before the tool runs.
            app.ActiveDocument = part;

            IPBUTool tool = new SyvoVel.VALRETIATool();
            tool.InitializeTool(app, culture);
            for (short i = 0; i < tool.GetCommandCount(); i++)
            {
                Console.WriteLine("Command {0}:   {1} - {2} (group {3}, icon {4}, style {5})", i, tool.GetCommandText(i),
                    tool.GetCommandDescription(i), tool.GetCommandGroup(i), tool.GetCommandIconFile(i), tool.GetCommandStyle(i));
            }
            // This string is CategoryIDs.SEPart in the lower-case "B" form that InitializeTool
            // stores.
            Console.WriteLine("Part environment commands: " + string.Join(", ", tool.GetEnvironmentCommands("{26618396-09D6-11d1-BA07-080036230602}")));

            object doc = part;
            app.RunCommand(CamCommandID, () => tool.StartCommand(0, ref doc));
            // CreateCAMModel names the copy after the part with "_CAM" added, in the part's
            // folder.
            string camFile = Path.GetFullPath("Example_CAM.par");
            if (File.Exists(camFile))
            {
                Console.WriteLine("CAM model saved: " + camFile);
                Console.Write(File.ReadAllText(camFile));
            }
            else
            {
                Console.WriteLine("No CAM model saved.");
            }
            // CreateCAMModel puts the original values back after saving the copy, so this file
            // shows the nominal values for comparison with the CAM copy.
            part.SaveCopyAs(part.FullName);
            Console.WriteLine("Part " + part.FullName + " keeps:");
            Console.Write(File.ReadAllText(part.FullName));
            // TerminateTool is the last call, as the host interface requires.
            tool.TerminateTool();
        }
    }
}
