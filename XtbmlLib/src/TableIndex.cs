using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace XtbmlLib
{
    /// <summary>
    /// Index of the table files t&lt;N&gt;.xml in one folder: each table's number and name.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class TableIndex: ITableIndex
    {
        /// <summary>
        /// Folder holding the table files and the index file.
        /// </summary>
        protected string folderName;
        /// <summary>
        /// One row per table file: TableNumber and TableName.
        /// </summary>
        protected DataTable indexTable;

        public TableIndex()
        {
            folderName = "";
            indexTable = NewIndexTable();
        }

        public int Count
        {
            get { return indexTable.Rows.Count; }
        }

        /// <summary>
        /// The index file; its name does not start with t, so it is never taken for a table file.
        /// </summary>
        public string FileName
        {
            get { return Path.Combine(folderName, "index.xml"); }
        }

        /// <summary>
        /// Setting it points the index at that folder and loads the folder's index.
        /// </summary>
        public string FolderName
        {
            get { return folderName; }
            set
            {
                folderName = value;
                Read();
            }
        }

        public DataTable IndexTable
        {
            get { return indexTable; }
        }

        /// <summary>
        /// Loads the index file, or builds it where the folder has none. A folder that does not
        /// exist gives an empty index.
        /// </summary>
        public void Read()
        {
            if (!Directory.Exists(folderName)) {
                indexTable = NewIndexTable();
            } else if (File.Exists(FileName)) {
                indexTable = NewIndexTable();
                indexTable.ReadXml(FileName);
            } else {
                Update(folderName);
            }
        }

        /// <summary>
        /// Reads every t&lt;N&gt;.xml in folder and writes the rebuilt index.
        /// </summary>
        public bool Update(string folder)
        {
            if (!Directory.Exists(folder)) return false;
            folderName = folder;
            SortedDictionary<int, string> files = new SortedDictionary<int, string>();
            foreach (string f in Directory.GetFiles(folder, "t*.xml")) {
                int n;
                if (int.TryParse(Path.GetFileNameWithoutExtension(f).Substring(1), out n)) {
                    files[n] = f;
                }
            }
            indexTable = NewIndexTable();
            foreach (KeyValuePair<int, string> f in files) {
                Table t = new Table();
                if (t.ReadXml(f.Value)) {
                    indexTable.Rows.Add(f.Key, t.TableName);
                }
            }
            Write();
            return true;
        }

        public void Write()
        {
            indexTable.WriteXml(FileName, XmlWriteMode.WriteSchema);
        }

        public void DeleteTable(int tblNum)
        {
            for (int i = indexTable.Rows.Count - 1; i >= 0; i--) {
                if ((int)indexTable.Rows[i]["TableNumber"] == tblNum) {
                    indexTable.Rows.RemoveAt(i);
                }
            }
        }

        /// <summary>
        /// Lets the user pick a folder; on OK the index moves to it.
        /// </summary>
        public void ChooseFolder()
        {
            FolderBrowserDialog dlg = new FolderBrowserDialog();
            dlg.SelectedPath = folderName;
            if (dlg.ShowDialog() == DialogResult.OK) {
                FolderName = dlg.SelectedPath;
            }
        }

        protected static DataTable NewIndexTable()
        {
            DataTable dt = new DataTable("TableIndex");
            dt.Columns.Add("TableNumber", typeof(int));
            dt.Columns.Add("TableName", typeof(string));
            return dt;
        }
    }
}
