/*
 * Declares a preferences contract with three read-write strings (default database, tables
 * directory, table manager version) and methods that load them from and save them to the registry.
 */
using Microsoft.Win32;

namespace XtbmlLib
{
    /// <summary>
    /// Interface IPreferences
    /// </summary>
    public interface IPreferences
    {
        #region Properties

        string V3_DefaultDatabase { get; set; }

        string TablesDirectory { get; set; }

        string TableMgrVersion { get; set; }

        #endregion Properties

        #region Instance Methods

        void GetFromRegistry();

        void WriteToRegistry();

        #endregion Instance Methods
    } // interface IPreferences

} // namespace XtbmlLib
