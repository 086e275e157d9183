using System;
using System.Runtime.InteropServices;

namespace XtbmlLib {
    /// <summary>
    /// Content types a table may have, keyed by their codes.
    /// </summary>
    [
    ClassInterface(ClassInterfaceType.None)
    ]
    public class ContentTypeDictionary: TypeCodeDictionary {
        /// <summary>
        /// Class constructor fills the list of content types.
        /// </summary>
        public ContentTypeDictionary() {
            typeCodes.Add(1, "Mortality Healthy");
            typeCodes.Add(4, "Mortality Insured");
            typeCodes.Add(16, "Lapse Rates");
            typeCodes.Add(20, "Conversion Factors");
            typeCodes.Add(22, "Projection Scale");
        }
    }
}
