/*
 * Names the nation codes a table may carry. The constructor adds each code and name pair to the
 * typeCodes collection inherited from TypeCodeDictionary, so a new instance is filled at once and
 * needs no further call. It follows the same pattern as ContentTypeDictionary, which lists content
 * types instead.
 */
using System;
using System.Runtime.InteropServices;

namespace XtbmlLib {
    /// <summary>
    /// Nations a table may name, keyed by their codes.
    /// </summary>
    [
    ClassInterface(ClassInterfaceType.None)
    ]
    public class CountryDictionary: TypeCodeDictionary {
        /// <summary>
        /// Class constructor fills the list of nations.
        /// </summary>
        public CountryDictionary() {
            // Codes run in ascending order and skip numbers such as 3 to 19, so only the codes
            // listed here have a name, and a new nation needs a code not used below.
            typeCodes.Add(1, "United States of America");
            typeCodes.Add(2, "Canada");
            typeCodes.Add(20, "Egypt");
            typeCodes.Add(27, "South Africa");
            typeCodes.Add(30, "Greece");
            typeCodes.Add(31, "Netherlands");
            typeCodes.Add(32, "Belgium");
            typeCodes.Add(33, "France");
            typeCodes.Add(34, "Spain");
            typeCodes.Add(39, "Italy");
            typeCodes.Add(41, "Switzerland");
            typeCodes.Add(43, "Austria");
            typeCodes.Add(44, "United Kingdom");
            typeCodes.Add(45, "Denmark");
            typeCodes.Add(46, "Sweden");
            typeCodes.Add(47, "Germany");
            typeCodes.Add(52, "Mexico");
            typeCodes.Add(54, "Argentina");
            typeCodes.Add(55, "Brazil");
            typeCodes.Add(56, "Chile");
            typeCodes.Add(60, "Malaysia");
            typeCodes.Add(61, "Australia");
            typeCodes.Add(64, "New Zealand");
            typeCodes.Add(65, "Singapore");
            typeCodes.Add(66, "Thailand");
            typeCodes.Add(81, "Japan");
            typeCodes.Add(82, "Korea");
            typeCodes.Add(86, "China");
            typeCodes.Add(91, "India");
        }
    }
}
