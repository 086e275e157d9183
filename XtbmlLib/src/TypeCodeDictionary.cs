using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace XtbmlLib {
    /// <summary>
    /// A list of names keyed by their codes; CountryDictionary and ContentTypeDictionary fill it.
    /// </summary>
    [
    ClassInterface(ClassInterfaceType.None)
    ]
    public abstract class TypeCodeDictionary: ITypeCodeDictionary {
        /// <summary>
        /// Maps each code to its name.
        /// </summary>
        protected IDictionary typeCodes = new SortedList<int, string>();

        public IDictionary TypeCodes {
            get {
                return typeCodes;
            }
        }

        /// <summary>
        /// Code of the name aString, 0 for a name not listed.
        /// </summary>
        public int getKeyOfString(string aString) {
            foreach (DictionaryEntry e in typeCodes) {
                if ((string)e.Value == aString) return (int)e.Key;
            }
            return 0;
        }
    }
}
