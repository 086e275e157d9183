/*
 * Declares what COM clients may call on TableDB: choosing a folder and indexing it, fetching,
 * editing, viewing, creating and deleting tables by number, and showing dialogs, some with an
 * optional parent Form.
 */
using System.Collections;
using System.Windows.Forms;

namespace XtbmlLib
{
    /// <summary>
    /// Interface ITableDB. COM clients reach TableDB only through this interface.
    /// </summary>
    public interface ITableDB
    {
        #region Instance Methods

        /// <summary>
        /// The ref arguments carry the choice back; Program passes null and 0 and reads the numbers
        /// only after a true return.
        /// </summary>
        bool SelectTable(ref IList ChosenTableNumbers, ref int NumChosenTables, bool multiSelect);

        void UpdateIndex();

        void ChooseFolder();

        void SetFolder(string folderName);

        Table GetTable(int tableNumber);

        void EditTable(int tableNumber);

        void EditTable(int tableNumber, Form aParent);

        void ViewTable(Table t);

        void ViewTable(int tableNumber);

        void ViewTable(int tableNumber, Form aParent);

        void DeleteTable(int tableNumber);

        void CreateTable();

        void CreateTable(Form aParent);

        string TablePath(int tblNumber);

        Preferences GetPreferences();

        void ShowHelp();

        #endregion Instance Methods
    } // interface ITableDB

} // namespace XtbmlLib
