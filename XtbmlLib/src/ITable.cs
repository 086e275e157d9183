/*
 * Declares what COM clients may use on a Table: its descriptive properties, keywords and
 * subtables, plus methods to set it up, read and write it as XML, and look up rates. Each lookup
 * returns a double and reports through found whether a rate was present.
 */
using System.Collections;

namespace XtbmlLib
{
    /// <summary>
    /// Interface ITable. COM clients reach Table only through this interface.
    /// </summary>
    public interface ITable
    {
        #region Properties

        int TableNumber { get; set; }

        string ProviderDomain { get; set; }

        string ProviderName { get; set; }

        string PublishedReference { get; set; }

        /// <summary>
        /// Setting it also replaces keyword slot 1 through Usage.
        /// </summary>
        string ContentType { get; set; }

        int ContentTypeCode { get; set; }

        string TableName { get; set; }

        string TableDescription { get; set; }

        string Comments { get; set; }

        IEnumerable KeyWords { get; set; }

        string Nation { get; set; }

        int NationCode { get; set; }

        string Usage { get; set; }

        string Structure { get; set; }

        IList SubTables { get; set; }

        int NumSubTables { get; }

        #endregion Properties

        #region Instance Methods

        void Initialize();

        /// <summary>
        /// The arguments match the fields of TableDefWizardForm: a structure of Aggregate, Duration
        /// or Select, minimum and maximum age, select period and maximum select age.
        /// </summary>
        void Setup(string aStructure, int aMinAge, int aMaxAge, int aSelectPeriod, int aMaxSelectAge);

        bool ReadXml(string pathName);

        bool WriteXml(string pathName);

        /// <summary>
        /// Test found before using the result, as Program does for ages 30, 50 and 70, where it
        /// prints "no rate" when found is false.
        /// </summary>
        double GetValue(out bool found, int axisPoint);

        double GetValueSelect(out bool found, int age, int duration);

        double GetValueGenerational(out bool found, int age, int year);

        double GetValueContinuance(out bool found, int age, int duration, string durAxisName);

        bool HasKeyWord(string aWord);

        void AddKeyWord(string aWord);

        #endregion Instance Methods
    } // interface ITable

} // namespace XtbmlLib
