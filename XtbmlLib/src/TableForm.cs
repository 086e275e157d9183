/*
 * Fills the form's text boxes and combo boxes from a Table, and builds one tab per subtable. Each
 * tab holds a DataGridView whose rows follow the first axis and whose columns follow the second
 * axis, or a single Value column for a one-axis subtable. Cells map to the subtable's flat Values
 * array at i * n + j, and OKButton_Click walks the same layout back. SetTable must run before OK.
 * OK copies the fields and cells into the same Table object, then writes it to the path the
 * TableDB gives for its number.
 */
using System;
using System.Windows.Forms;

namespace XtbmlLib
{
    /// <summary>
    /// Shows one table: its header and a grid of cells for each subtable, first axis down and
    /// second axis across.  OK saves the edits into the folder of the TableDB that opened it.
    /// </summary>
    public partial class TableForm : Form
    {
        /// <summary>
        /// The table shown.
        /// </summary>
        protected Table table;
        /// <summary>
        /// Names the file that OK saves the table to.
        /// </summary>
        protected TableDB tableDB;
        /// <summary>
        /// The combo box lists and the name-to-code lookups on OK both come from these
        /// dictionaries.
        /// </summary>
        protected CountryDictionary countryCodes = new CountryDictionary();
        protected ContentTypeDictionary contentTypeCodes = new ContentTypeDictionary();

        public TableForm()
        {
            InitializeComponent();
            foreach (string s in contentTypeCodes.TypeCodes.Values) {
                ContentTypeComboBox.Items.Add(s);
            }
            foreach (string s in countryCodes.TypeCodes.Values) {
                NationComboBox.Items.Add(s);
            }
        }

        /// <summary>
        /// A form whose OK saves the table as db.TablePath names it.
        /// </summary>
        public TableForm(TableDB db) : this()
        {
            tableDB = db;
        }

        public void SetTable(Table t)
        {
            table = t;
            // Every field is replaced, so calling SetTable again fully reloads the form.
            NumberTextBox.Text = t.TableNumber.ToString();
            NameTextBox.Text = t.TableName;
            DescriptionTextBox.Text = t.TableDescription;
            CommentsTextBox.Text = t.Comments;
            ProviderNameTextBox.Text = t.ProviderName;
            ProviderDomainTextBox.Text = t.ProviderDomain;
            ReferenceTextBox.Text = t.PublishedReference;
            ContentTypeComboBox.Text = t.ContentType;
            NationComboBox.Text = t.Nation;
            Text = "Table " + t.TableNumber + ": " + t.TableName;
            // Old tabs are dropped first, so tab k always matches SubTables[k], which
            // OKButton_Click and SetReadOnly rely on.
            SubTablesTabControl.TabPages.Clear();
            foreach (SubTable s in t.SubTables) {
                DataGridView grid = new DataGridView();
                grid.Dock = DockStyle.Fill;
                grid.AllowUserToAddRows = false;
                grid.AllowUserToDeleteRows = false;
                grid.RowHeadersWidth = 60;
                TableAxis x = (TableAxis)s.Axes[0];
                if (s.NumAxes == 2) {
                    TableAxis y = (TableAxis)s.Axes[1];
                    for (int j = 0; j < y.NumValues(); j++) {
                        // Column headers are axis points. For example, MinValue 1 and Increment 1
                        // with three values give columns "1", "2" and "3".
                        string point = (y.MinValue + j * y.Increment).ToString();
                        grid.Columns.Add(point, point);
                    }
                } else {
                    grid.Columns.Add("Value", "Value");
                }
                // n is the row stride of Values. With n = 3, row 1, column 2 reads Values[5].
                int n = grid.Columns.Count;
                for (int i = 0; i < x.NumValues(); i++) {
                    DataGridViewRow row = grid.Rows[grid.Rows.Add()];
                    row.HeaderCell.Value = (x.MinValue + i * x.Increment).ToString();
                    for (int j = 0; j < n; j++) {
                        double d = s.Values[i * n + j];
                        // NaN marks a missing value and shows as an empty cell; OK turns an empty
                        // cell back into NaN.
                        row.Cells[j].Value = double.IsNaN(d) ? "" : d.ToString();
                    }
                }
                // With an empty description, the name counts the tabs added so far. The first such
                // subtable becomes "Subtable 1".
                TabPage page = new TabPage(s.Description != "" ? s.Description : "Subtable " + (SubTablesTabControl.TabPages.Count + 1));
                page.Controls.Add(grid);
                SubTablesTabControl.TabPages.Add(page);
            }
        }

