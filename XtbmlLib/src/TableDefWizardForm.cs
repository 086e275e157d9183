using System;
using System.Windows.Forms;

namespace XtbmlLib
{
    /// <summary>
    /// Asks for the structure and the ages of a new table, and sets up an empty table of that shape.
    /// </summary>
    public partial class TableDefWizardForm : Form
    {
        /// <summary>
        /// The new table, set up when the wizard closes with OK.
        /// </summary>
        public Table tbl;

        public TableDefWizardForm()
        {
            InitializeComponent();
            StructureComboBox.SelectedIndex = 0;
        }

        /// <summary>
        /// The select period and maximum select age apply only to a Select table.
        /// </summary>
        private void StructureComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            bool select = StructureComboBox.Text == "Select";
            SelectPeriodUpDown.Enabled = select;
            MaxSelectAgeUpDown.Enabled = select;
        }

        private void OKButton_Click(object sender, EventArgs e)
        {
            tbl = new Table();
            tbl.Setup(StructureComboBox.Text, (int)MinAgeUpDown.Value, (int)MaxAgeUpDown.Value,
                (int)SelectPeriodUpDown.Value, (int)MaxSelectAgeUpDown.Value);
            DialogResult = DialogResult.OK;
        }
    }
}
