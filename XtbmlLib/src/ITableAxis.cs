/*
 * Declares one axis of a table: integer minimum, maximum and increment, a name, and a scale type
 * held both as text and as an integer code.
 */
namespace XtbmlLib
{
    using System;

    /// <summary>
    /// Interface ITableAxis
    /// </summary>
    public interface ITableAxis
    {
        #region Properties

        int Increment
        {
            get;
            set;
        }

        int MaxValue
        {
            get;
            set;
        }
        int MinValue
        {
            get;
            set;
        }
        string Name
        {
            get;
            set;
        }
        System.String ScaleType
        {
            get;
            set;
        }
        /// <summary>
        /// ScaleType and ScaleTypeCode each have their own setter, so nothing in this contract
        /// keeps them consistent.
        /// </summary>
        int ScaleTypeCode
        {
            get;
            set;
        }
        #endregion Properties

        #region Instance Methods

        int NumValues();

        #endregion Instance Methods
    } // ITableAxis

} // namespace XtbmlLib
