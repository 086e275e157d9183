/*
 * Manages a folder of numbered table files through an index, a picker dialog and a cache of loaded
 * tables keyed by table number. The constructors bind the picker to the index of the starting
 * folder, and every later folder change rebinds the picker and empties the cache so tables from
 * the previous folder are not returned. GetTable is the single loading path: it reads the file
 * named by TablePath and caches it, and the edit and view methods all go through it. Editing or
 * creating that ends with OK rescans the folder via UpdateIndex so the picker shows the change.
 */
using System.Collections.Generic;
using System.Reflection;
using System.IO;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.Runtime.InteropServices;

namespace XtbmlLib
{
    [ClassInterface(ClassInterfaceType.None)]
    public class TableDB: ITableDB
    {             
        protected Preferences pref;
        protected TableIndex index;
        protected PickTableForm pickTableFm;
        /// <summary>
        /// Holds only tables that were read successfully; the same instance is handed to every
        /// caller asking for that number until the cache is cleared or the entry removed.
        /// </summary>
        protected IDictionary<int, Table> cache; 
        protected CountryDictionary countryCodes;
        protected ContentTypeDictionary usageCodes;

        public TableDB()
        {
            countryCodes = new CountryDictionary();
            usageCodes = new ContentTypeDictionary();
            cache = new Dictionary<int, Table>();

            pref = new Preferences();
            index = new TableIndex();
            index.FolderName = pref.TablesDirectory;
            pickTableFm = new PickTableForm();
            pickTableFm.SetIndexTable(index.IndexTable);
            pickTableFm.Text = "Tables in " + index.FolderName;
        }

        /// <summary>
        /// A folder that does not exist is replaced by the preferred tables directory rather than
        /// rejected.
        /// </summary>
        public TableDB(string folder)
        {
            countryCodes = new CountryDictionary();
            usageCodes = new ContentTypeDictionary();
            cache = new Dictionary<int, Table>();

            pref = new Preferences();
            if (!Directory.Exists(folder)) {
                folder = pref.TablesDirectory;
            }
            index = new TableIndex();
            index.FolderName = folder;
            pickTableFm = new PickTableForm();
            pickTableFm.SetIndexTable(index.IndexTable);
            pickTableFm.Text = "Tables in " + index.FolderName;
        }

        /// <summary>
        /// The dialog is modal, so the chosen numbers and count are copied out only after it
        /// closes; returns true only when at least one table was chosen.
        /// </summary>
        public bool SelectTable(ref System.Collections.IList ChosenTableNumbers, 
            ref int NumChosenTables, bool multiSelect)
        {
            pickTableFm.SetMultiSelect(multiSelect);
            pickTableFm.Text = "Tables in " + index.FolderName;
            pickTableFm.ShowDialog();
            ChosenTableNumbers = pickTableFm.ChosenTableNumbers;
            NumChosenTables = pickTableFm.NumChosenTables;
            if (NumChosenTables == 0) { return false; }
            return true;
        }

        public void UpdateIndex()
        {
            // Rescans the current folder, then rebinds the picker so it shows the refreshed index
            // table.
            index.Update(index.FolderName);
            pickTableFm.Text = "Tables in " + index.FolderName;
            pickTableFm.SetIndexTable(index.IndexTable);
        }  

        /// <summary>
        /// Unlike SetFolder, this clears the cache unconditionally and saves the chosen folder to
        /// the preferences in the registry.
        /// </summary>
        public void ChooseFolder()
        {
            index.ChooseFolder();
            cache.Clear();  // the chosen folder has its own tables.
            pref.TablesDirectory = index.FolderName;
            pref.WriteToRegistry();
            pickTableFm.SetIndexTable(index.IndexTable);
            pickTableFm.Text = "Tables in " + index.FolderName;
        }

        /// <summary>
        /// A missing folder is ignored silently, leaving the current folder, picker and cache
        /// unchanged.
        /// </summary>
        public void SetFolder(string folderName)
        {
            if (Directory.Exists(folderName)) {
                index.FolderName = folderName;
                pickTableFm.SetIndexTable(index.IndexTable);
                pickTableFm.Text = "Tables in " + index.FolderName;
                cache.Clear();  // there will be a new set of tables.
            }
        }

        /// <summary>
        /// Returns null when the file cannot be read; failures are not cached, so a later call for
        /// the same number tries the file again.
        /// </summary>
        public Table GetTable(int tableNumber)
        {
            Table t;
            if (cache.TryGetValue(tableNumber, out t)) {
                return t;
            }

            t = new Table();
            bool success = t.ReadXml(TablePath(tableNumber));
            if (success) {
                cache.Add(tableNumber, t);
                return t;
            }
            else return null;
        }