        /// <summary>
        /// Lets the user edit the table.
        /// </summary>
        public void EnableControls()
        {
            SetReadOnly(false);
        }

        /// <summary>
        /// Shows the table read-only.
        /// </summary>
        public void DisableControls()
        {
            SetReadOnly(true);
        }

        protected void SetReadOnly(bool readOnly)
        {
            // Only text boxes placed directly on the form are reached, not ones inside other
            // containers.
            foreach (Control c in Controls) {
                if (c is TextBox) ((TextBox)c).ReadOnly = readOnly;
            }
            ContentTypeComboBox.Enabled = !readOnly;
            NationComboBox.Enabled = !readOnly;
            foreach (TabPage page in SubTablesTabControl.TabPages) {
                ((DataGridView)page.Controls[0]).ReadOnly = readOnly;
            }
            OKButton.Enabled = !readOnly;
        }

        /// <summary>
        /// Writes the edits into the table and saves it.  An empty cell is a missing value;
        /// text that is not a number leaves the cell as it was.
        /// </summary>
        private void OKButton_Click(object sender, EventArgs e)
        {
            int number;
            // A number that does not parse keeps the old one. The save path below uses whichever
            // number results.
            if (int.TryParse(NumberTextBox.Text, out number)) table.TableNumber = number;
            table.TableName = NameTextBox.Text;
            table.TableDescription = DescriptionTextBox.Text;
            table.Comments = CommentsTextBox.Text;
            table.ProviderName = ProviderNameTextBox.Text;
            table.ProviderDomain = ProviderDomainTextBox.Text;
            table.PublishedReference = ReferenceTextBox.Text;
            // The code is looked up only when the name changed, so an unchanged name keeps its
            // stored code. A typed name that is not listed gets code 0.
            if (ContentTypeComboBox.Text != table.ContentType) {
                table.ContentType = ContentTypeComboBox.Text;
                table.ContentTypeCode = contentTypeCodes.getKeyOfString(table.ContentType);
            }
            if (NationComboBox.Text != table.Nation) {
                table.Nation = NationComboBox.Text;
                table.NationCode = countryCodes.getKeyOfString(table.Nation);
            }
            for (int k = 0; k < table.NumSubTables; k++) {
                SubTable s = (SubTable)table.SubTables[k];
                DataGridView grid = (DataGridView)SubTablesTabControl.TabPages[k].Controls[0];
                int n = grid.Columns.Count;
                // Row i and column j index Values exactly as SetTable laid them out, and tab k is
                // subtable k.
                for (int i = 0; i < grid.Rows.Count; i++) {
                    for (int j = 0; j < n; j++) {
                        // A null cell becomes "", so it is saved as a missing value.
                        string text = Convert.ToString(grid.Rows[i].Cells[j].Value).Trim();
                        double d;
                        if (text == "") {
                            s.Values[i * n + j] = double.NaN;
                        } else if (double.TryParse(text, out d)) {
                            s.Values[i * n + j] = d;
                        }
                    }
                }
            }
            table.WriteXml(tableDB.TablePath(table.TableNumber));
            // Setting DialogResult before Close lets a ShowDialog caller see OK. Cancel closes
            // without touching the table or the file.
            DialogResult = DialogResult.OK;
            Close();
        }

        private void CnclButton_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
