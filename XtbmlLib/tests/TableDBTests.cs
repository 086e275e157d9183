/*
 * Tests of TableDB that build temporary folders of t<N>.xml files, each named "Table N" and copied
 * from the TableTests select fixture. The fields snapshot three stored preference values when each
 * test instance is made, and Dispose puts them back or removes them. Dialog tests first queue a
 * handler with WhenShown and then make the blocking call. The handler finds the form once it is
 * visible inside that call's message loop and clicks through it, so the call returns as a user
 * would make it.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using XtbmlLib;
using Xunit;

namespace XtbmlLib.Tests
{
    /// <summary>
    /// TableDB's folder, index and dialog jobs. Each test keeps the stored preferences as it
    /// found them.
    /// </summary>
    public class TableDBTests : IDisposable
    {
        const string Key = "HKEY_CURRENT_USER\\Software\\Valdeto\\TableMgr";
        static readonly string[] Names = { "Default Database", "Default Directory", "Table Manager Version" };
        /// <summary>
        /// A null entry means the value was not stored, and Dispose deletes it again.
        /// </summary>
        readonly object[] saved = Names.Select(n => Registry.GetValue(Key, n, null)).ToArray();

        public void Dispose()
        {
            using (RegistryKey k = Registry.CurrentUser.CreateSubKey("Software\\Valdeto\\TableMgr")) {
                for (int i = 0; i < Names.Length; i++) {
                    // Passing false makes the delete a no-op when the value is already gone.
                    if (saved[i] == null) k.DeleteValue(Names[i], false);
                    else k.SetValue(Names[i], saved[i]);
                }
            }
        }

        /// <summary>
        /// TableDB with its index in sight.
        /// </summary>
        class OpenTableDB : TableDB
        {
            public OpenTableDB() { }
            public OpenTableDB(string folder) : base(folder) { }
            public TableIndex Index { get { return index; } }
            public string[] Listed
            {
                // Rows are rendered as "number name" in index order, so assertions check both the
                // content and the sort.
                get { return index.IndexTable.Rows.Cast<System.Data.DataRow>().Select(r => r["TableNumber"] + " " + r["TableName"]).ToArray(); }
            }
        }

        static string Folder(params int[] numbers)
        {
            // Tables are written in the order given, which lets tests check that the index sorts
            // them.
            string folder = TableTests.TempFolder();
            foreach (int n in numbers) WriteTable(folder, n);
            return folder;
        }

        static void WriteTable(string folder, int n)
        {
            Table t = TableTests.SelectTable();
            t.TableNumber = n;
            t.TableName = "Table " + n;
            t.WriteXml(Path.Combine(folder, "t" + n + ".xml"));
        }

        /// <summary>
        /// Runs act on the next form of type T that shows, from within its message loop.
        /// </summary>
        static void WhenShown<T>(Action<T> act) where T : Form
        {
            // h is declared before the lambda so the handler can unsubscribe itself.
            EventHandler h = null;
            h = (s, e) => {
                // Idle fires repeatedly. The handler waits until a matching form is visible, then
                // takes the most recently opened one.
                T f = Application.OpenForms.OfType<T>().LastOrDefault(x => x.Visible);
                if (f == null) return;
                // Unsubscribing before act means a dialog opened inside act does not run this
                // handler again. Nested WhenShown calls register their own handler instead.
                Application.Idle -= h;
                act(f);
            };
            Application.Idle += h;
        }

        static T Get<T>(Control f, string name) where T : Control
        {
            // The search covers nested controls. A name that is not found throws rather than
            // returning null.
            return (T)f.Controls.Find(name, true)[0];
        }

        static DataGridView Grid(Form f, int k)
        {
            // The grid is the first control on each tab page, as TableForm builds it.
            return (DataGridView)Get<TabControl>(f, "SubTablesTabControl").TabPages[k].Controls[0];
        }

        [Fact]
        public void NewTableDBListsTheFolderOrTakesThePreferredOne()
        {
            string folder = Folder(3, 12, 5);
            // Files written as 3, 12, 5 are listed numerically as 3, 5, 12, not in write order or
            // string order.
            Assert.Equal(new[] { "3 Table 3", "5 Table 5", "12 Table 12" }, new OpenTableDB(folder).Listed);

            Preferences p = new Preferences();
            p.TablesDirectory = folder;
            p.WriteToRegistry();
            // A folder that does not exist makes TableDB fall back on the stored tables directory,
            // which holds the three tables.
            OpenTableDB db = new OpenTableDB(Path.Combine(folder, "missing"));
            Assert.Equal(folder, db.Index.FolderName);
            Assert.Equal(3, db.Index.Count);
        }

        [Fact]
        public void PreferencesReadBackWhatWasWritten()
        {
            Preferences p = new Preferences();
            p.TablesDirectory = "/data/tables";
            p.V3_DefaultDatabase = "/data/rates";
            p.WriteToRegistry();
            // With the version value removed, the test expects Preferences to report "4".
            Registry.CurrentUser.CreateSubKey("Software\\Valdeto\\TableMgr").DeleteValue("Table Manager Version", false);
            Preferences q = new Preferences();
            Assert.Equal(new[] { "/data/tables", "/data/rates", "4" }, new[] { q.TablesDirectory, q.V3_DefaultDatabase, q.TableMgrVersion });
        }

        [Fact]
        public void GetTableReadsOnceAndRetriesMissingFiles()
        {
            string folder = Folder(1);
            TableDB db = new TableDB(folder);
            Table t = db.GetTable(1);
            Assert.Equal("Table 1", t.TableName);
            File.Delete(Path.Combine(folder, "t1.xml"));
            // The table is cached after the first read, so deleting its file does not change what
            // GetTable returns.
            Assert.Same(t, db.GetTable(1));

            // A failed lookup is not remembered, so the table written afterwards is found.
            Assert.Null(db.GetTable(2));
            WriteTable(folder, 2);
            Assert.Equal("Table 2", db.GetTable(2).TableName);
        }

        [Fact]
        public void SetFolderListsTheOtherFolderAndEmptiesTheCache()
        {
            string first = Folder(1), second = Folder(1, 2);
            OpenTableDB db = new OpenTableDB(first);
            Table t = db.GetTable(1);
            // Pointing at a nonexistent folder keeps both the old folder and the cached table.
            db.SetFolder(Path.Combine(second, "missing"));
            Assert.Equal(first, db.Index.FolderName);
            Assert.Same(t, db.GetTable(1));

            // A real folder switch relists and empties the cache, so table 1 is read afresh.
            db.SetFolder(second);
            Assert.Equal(new[] { "1 Table 1", "2 Table 2" }, db.Listed);
            Assert.NotSame(t, db.GetTable(1));
        }

        [Fact]
        public void UpdateIndexListsAnAddedTable()
        {
            string folder = Folder(1);
            OpenTableDB db = new OpenTableDB(folder);
            WriteTable(folder, 4);
            // The index does not see files added later until UpdateIndex rebuilds it.
            Assert.Single(db.Listed);
            db.UpdateIndex();
            Assert.Equal(new[] { "1 Table 1", "4 Table 4" }, db.Listed);
        }

        [Fact]
        public void DeleteTableRemovesFileAndRow()
        {
            string folder = Folder(1, 2);
            OpenTableDB db = new OpenTableDB(folder);
            Assert.NotNull(db.GetTable(1));
            db.DeleteTable(1);
            Assert.False(File.Exists(db.TablePath(1)));
            Assert.Null(db.GetTable(1));
            Assert.Equal(new[] { "2 Table 2" }, db.Listed);
            // A fresh TableDB on the same folder also lacks the row, so the change reached the
            // index file.
            Assert.Equal(new[] { "2 Table 2" }, new OpenTableDB(folder).Listed);
        }

        [Fact]
        public void ChooseFolderIndexesAndKeepsTheChosenFolder()
        {
            string first = Folder(1), chosen = Folder(7);
            OpenTableDB db = new OpenTableDB(first);
            Assert.NotNull(db.GetTable(1));
            WhenShown<Form>(f => {
                TreeView tree = f.Controls.OfType<TreeView>().First();
                // The walk starts at the first node under "My Computer". It steps into the child
                // whose path is a prefix of the chosen folder, ending with '/' so one folder name
                // cannot match another that only begins with it. It stops at the node whose tag
                // equals that folder.
                TreeNode node = tree.Nodes[0].Nodes.Cast<TreeNode>().First(n => n.Text == "My Computer");
                node.Expand();
                node = node.Nodes[0];
                while ((string)node.Tag != chosen) {
                    node.Expand();
                    node = node.Nodes.Cast<TreeNode>().First(n => chosen.StartsWith(((string)n.Tag).TrimEnd('/') + "/") || chosen == (string)n.Tag);
                }
                tree.SelectedNode = node;
                f.Controls.OfType<Button>().First(b => b.Text == "OK").PerformClick();
            });
            db.ChooseFolder();
            Assert.Equal(new[] { "7 Table 7" }, db.Listed);
            // The cache of the first folder is gone after the folder changes.
            Assert.Null(db.GetTable(1));
            // A TableDB made with no folder opens the chosen one, so ChooseFolder stores it as the
            // preference.
            Assert.Equal(chosen, new OpenTableDB().Index.FolderName);
        }

        [Fact]
        public void SelectTableReturnsTheChosenNumbers()
        {
            TableDB db = new TableDB(Folder(1, 2, 3));
            IList chosen = null;
            int count = 0;
            WhenShown<PickTableForm>(p => {
                Get<ListView>(p, "TablesListView").Items[1].Selected = true;
                Get<Button>(p, "OKButton").PerformClick();
            });
            // In single-select mode, picking item 1 returns table number 2.
            Assert.True(db.SelectTable(ref chosen, ref count, false));
            Assert.Equal(new[] { 2 }, chosen.Cast<int>());

            WhenShown<PickTableForm>(p => {
                ListView list = Get<ListView>(p, "TablesListView");
                // Each call opens the list with nothing selected, not with the previous choice.
                Assert.Empty(list.SelectedItems);
                list.Items[0].Selected = true;
                list.Items[2].Selected = true;
                Get<Button>(p, "OKButton").PerformClick();
            });
            Assert.True(db.SelectTable(ref chosen, ref count, true));
            Assert.Equal(new[] { 1, 3 }, chosen.Cast<int>());
            Assert.Equal(2, count);

            WhenShown<PickTableForm>(p => {
                Get<ListView>(p, "TablesListView").Items[0].Selected = true;
                Get<Button>(p, "CnclButton").PerformClick();
            });
            // Cancel returns false and sets count to 0 even though an item was selected.
            Assert.False(db.SelectTable(ref chosen, ref count, true));
            Assert.Equal(0, count);
        }

        [Fact]
        public void ViewTableShowsTheTableReadOnly()
        {
            string folder = Folder(5);
            TableDB db = new TableDB(folder);
            Form parent = new Form();
            parent.IsMdiContainer = true;
            parent.Show();
            // The three overloads are by number, by Table object, and by number inside an MDI
            // parent.
            Action[] views = { () => db.ViewTable(5), () => db.ViewTable(db.GetTable(5)), () => db.ViewTable(5, parent) };
            foreach (Action view in views) {
                view();
                TableForm f = Application.OpenForms.OfType<TableForm>().Last(x => x.Visible);
                Assert.Equal(new[] { "5", "Table 5", "Insured Lives Mortality" },
                    new[] { Get<TextBox>(f, "NumberTextBox").Text, Get<TextBox>(f, "NameTextBox").Text, Get<ComboBox>(f, "ContentTypeComboBox").Text });
                Assert.True(Get<TextBox>(f, "NameTextBox").ReadOnly);
                Assert.False(Get<Button>(f, "OKButton").Enabled);
                DataGridView select = Grid(f, 0);
                Assert.True(select.ReadOnly);
                // The expected cell values come from the select fixture. Row 0, columns 0 and 1
                // are checked in the first grid.
                Assert.Equal(new[] { "2001", "2002" }, new[] { select[0, 0].Value, select[1, 0].Value });
                Assert.Equal("2200", Grid(f, 1)[0, 0].Value);
                // Only the overload given a parent makes the form an MDI child.
                Assert.Equal(view == views[2] ? parent : null, f.MdiParent);
                f.Close();
            }
            parent.Close();
        }

        [Fact]
        public void EditTableSavesTheChangedNameAndCell()
        {
            string folder = Folder(5);
            OpenTableDB db = new OpenTableDB(folder);
            Form owner = new Form();
            owner.Show();
            Action[] edits = { () => db.EditTable(5), () => db.EditTable(5, owner) };
            foreach (Action edit in edits) {
                string name = edit == edits[0] ? "Renamed" : "Owned";
                WhenShown<TableForm>(f => {
                    Get<TextBox>(f, "NameTextBox").Text = name;
                    // Column 1, row 0 of the first grid is read back through the axis values 20
                    // and 2. Emptying a cell of the second grid saves it as missing, so it is not
                    // found.
                    Grid(f, 0)[1, 0].Value = "0.25";
                    Grid(f, 1)[0, 0].Value = "";
                    Get<Button>(f, "OKButton").PerformClick();
                });
                edit();
                Table r = new Table();
                Assert.True(r.ReadXml(db.TablePath(5)));
                bool found;
                Assert.Equal(name, r.TableName);
                Assert.Equal(0.25, ((SubTable)r.SubTables[0]).GetValueSelect(out found, 20, 2));
                ((SubTable)r.SubTables[1]).GetValue(out found, 22);
                Assert.False(found);
                // The index row picks up the new name after the save.
                Assert.Equal(new[] { "5 " + name }, db.Listed);
            }
            owner.Close();
        }

        [Fact]
        public void CreateTableSavesANewSelectTable()
        {
            string folder = Folder(1);
            OpenTableDB db = new OpenTableDB(folder);
            Form owner = new Form();
            owner.Show();
            Action[] creates = { () => db.CreateTable(), () => db.CreateTable(owner) };
            foreach (Action create in creates) {
                int number = create == creates[0] ? 8 : 9;
                WhenShown<TableDefWizardForm>(w => {
                    Get<ComboBox>(w, "StructureComboBox").SelectedItem = "Select";
                    Get<NumericUpDown>(w, "MinAgeUpDown").Value = 30;
                    Get<NumericUpDown>(w, "MaxAgeUpDown").Value = 40;
                    Get<NumericUpDown>(w, "SelectPeriodUpDown").Value = 3;
                    Get<NumericUpDown>(w, "MaxSelectAgeUpDown").Value = 35;
                    // This handler is registered inside the wizard's handler, before the wizard's
                    // OK, so it drives the TableForm the wizard opens.
                    WhenShown<TableForm>(f => {
                        Get<TextBox>(f, "NumberTextBox").Text = number.ToString();
                        Get<TextBox>(f, "NameTextBox").Text = "Created " + number;
                        Grid(f, 0)[2, 1].Value = "0.5";
                        // Text that is not a number leaves the cell as it was. The lookup at (31,
                        // 2) stays not found, so the new table's cells start out missing.
                        Grid(f, 0)[1, 1].Value = "x";
                        Grid(f, 1)[0, 0].Value = "1.5";
                        Get<Button>(f, "OKButton").PerformClick();
                    });
                    Get<Button>(w, "OKButton").PerformClick();
                });
                create();
                Table r = new Table();
                Assert.True(r.ReadXml(Path.Combine(folder, "t" + number + ".xml")));
                bool found;
                Assert.Equal(0.5, r.GetValueSelect(out found, 31, 3));
                ((SubTable)r.SubTables[0]).GetValueSelect(out found, 31, 2);
                Assert.False(found);
                Assert.Equal(1.5, r.GetValue(out found, 33));
                Assert.Equal("Select", r.Structure);
                // The created table joins the index under its number and name.
                Assert.Contains(number + " Created " + number, db.Listed);
            }
        }
    }
}
