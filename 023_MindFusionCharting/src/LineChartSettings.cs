/*
 * Holds the layout state of a line, scatter or bubble chart; each property only reads or writes
 * its backing field, with no validation. LineHitTester reads the orientation, data-sign and
 * chart-kind flags to choose which half of the plot to test. It uses the axis start coordinates
 * and Offset to split series points into those halves, and Depth3D, DistBtwSeries and Stacked to
 * shift bubble series into depth.
 */
namespace MindFusion.Charting
{
    /// <summary>
    /// Class that keeps data about lines/scatters/pie.
    /// </summary>
    using System.Drawing;
    using System.Collections;

    internal class LineChartSettings
    {
        /// <summary>
        /// Orientation of graphic.
        /// </summary>
        private bool horizontal;
        /// <summary>
        /// type of line.
        /// </summary>
        private LineTypes lineType;

        /// <summary>
        /// datasources of lines.
        /// </summary>
        private ArrayList lines;
        /// <summary>
        /// One entry per scatter series; LineHitTester uses only its Count to index the
        /// ScatterPainter calls.
        /// </summary>
        private ArrayList scatters;
        /// <summary>
        /// One ArrayList of Bubble objects per series, each bubble carrying Center, Radius and
        /// Brush.
        /// </summary>
        private ArrayList bubbles;

        /// <summary>
        /// Sign of the data on each axis; Positive, Negative or Mixed decides which halves of the
        /// plot are hit-tested.
        /// </summary>
        private DataType xDataType;
        private DataType yDataType;
        /// <summary>
        /// When set, line hit testing calls the painters for every series, even those with no
        /// points in a half, and bubble series are not shifted into depth.
        /// </summary>
        private bool stacked;
        private bool scatterChart;
        private bool bubbleChart;
        /// <summary>
        /// Distance added to an axis coordinate when points are selected for the negative half.
        /// </summary>
        private float offset;
        /// <summary>
        /// Above zero, and with Stacked off, this makes each bubble series shift by half of Depth3D
        /// plus DistBtwSeries per series step.
        /// </summary>
        private float depth3D;
        private float distBtwSeries;
        /// <summary>
        /// Coordinates of the start of X axis.
        /// </summary>
        private PointF xAxis_StartCoord;
        /// <summary>
        /// Coordinates of the start of Y axis.
        /// </summary>
        private PointF yAxis_StartCoord;
        /// <summary>
        /// Chooses the curved 3D line routines over the straight ones.
        /// </summary>
        private bool curve;

        /// <summary>
        /// The three lists stay null until assigned, so Lines, Scatters and Bubbles must be set
        /// before hit testing reads them.
        /// </summary>
        public LineChartSettings()
        {
            bubbleChart = false;
        }
        public PointF XAxis_StartCoord
        {
            get
            {
                return xAxis_StartCoord;
            }
            set
            {
                xAxis_StartCoord = value;
            }
        }
        public PointF YAxis_StartCoord
        {
            get
            {
                return yAxis_StartCoord;
            }
            set
            {
                yAxis_StartCoord = value;
            }
        }
        public float Offset
        {
            get
            {
                return offset;
            }
            set
            {
                offset = value;
            }
        }
        public float DistBtwSeries
        {
            get
            {
                return distBtwSeries;
            }
            set
            {
                distBtwSeries = value;
            }
        }
        public float Depth3D
        {
            get
            {
                return depth3D;
            }
            set
            {
                depth3D = value;
            }
        }
        public bool Stacked
        {
            get
            {
                return stacked;
            }
            set
            {
                stacked = value;
            }
        }
        public bool ScatterChart
        {
            get
            {
                return scatterChart;
            }
            set
            {
                scatterChart = value;
            }
        }
        public bool Curve
        {
            get
            {
                return curve;
            }
            set
            {
                curve = value;
            }
        }
        public bool Horizontal
        {
            get
            {
                return horizontal;
            }
            set
            {
                horizontal = value;
            }
        }
        public bool BubbleChart
        {
            get
            {
                return bubbleChart;
            }
            set
            {
                bubbleChart = value;
            }
        }
        public ArrayList Lines
        {
            get
            {
                return lines;
            }
            set
            {
                lines = value;
            }
        }
        public ArrayList Bubbles
        {
            get
            {
                return bubbles;
            }
            set
            {
                bubbles = value;
            }
        }
        public ArrayList Scatters
        {
            get
            {
                return scatters;
            }
            set
            {
                scatters = value;
            }
        }
        /// <summary>
        /// A bit combination of LineTypes flags; hit testing checks each flag on its own with a
        /// bitwise AND.
        /// </summary>
        public LineTypes LineType
        {
            get
            {
                return lineType;
            }
            set
            {
                lineType = value;
            }
        }
        public DataType XDataType
        {
            get
            {
                return xDataType;
            }
            set
            {
                xDataType = value;
            }
        }
        public DataType YDataType
        {
            get
            {
                return yDataType;
            }
            set
            {
                yDataType = value;
            }
        }
    }
}