        public void EditTable(int tableNumber)
        {
            // The form is created before the lookup, which is why the not-found path must dispose
            // it too.
            TableForm fm = new TableForm(this);
            Table t = GetTable(tableNumber);
            if (t == null) {
                MessageBox.Show("Table number " + tableNumber.ToString()
                    + " not found.");
                fm.Dispose();
                return;
            }
            fm.SetTable(t);
            fm.EnableControls();
            if (DialogResult.OK == fm.ShowDialog())
            {
                UpdateIndex();
            }
            fm.Dispose();
        }

        public void EditTable(int tableNumber, Form aParent)
        {
            TableForm fm = new TableForm(this);
            Table t = GetTable(tableNumber);
            if (t == null) {
                MessageBox.Show("Table number " + tableNumber.ToString()
                        + " not found.");
                fm.Dispose();
                return;
            }
            fm.SetTable(t);
            fm.EnableControls();
            if (System.Windows.Forms.DialogResult.OK == fm.ShowDialog(aParent))
            {
                UpdateIndex();
            }
            fm.Dispose();
        }

        public void ViewTable(Table t)
        {
            // Shown modelessly without a reference to this database, so the method returns at
            // once.
            TableForm fm = new TableForm();
            fm.SetTable(t);
            fm.DisableControls();
            fm.Show();
        }

        public void ViewTable(int tableNumber)
        {
            TableForm fm = new TableForm();
            Table t = GetTable(tableNumber);
            if (t == null) {
                MessageBox.Show("Table number " + tableNumber.ToString()
                    + " not found.");
                return;
            }
            fm.SetTable(t);
            fm.DisableControls();
            fm.Show();
        }

        public void ViewTable(int tableNumber, Form aParent)
        {
            TableForm fm = new TableForm();
            Table t = GetTable(tableNumber);
            if (t == null) {
                MessageBox.Show("Table number " + tableNumber.ToString()
                    + " not found.");
                return;
            }
            fm.SetTable(t);
            fm.DisableControls();
            // Makes the viewer a child window of the given parent instead of a free-standing
            // window.
            fm.MdiParent = aParent;
            fm.Show();
        }

        public void DeleteTable(int tableNumber)
        {
            // File.Delete does not throw when the file is already missing, so the cache and index
            // entries are still removed and the index saved.
            File.Delete(TablePath(tableNumber));
            cache.Remove(tableNumber);
            index.DeleteTable(tableNumber);
            index.Write();
        }

        public void CreateTable()
        {
            TableDefWizardForm wiz = new TableDefWizardForm();
            if (wiz.ShowDialog() == DialogResult.OK)
            {
                TableForm fm = new TableForm(this);
                // The wizard's table gets a default name before editing; it is not put in the
                // cache, and only an OK result refreshes the index.
                Table t = wiz.tbl;
                t.TableName = "New table";
                fm.SetTable(t);
                if (System.Windows.Forms.DialogResult.OK == fm.ShowDialog())
                {
                    UpdateIndex();
                }
            }
        }

        public void CreateTable(Form aParent)
        {
            TableDefWizardForm wiz = new TableDefWizardForm();
            if (wiz.ShowDialog() == DialogResult.OK)
            {
                TableForm fm = new TableForm(this);
                Table t = wiz.tbl;
                t.TableName = "New table";
                fm.SetTable(t);
                if (System.Windows.Forms.DialogResult.OK == fm.ShowDialog(aParent))
                {
                    UpdateIndex();
                }
            }
        }

        public string TablePath(int tblNumber)
        {
            // For folder "C:\Tables" and number 7 this builds "C:\Tables//t7.xml"; GetTable and
            // DeleteTable both rely on this naming.
            return index.FolderName + "//t" + tblNumber + ".xml";
        }

        public Preferences GetPreferences()
        {
            return pref;
        }

        public void ShowHelp()
        {       
            // The help file is looked for beside the assembly holding Table.
            Assembly a = Assembly.GetAssembly(typeof(Table));
            string s = a.Location;
            s = Path.GetDirectoryName(s);
            s += "\\TM45_Help.chm";
            // When the help file is absent nothing is shown and no error is reported.
            if (File.Exists(s)) {              
                Help.ShowHelp(null, s);
            }
        }  
    }
}
