using System.Linq;
using System.Windows.Forms;

namespace SyvoVel
{
    /// <summary>The tool's one command: pick dimensions and a calculation, then make the CAM model.</summary>
    internal class ToolCommands
    {
        public ToolCommands()
        {
            CamModel = new CAMModel();
        }

        /// <summary>Command ID of the run that ends with the creation of the CAM model; 0 when none is pending.</summary>
        internal int MyID { get; set; }
        /// <summary>ID of the command that the host reported last.</summary>
        internal int TempID { get; set; }
        internal bool IsDeactivated { get; set; }
        internal CAMModel CamModel { get; private set; }

        /// <summary>
        /// Reads the active part's dimensions and lets the user tick dimensions and the calculation. On OK
        /// the ticked dimensions get their calculated values and go to the CAM model.
        /// </summary>
        internal void StartCommand(short CmdIndex)
        {
            SolidEdgePart_VALRETIA.PartDocument PartDoc = VALRETIATool.SEApplication.ActiveDocument as SolidEdgePart_VALRETIA.PartDocument;
            if (PartDoc == null)
            {
                return;
            }
            DimDictionary Dims = new DimDictionary();
            Dims.ProcessOption = UserModelOptions.CopyVariables;
            Dims.ReadPartDims(PartDoc);

            UserModelOptions.TypeOfCalculation Calculation;
            using (CamModelDialog Dialog = new CamModelDialog(Dims.Values.ToList()))
            {
                if (Dialog.ShowDialog() != DialogResult.OK)
                {
                    return;
                }
                Calculation = Dialog.Calculation;
            }

            foreach (SEComputedDimTolInfo D in Dims.Values.Where(D => D.Selected))
            {
                D.DimAction.CalculateMethod = Calculation;
                D.DimAction.CalculatedValue = Calculate(D, Calculation);
                D.DimAction.Process = true;
                CamModel.AddAction(D.DimAction);
            }
            CamModel.SaveCAMModel = Dims.IsAnyDimensionSelected();
            MyID = TempID;
        }

        /// <summary>Minimum: nominal plus lower tolerance; maximum: plus upper; mean: plus their middle.</summary>
        internal static double Calculate(SEComputedDimTolInfo D, UserModelOptions.TypeOfCalculation Calculation)
        {
            switch (Calculation)
            {
                case UserModelOptions.TypeOfCalculation.minimum:
                    return D.Value + D.LowerTolerance;
                case UserModelOptions.TypeOfCalculation.maximum:
                    return D.Value + D.UpperTolerance;
                case UserModelOptions.TypeOfCalculation.mean:
                    return D.Value + (D.UpperTolerance + D.LowerTolerance) / 2.0;
                default:
                    return D.Value;
            }
        }
    }
}
