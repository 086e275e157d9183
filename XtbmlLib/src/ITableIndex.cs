/*
 * Declares an index of tables kept in a folder. The index can be read, written, updated from a
 * given folder, have a table deleted by number, and expose its entries as a DataTable. FileName
 * has only a getter, while FolderName is set directly or through ChooseFolder.
 */
using System.Collections; // for the list object
using System.Data;
using System.Windows.Forms;

namespace XtbmlLib
{
    /// <summary>
    /// Interface ITableIndex
    /// </summary>
    public interface ITableIndex
    {
        #region Properties

        int Count
        {
            get;
        }

        string FileName
        {
            get;
        }

        string FolderName
        {
            get;
            set;
        }
        #endregion Properties

        #region Instance Methods

        void DeleteTable(int tblNum);

        void Read();

        bool Update(string folder);

        void Write();

        void ChooseFolder();
        DataTable IndexTable
        {
            get;
        }
        #endregion Instance Methods
    } // interface ITableIndex

} // namespace XtbmlLib
