using System;
using System.Runtime.InteropServices;

namespace XtbmlLib {
    /// <summary>
    /// One axis of a subtable: its points run from MinValue to MaxValue by Increment.
    /// </summary>
    [
    ClassInterface(ClassInterfaceType.None)
    ]
    public class TableAxis: ITableAxis {
        /// <summary>
        /// Step between two points of the axis.
        /// </summary>
        protected int increment;
        /// <summary>
        /// Last point of the axis.
        /// </summary>
        protected int maxValue;
        /// <summary>
        /// First point of the axis.
        /// </summary>
        protected int minValue;
        /// <summary>
        /// Name of the axis, such as Age or Duration.
        /// </summary>
        protected string name;
        /// <summary>
        /// Scale of the axis, such as Age or Ordinal Date.
        /// </summary>
        protected string scaleType;
        /// <summary>
        /// Code that accompanies scaleType.
        /// </summary>
        protected int scaleTypeCode;

        /// <summary>
        /// Class constructor: a single point at 0.
        /// </summary>
        public TableAxis() {
            increment = 1;
            maxValue = 0;
            minValue = 0;
            name = "";
            scaleType = "";
            scaleTypeCode = 0;
        }

        public int Increment {
            get {
                return increment;
            }
            set {
                increment = value;
            }
        }
        public int MaxValue {
            get {
                return maxValue;
            }
            set {
                maxValue = value;
            }
        }
        public int MinValue {
            get {
                return minValue;
            }
            set {
                minValue = value;
            }
        }
        public string Name {
            get {
                return name;
            }
            set {
                name = value;
            }
        }
        public string ScaleType {
            get {
                return scaleType;
            }
            set {
                scaleType = value;
            }
        }
        public int ScaleTypeCode {
            get {
                return scaleTypeCode;
            }
            set {
                scaleTypeCode = value;
            }
        }

        /// <summary>
        /// Count of points from MinValue to MaxValue by Increment; 20 to 30 by 5 gives 3.
        /// </summary>
        public int NumValues() {
            return (maxValue - minValue) / increment + 1;
        }
    }
}
