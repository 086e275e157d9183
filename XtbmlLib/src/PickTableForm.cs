using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace XtbmlLib
{
    /// <summary>
    /// Dialog listing the tables of an index, from which the user chooses one or several.
    /// </summary>
    public partial class PickTableForm : Form
    {
        /// <summary>
        /// The index rows listed: TableNumber and TableName.
        /// </summary>
        protected DataTable indexTable;
        /// <summary>
        /// Numbers of the tables chosen when the dialog was last closed with OK.
        /// </summary>
        protected List<int> chosenTableNumbers = new List<int>();

        public PickTableForm()
        {
            InitializeComponent();
        }

        public void SetIndexTable(DataTable aTable)
        {
            indexTable = aTable;
        }

        public void SetMultiSelect(bool multiSelect)
        {
            TablesListView.MultiSelect = multiSelect;
        }

        public IList ChosenTableNumbers
        {
            get { return chosenTableNumbers; }
        }

        public int NumChosenTables
        {
            get { return chosenTableNumbers.Count; }
        }

        /// <summary>
        /// Each showing lists the current index rows, none selected, and clears the earlier choice.
        /// </summary>
        protected override void OnVisibleChanged(EventArgs e)
        {
            if (Visible) {
                chosenTableNumbers = new List<int>();
                TablesListView.Items.Clear();
                foreach (DataRow r in indexTable.Rows) {
                    ListViewItem item = new ListViewItem(r["TableNumber"].ToString());
                    item.SubItems.Add(r["TableName"].ToString());
                    item.Tag = r["TableNumber"];
                    TablesListView.Items.Add(item);
                }
            }
            base.OnVisibleChanged(e);
        }

        private void OKButton_Click(object sender, EventArgs e)
        {
            foreach (ListViewItem item in TablesListView.SelectedItems) {
                chosenTableNumbers.Add((int)item.Tag);
            }
        }
    }
}
