using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace XtbmlLib {
    /// <summary>
    /// One block of a table's values over one or two axes.  The cells are held row by row,
    /// first axis outer and second axis inner, the order in which Table writes them.
    /// </summary>
    [
    ClassInterface(ClassInterfaceType.None)
    ]
    public class SubTable: ISubTable {
        /// <summary>
        /// The axes of this subtable, each a TableAxis.
        /// </summary>
        protected IList axes;
        protected string dataType;
        protected int dataTypeCode;
        /// <summary>
        /// Description of this subtable.
        /// </summary>
        protected string description;
        protected string nation;
        protected int nationCode;
        protected int scalingFactor;
        /// <summary>
        /// Cells of the subtable; NaN marks a missing value.
        /// </summary>
        protected double[] values;

        /// <summary>
        /// Class constructor.
        /// </summary>
        public SubTable() {
            Initialize();
        }

        /// <summary>
        /// Resets to an empty subtable with no axes and no values.
        /// </summary>
        public void Initialize() {
            axes = new List<TableAxis>();
            dataType = "";
            dataTypeCode = 0;
            description = "";
            nation = "";
            nationCode = 0;
            scalingFactor = 0;
            values = new double[0];
        }

        /// <summary>
        /// Sizes the values to the axes, every cell missing (NaN).  Call once the axes are added.
        /// </summary>
        public void InitializeValues() {
            values = new double[NumValues()];
            for (int i = 0; i < values.Length; i++) {
                values[i] = double.NaN;
            }
        }

        public IList Axes {
            get {
                return axes;
            }
            set {
                axes = value;
            }
        }
        public string DataType {
            get {
                return dataType;
            }
            set {
                dataType = value;
            }
        }
        public int DataTypeCode {
            get {
                return dataTypeCode;
            }
            set {
                dataTypeCode = value;
            }
        }
        public string Description {
            get {
                return description;
            }
            set {
                description = value;
            }
        }
        public string Nation {
            get {
                return nation;
            }
            set {
                nation = value;
            }
        }
        public int NationCode {
            get {
                return nationCode;
            }
            set {
                nationCode = value;
            }
        }
        public int NumAxes {
            get {
                return axes.Count;
            }
        }
        public int ScalingFactor {
            get {
                return scalingFactor;
            }
            set {
                scalingFactor = value;
            }
        }
        public double[] Values {
            get {
                return values;
            }
            set {
                values = value;
            }
        }

        /// <summary>
        /// Number of cells: the product of the axes' point counts.
        /// </summary>
        public int NumValues() {
            int n = 1;
            foreach (TableAxis a in axes) {
                n *= a.NumValues();
            }
            return n;
        }

        /// <summary>
        /// Index in Values of a point on the first axis, -1 when the point is not on it.
        /// </summary>
        public int indexOfAxisPoint(int j) {
            return indexOnAxis((TableAxis)axes[0], j);
        }

        /// <summary>
        /// Index in Values of point j on the first axis and k on the second, -1 when either is
        /// not on its axis.
        /// </summary>
        public int indexOfAxisPoints(int j, int k) {
            int row = indexOnAxis((TableAxis)axes[0], j);
            int col = indexOnAxis((TableAxis)axes[1], k);
            if (row < 0 || col < 0) return -1;
            return row * ((TableAxis)axes[1]).NumValues() + col;
        }

        /// <summary>
        /// Looks up a one-axis subtable, interpolating linearly between axis points.
        /// </summary>
        public double GetValue(out bool found, int axisPoint) {
            int i;
            double f;
            found = false;
            if (NumAxes != 1 || !locate((TableAxis)axes[0], axisPoint, out i, out f)) return double.NaN;
            double d = cell(i, f);
            found = !double.IsNaN(d);
            return d;
        }

        /// <summary>
        /// Looks up a two-axis subtable: age on the first axis, duration on the second.
        /// </summary>
        public double GetValueSelect(out bool found, int age, int duration) {
            int i, j;
            double f, g;
            found = false;
            if (NumAxes != 2) return double.NaN;
            if (!locate((TableAxis)axes[0], age, out i, out f)) return double.NaN;
            if (!locate((TableAxis)axes[1], duration, out j, out g)) return double.NaN;
            int n = ((TableAxis)axes[1]).NumValues();
            double d = cell(i * n + j, g);
            if (f > 0) {
                d = (1 - f) * d + f * cell((i + 1) * n + j, g);
            }
            found = !double.IsNaN(d);
            return d;
        }

        /// <summary>
        /// Stores one cell of a one-axis subtable; false when the point is not on the axis.
        /// </summary>
        public bool SetValue(int axisPoint, double value) {
            if (NumAxes != 1) return false;
            return store(indexOfAxisPoint(axisPoint), value);
        }

        /// <summary>
        /// Stores one cell of a two-axis subtable; false when the point is not on the axes.
        /// </summary>
        public bool SetValueSelect(int age, int duration, double value) {
            if (NumAxes != 2) return false;
            return store(indexOfAxisPoints(age, duration), value);
        }

        private bool store(int i, double value) {
            if (i < 0 || i >= values.Length) return false;
            values[i] = value;
            return true;
        }

        /// <summary>
        /// The cell at index i, or the value a share f of the way to the next cell.
        /// </summary>
        private double cell(int i, double f) {
            if (f == 0) return values[i];
            return (1 - f) * values[i] + f * values[i + 1];
        }

        /// <summary>
        /// Finds the axis point at or below point and the share of the way to the next one.
        /// </summary>
        private static bool locate(TableAxis a, int point, out int i, out double f) {
            i = 0;
            f = 0;
            if (point < a.MinValue || point > a.MinValue + (a.NumValues() - 1) * a.Increment) return false;
            i = (point - a.MinValue) / a.Increment;
            f = (double)((point - a.MinValue) % a.Increment) / a.Increment;
            return true;
        }

        /// <summary>
        /// Index of an axis point along its axis, -1 for a point that is not one of the axis's.
        /// </summary>
        private static int indexOnAxis(TableAxis a, int point) {
            int i;
            double f;
            return locate(a, point, out i, out f) && f == 0 ? i : -1;
        }
    }
}
