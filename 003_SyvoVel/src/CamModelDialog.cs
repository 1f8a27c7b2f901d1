/*
 * A modal dialog that shows one checkable row per entry of the given list, in list order, and
 * three radio buttons for the calculation, with mean checked at the start. Pressing OK copies each
 * row's check state into the Selected flag of the matching list entry, and StartCommand then reads
 * those flags. Calculation turns the checked radio button into the enum value.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace SyvoVel
{
    /// <summary>Lists the part's dimensions to tick, and the calculation: minimum, maximum or mean.</summary>
    internal class CamModelDialog : Form
    {
        internal readonly CheckedListBox DimList = new CheckedListBox();
        internal readonly RadioButton Minimum = new RadioButton();
        internal readonly RadioButton Maximum = new RadioButton();
        internal readonly RadioButton Mean = new RadioButton();
        internal readonly Button BtnOK = new Button();
        /// <summary>
        /// This is the caller's own list. TakeSelection writes into its entries by index, so row i
        /// of DimList must stay entry i.
        /// </summary>
        private readonly List<SEComputedDimTolInfo> _Dims;

        internal CamModelDialog(List<SEComputedDimTolInfo> Dims)
        {
            _Dims = Dims;
            Text = "CAM Modeller";
            ClientSize = new System.Drawing.Size(420, 300);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;

            DimList.SetBounds(10, 10, 400, 200);
            DimList.CheckOnClick = true;
            foreach (SEComputedDimTolInfo D in Dims)
            {
                DimList.Items.Add(D.ToString());
            }

            Minimum.Text = "Minimum";
            Maximum.Text = "Maximum";
            Mean.Text = "Mittel";
            Mean.Checked = true;
            Minimum.SetBounds(10, 220, 100, 24);
            Maximum.SetBounds(120, 220, 100, 24);
            Mean.SetBounds(230, 220, 100, 24);

            BtnOK.Text = "OK";
            BtnOK.DialogResult = DialogResult.OK;
            BtnOK.SetBounds(250, 260, 75, 26);
            // This runs on OK's click, before the dialog closes through DialogResult. Enter runs
            // it too, because AcceptButton is BtnOK. Cancel leaves every Selected flag as it was.
            BtnOK.Click += (sender, e) => TakeSelection();
            Button BtnCancel = new Button();
            BtnCancel.Text = "Abbrechen";
            BtnCancel.DialogResult = DialogResult.Cancel;
            BtnCancel.SetBounds(335, 260, 75, 26);

            Controls.AddRange(new Control[] { DimList, Minimum, Maximum, Mean, BtnOK, BtnCancel });
            AcceptButton = BtnOK;
            CancelButton = BtnCancel;
        }

        internal UserModelOptions.TypeOfCalculation Calculation
        {
            get
            {
                if (Minimum.Checked) return UserModelOptions.TypeOfCalculation.minimum;
                if (Maximum.Checked) return UserModelOptions.TypeOfCalculation.maximum;
                // Mean is the button checked at the start, so this fallback covers the mean
                // choice.
                return UserModelOptions.TypeOfCalculation.mean;
            }
        }

        private void TakeSelection()
        {
            for (int i = 0; i < _Dims.Count; i++)
            {
                _Dims[i].Selected = DimList.GetItemChecked(i);
            }
        }
    }
}
