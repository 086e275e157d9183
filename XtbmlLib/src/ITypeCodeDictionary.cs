/*
 * Declares a read-only dictionary of type codes, plus a lookup that maps a string to its integer
 * key.
 */
using System.Collections; // for the list object
using Microsoft.Win32;

namespace XtbmlLib
{
    public interface ITypeCodeDictionary
    {
        #region Properties

        IDictionary TypeCodes
        {
            get;
        }

        #endregion Properties

        #region Instance Methods

        int getKeyOfString(string aString);

        #endregion Instance Methods
    } // interface ITypeCodeDictionary

} // namespace XtbmlLib
