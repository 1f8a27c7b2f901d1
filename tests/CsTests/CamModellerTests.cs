using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using SolidEdgeFrameworkSupport_VALRETIA;
using SyvoVel;
using VALRETIA.SolidEdge.Basic;
using Xunit;
using SEApplication = SolidEdgeFramework_VALRETIA.Application;
using Tool = SyvoVel.VALRETIATool;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CsTests
{
    public class CamModellerTests : IDisposable
    {
        /// <summary>
        /// A fixed ID for RunCommand; the last test runs both it and CommandID + 1, to tell the
        /// tool's own command from another one.
        /// </summary>
        private const int CommandID = 4711;
        /// <summary>
        /// A unique folder for each test instance, so a copy left by another test is never read
        /// back; Dispose deletes it.
        /// </summary>
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "CamMod" + Guid.NewGuid().ToString("N"));
        private readonly SEApplication _app = new SEApplication();
        private readonly SolidEdgePart_VALRETIA.PartDocument _part;
        private readonly Dimension _length;
        /// <summary>
        /// The Idle handler that AnswerDialog installs, kept so that Dispose can unhook it if the
        /// dialog never appeared.
        /// </summary>
        private EventHandler _answer;

        public CamModellerTests()
        {
            Directory.CreateDirectory(_folder);
            _part = new SolidEdgePart_VALRETIA.PartDocument { Application = _app, FullName = Path.Combine(_folder, "Shaft.par") };
            _length = new Dimension("Length") { SystemName = "ExtrudedProtrusion_1", DimensionType = DimTypeConstants.igLinearDim2d,
                Value = 0.02, UpperTolerance = 0.0001, LowerTolerance = -0.0003 };
            var items = ((SolidEdgeFramework_VALRETIA.Variables)_part.Variables).Items;
            items.Add(_length);
            // A plain variable, not a dimension: it should be saved unchanged, and kept out of the
            // dialog's list and out of ReadPartDims.
            items.Add(new SolidEdgeFramework_VALRETIA.Variable { Name = "Count", Value = 3 });
            items.Add(new Dimension("Bore") { SystemName = "Hole_1", DimensionType = DimTypeConstants.igLinearDim2d,
                Value = 0.01, UpperTolerance = 0.00002 });
            _app.ActiveDocument = _part;
        }

        public void Dispose()
        {
            if (_answer != null) Application.Idle -= _answer;
            // TerminateTool is called on a new instance so that the command state Tool keeps in
            // static members such as MyCommands is torn down before the next test.
            new Tool().TerminateTool();
            Directory.Delete(_folder, true);
        }

        /// <summary>Answers the CAM dialog, as the user would, once it is shown.</summary>
        private void AnswerDialog(Action<CamModelDialog> answer)
        {
            // ShowDialog runs its own message loop, which raises Idle. The handler ignores Idle
            // events that come before the dialog is visible, and it unhooks itself before
            // answering, so the answer is given only once.
            _answer = (sender, e) =>
            {
                CamModelDialog dialog = Application.OpenForms.OfType<CamModelDialog>().FirstOrDefault(f => f.Visible);
                if (dialog == null) return;
                Application.Idle -= _answer;
                answer(dialog);
            };
            Application.Idle += _answer;
        }

        private Tool InitializedTool()
        {
            var tool = new Tool();
            // en-US, so the command texts match the English strings asserted below.
            Assert.True(tool.InitializeTool(_app, "en-US"));
            return tool;
        }

        private void RunCommand(Tool tool)
        {
            object doc = _part;
            // Goes through the application, not StartCommand directly, so the before and after
            // events fire with CommandID as they would in Solid Edge.
            _app.RunCommand(CommandID, () => tool.StartCommand(0, ref doc));
        }

        private string CamFile
        {
            // The name the copy is expected under: the part's name with "_CAM" added, in the same
            // folder.
            get { return Path.Combine(_folder, "Shaft_CAM.par"); }
        }

        private Dictionary<string, double> SavedValues()
        {
            // A line such as "Length = 0.0201" splits on '=' into name and value; the "R" format
            // used by SaveCopyAs lets the parse give back the exact double.
            return File.ReadAllLines(CamFile).Select(l => l.Split('=')).ToDictionary(p => p[0].Trim(), p => double.Parse(p[1], CultureInfo.InvariantCulture));
        }

        [Fact]
        public void ToolInfoAndLanguage()
        {
            var info = new SyvoVel.VALRETIAToolInfo();
            Assert.Equal("CamMod", info.GetToolShortName());
            Assert.Equal("{B3CA5138-A622-492d-B9E8-E15FEBFE5B96}", info.GetToolKey());
            Assert.Equal(5, info.GetToolIndex());
            Assert.Equal(109, info.GetToolSEVersion());
            Assert.Equal("de-DE", info.GetLanguage());
            Assert.Equal("Aus Maß Toleranzen ein Mindest-/Höchst-/Mittelmodell erzeugen", info.GetToolDescription());
            info.SetLanguage("en-US");
            Assert.Equal("en-US", info.GetLanguage());
            Assert.Equal("Create a minimum, maximum or mean model from the dimensions' tolerances", info.GetToolDescription());
        }

        [Fact]
        public void HostInitialisesTheCommandAndItsEnvironments()
        {
            var tool = InitializedTool();
            Assert.Equal(1, tool.GetCommandCount());
            Assert.Equal("CAM model", tool.GetCommandText(0));
            Assert.Equal("Create the CAM model from the dimensions' tolerances", tool.GetCommandDescription(0));
            Assert.Equal("VALRETIA", tool.GetCommandGroup(0));
            Assert.Equal("CamMod.bmp", Path.GetFileName(tool.GetCommandIconFile(0)));
            Assert.True(File.Exists(tool.GetCommandIconFile(0)));
            Assert.Equal(1, tool.GetCommandStyle(0));
            // The first two environment keys are expected to list command 0, and the third to list
            // none.
            Assert.Equal(new[] { 0 }, tool.GetEnvironmentCommands("{26618396-09D6-11d1-BA07-080036230602}"));
            Assert.Equal(new[] { 0 }, tool.GetEnvironmentCommands("{26618398-09d6-11d1-ba07-080036230602}"));
            Assert.Null(tool.GetEnvironmentCommands("{08244193-B78D-11D2-9216-00C04F79BE98}"));
            Assert.True(tool.TerminateTool());
            Assert.Equal(0, tool.GetCommandCount());
        }

        [Fact]
        public void CamCommandSavesTheChosenValuesInACopy()
        {
            var tool = InitializedTool();
            AnswerDialog(dialog =>
            {
                // Two entries, the Length and Bore dimensions; Count, a plain variable, is not
                // offered.
                Assert.Equal(2, dialog.DimList.Items.Count);
                dialog.DimList.SetItemChecked(0, true);
                dialog.Maximum.Checked = true;
                dialog.BtnOK.PerformClick();
            });
            RunCommand(tool);

            var saved = SavedValues();
            // Length was checked with Maximum: 20 mm + 0.1 mm = 20.1 mm, saved as 0.0201 m. Bore
            // was left unchecked and keeps 0.01, and Count stays 3.
            Assert.Equal(0.0201, saved["Length"], 9);
            Assert.Equal(0.01, saved["Bore"], 9);
            Assert.Equal(3, saved["Count"]);
            // The open part itself must stay unchanged; only the copy carries the new value.
            Assert.Equal(0.02, _length.Value);
        }

        [Fact]
        public void MinimumMaximumAndMeanFromTheTolerances()
        {
            // A static switch shared with other tests; with it on, the tolerances come out in
            // millimetres, as the expected strings show.
            SEDimTolInfo.ProcessUnitTolerances = true;
            var info = new SEComputedDimTolInfo(_length, false);
            Assert.Equal("+0.1", info.UpperTolString);
            Assert.Equal("-0.3", info.LowerTolString);
            // Minimum is 20 − 0.3 = 19.7, maximum is 20 + 0.1 = 20.1, and mean is (19.7 + 20.1) /
            // 2 = 19.9, all in millimetres.
            Assert.Equal(19.7, ToolCommands.Calculate(info, UserModelOptions.TypeOfCalculation.minimum), 9);
            Assert.Equal(20.1, ToolCommands.Calculate(info, UserModelOptions.TypeOfCalculation.maximum), 9);
            Assert.Equal(19.9, ToolCommands.Calculate(info, UserModelOptions.TypeOfCalculation.mean), 9);
        }

        [Fact]
        public void AnotherHostVersionLeavesTheCommandLocked()
        {
            // This differs from the 109 the tool reports, so even after OK the command is expected
            // neither to set SaveCAMModel nor to write the copy.
            _app.Version = "108.0.0.0";
            var tool = InitializedTool();
            AnswerDialog(dialog => dialog.BtnOK.PerformClick());
            RunCommand(tool);
            Assert.False(Tool.MyCommands.CamModel.SaveCAMModel);
            Assert.False(File.Exists(CamFile));
        }

        [Fact]
        public void ReadPartDimsTakesDimensionsOnly()
        {
            var dims = new DimDictionary { ProcessOption = UserModelOptions.CopyVariables };
            dims.ReadPartDims(_part);
            // Keys are the dimensions' SystemName values in variable-table order; the plain
            // variable Count is skipped.
            Assert.Equal(new[] { "ExtrudedProtrusion_1", "Hole_1" }, dims.Keys);
            Assert.Equal(SEComputedDimTolInfo.DimFeature.FeatureOK, dims["Hole_1"].FeatureDim);

            // With no process option set, nothing is read.
            var none = new DimDictionary { ProcessOption = 0 };
            none.ReadPartDims(_part);
            Assert.Empty(none);
        }

        [Fact]
        public void NothingIsSavedOnCancelOrForAnotherCommand()
        {
            var tool = InitializedTool();
            AnswerDialog(dialog =>
            {
                dialog.DimList.SetItemChecked(0, true);
                // Setting DialogResult closes the modal dialog with Cancel, so no copy may be
                // written.
                dialog.DialogResult = DialogResult.Cancel;
            });
            RunCommand(tool);
            Assert.False(File.Exists(CamFile));

            // Arms the tool as if its own command had run, then runs a different command ID. The
            // after-command handling must not save, and must not take over the other ID.
            Tool.MyCommands.CamModel.SaveCAMModel = true;
            Tool.MyCommands.MyID = CommandID;
            _app.RunCommand(CommandID + 1, () => { });
            Assert.False(File.Exists(CamFile));
            Assert.Equal(CommandID, Tool.MyCommands.MyID);
        }
    }
}
