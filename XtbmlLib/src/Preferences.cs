using System;
using System.Runtime.InteropServices;
using Microsoft.Win32;

namespace XtbmlLib {
	/// <summary>
	/// Summary description for ClassPreferences.
	/// </summary>
    [
    ClassInterface(ClassInterfaceType.None)
    ]
    public class Preferences: IPreferences {
        /// <summary>
        /// Stores the default directory the user wants to store their databases.
        /// </summary>
        protected string v3_DefaultDatabase;
        /// <summary>
        /// Stores the default directory the user wants to store their table xml files.
        /// </summary>
        protected string tablesDirectory;
        /// <summary>
        /// Stores the version of Table Manager running the last time.  It literally means which version number,
        /// not the version (e.g. Table Manager 2.1, instead of 2).
        /// </summary>
        protected string tableMgrVersion;

        /// <summary>
        /// Constructor method initializes class with registry contents.
        /// </summary>
        public Preferences() {
            // Settings are read from the registry as soon as the object is created.
            GetFromRegistry();
		}

        /// <summary>
        /// Registry path where the default database is stored.
        /// </summary>
        public string V3_DefaultDatabase {
            get {
                return v3_DefaultDatabase;
            }
            set {
                v3_DefaultDatabase = value;
            }
        }
        /// <summary>
        /// Registry path where the tables (xml files) are stored.
        /// </summary>
        public string TablesDirectory {
            get {
                return tablesDirectory;
            }
            set {
                tablesDirectory = value;
            }
        }

        /// <summary>
        /// Registry setting describing the version of the last run that wrote to the preferences.
        /// We didn't always have to write this setting, prior to version 3.6, sometime around 1/2 way
        /// through version 3.  We should not need to know this once all pre-3.6 version members have upgraded.
        /// </summary>
        public string TableMgrVersion {
            get {
                return tableMgrVersion;
            }
            set {
                tableMgrVersion = value;
            }
        }

        /// <summary>
        /// Reads in register keys from database and sets the class members accordingly.
        /// </summary>
        public void GetFromRegistry() {
            // Registry.GetValue returns the default "Not found" when the value name is missing. It
            // returns null when the key itself does not exist, which counts as "Not found" too. A
            // value stored with a non-string type makes the cast throw.
            string path="HKEY_CURRENT_USER\\Software\\Valdeto\\TableMgr";
            v3_DefaultDatabase = (string)Microsoft.Win32.Registry.GetValue(path, "Default Database", "Not found") ?? "Not found";
            tablesDirectory = (string)Microsoft.Win32.Registry.GetValue(path, "Default Directory", "Not found") ?? "Not found";
            tableMgrVersion = (string)Microsoft.Win32.Registry.GetValue(path, "Table Manager Version", "Not found") ?? "Not found";
            if (tableMgrVersion == "Not found") {
                tableMgrVersion = "4";
            }
        }

        /// <summary>
        /// Writes out class settings to registry.
        /// </summary>
        public void WriteToRegistry() {
            string path="HKEY_CURRENT_USER\\Software\\Valdeto\\TableMgr";
            // A setting still holding the "Not found" placeholder is not written back, so a
            // missing setting stays missing instead of storing the placeholder. Null values are
            // passed on to SetValue.
            if (v3_DefaultDatabase != "Not found") {
                Microsoft.Win32.Registry.SetValue(path, "Default Database", v3_DefaultDatabase, RegistryValueKind.String);
            }
            if (tablesDirectory != "Not found") {
                Microsoft.Win32.Registry.SetValue(path, "Default Directory", tablesDirectory, RegistryValueKind.String);
            }
            if (tableMgrVersion != "Not found") {
                Microsoft.Win32.Registry.SetValue(path, "Table Manager Version", tableMgrVersion, RegistryValueKind.String);
            }
        }
    }
}
