/*
 * Declares a table of double values addressed through a list of axes. Its data type and nation
 * each appear both as a string and as an integer code. Values are read or written either by a
 * single axis point or by an age-and-duration pair. Getters return the double alongside an out
 * found flag, and setters return a bool.
 */
using System.Collections;
namespace XtbmlLib
{
    public interface ISubTable
    {
        #region Properties

        System.Collections.IList Axes
        {
            get;
            set;
        }

        string DataType
        {
            get;
            set;
        }
        int DataTypeCode
        {
            get;
            set;
        }

        string Description
        {
            get;
            set;
        }

        string Nation
        {
            get;
            set;
        }
        int NationCode
        {
            get;
            set;
        }
        /// <summary>
        /// NumAxes has only a getter, while the Axes list beside it can be replaced through its
        /// setter.
        /// </summary>
        int NumAxes
        {
            get;
        }

        int ScalingFactor
        {
            get;
            set;
        }

        #endregion Properties

        #region Methods

        double GetValue(out bool found, int axisPoint);
        double GetValueSelect(out bool found, int age, int duration);
        void Initialize();
        void InitializeValues();
        int NumValues();
        bool SetValue(int axisPoint, double value);
        bool SetValueSelect(int age, int duration, double value);

        #endregion Methods

        double[] Values
        {
            get;
            set;
        }

    } // XtbmlLib.ISubTable

} // XtbmlLib
