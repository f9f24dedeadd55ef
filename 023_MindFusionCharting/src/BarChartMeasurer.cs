/*
 * Measures the space that bar-chart axis labels need and sets the value range of stacked bars,
 * storing the results on the shared BarChart. CalculateDataSize is the entry point for each axis.
 * AutoScale and Empty axes go to the base measurer plus any summary row. ChartData and CustomText
 * axes go through calculateXDataSize or calculateYDataSize, which choose between the
 * cluster-label, clustered and per-bar hooks by bar type, orientation and layout. Each path fills
 * the xHeights or yWidths arrays, and their sum becomes XDataSize.Height or YDataSize.Width.
 * setMinMax widens the value axis so stacked sums fit.
 */
using System;
using System.Collections;
using System.Drawing;

namespace MindFusion.Charting
{
	/// <summary>
	/// Abstract class. The base for all bar charts' measurers.
	/// </summary>

	internal abstract class BarChartMeasurer : AxesChartMeasurer
	{
		/// <summary>
		/// Holds the same chart passed to the base constructor, typed as BarChart so bar-only
		/// settings such as BarType, BarSeriesLayout and ClusterLabels can be read.
		/// </summary>
		private BarChart chart;
				
		protected internal BarChartMeasurer(BarChart theChart):
			base(theChart)
		{
            this.chart = theChart;
        }

        /// <summary>
        /// Selection sort that orders AxisData parts by descending absolute Number, in place; for
        /// example Numbers 2, -5, 3 become -5, 3, 2. Every element must be an AxisData or the
        /// comparison dereferences null.
        /// </summary>
        private void sortBarParts(ArrayList parts)
        {
            AxisData appropriateLeft = new AxisData();
            AxisData appropriateRight = new AxisData();

            for (int i = 0; i < parts.Count; i++)
            {
                // idx tracks the largest remaining magnitude; it is swapped into position i after
                // the inner scan.
                int idx = i;
                for (int j = i + 1; j < parts.Count; j++)
                {
                    appropriateLeft = parts[j] as AxisData;
                    appropriateRight = parts[idx] as AxisData;
                    if (Math.Abs(appropriateLeft.Number) > Math.Abs(appropriateRight.Number))
                    {
                        idx = j;
                    }
                }
                object oj = parts[idx];
                parts[idx] = parts[i];
                parts[i] = oj;
            }
        }

        /// <summary>
        /// Replaces the label size array for the category axis with a single entry: the longest
        /// cluster label plus LabelSpan. Horizontal charts put categories on Y and use the width;
        /// vertical charts put them on X and use the height.
        /// </summary>
        private void calcClusterLabels()
        {
            SizeF measuredSize;
            if (this.chart.Horizontal)
            {
                yWidths = new float[1];
                measuredSize = CalculateLongestTextSize(AxisType.YAxis, (ArrayList)this.chart.ClusterLabels);
                this.yWidths[0] = measuredSize.Width;
                this.yWidths[0] += chart.YAxisSettings.LabelSpan;
            }
            else
            {
                this.xHeights = new float[1];
                SizeF aasd = CalculateLongestTextSize(AxisType.XAxis, (ArrayList)this.chart.ClusterLabels);
                this.xHeights[0] = aasd.Height;
                this.xHeights[0] += chart.XAxisSettings.LabelSpan;
            }
        }

        private void calculateXDataSize()
        {
            // ChartData labels: clustered bars measure per cluster, except vertical InRow layouts,
            // which label every bar and so use the per-bar hook.
            if (this.chart.XAxisSettings.LabelType == AxisLabelType.ChartData)
            {
                switch (this.chart.BarType)
                {
                    case BarType.Clustered2D:
                    case BarType.Clustered3D:
                    {
                        if (!this.chart.Horizontal
                            && this.chart.BarSeriesLayout == BarSeriesLayout.InRow)
                        {
                            this.calcXDataSize(this.chart.xData);
                        }
                        else
                        {
                            this.calcClustXDataSize(this.chart.xData);
                        }
                        break;
                    }
                    default:
                    {
                        this.calcXDataSize(this.chart.xData);
                        break;
                    }
                }
            }
            else if (this.chart.XAxisSettings.LabelType == AxisLabelType.CustomText)
            {
                // Cluster labels replace XLabels only on a vertical, non-single bar chart that has
                // at least one cluster label; otherwise the custom XLabels are measured.
                bool clustOrientLabelsUsed = false;
                if (!this.chart.Horizontal && this.chart.ClusterLabels.Count > 0 && this.chart.BarType != BarType.Single2D && this.chart.BarType != BarType.Single3D)
                {
                    clustOrientLabelsUsed = true;
                }
                switch (this.chart.BarType)
                {
                    case BarType.Clustered2D:
                    case BarType.Clustered3D:
                    {
                        if (clustOrientLabelsUsed)
                        {
                            this.calcClusterLabels();
                        }
                        else
                        {
                            this.calcClustXDataSize((ArrayList)this.chart.XLabels);
                        }
                        break;
                    }
                    default:
                    {
                        if (clustOrientLabelsUsed)
                        {
                            this.calcClusterLabels();
                        }
                        else
                        {
                            this.calcXDataSize((ArrayList)this.chart.XLabels);
                        }
                        break;
                    }
                }
            }
			
            // The total height is the sum of all measured label rows; for example xHeights 12 and
            // 14 give 26 before the marker and offset are added.
            this.chart.XDataSize.Height = 0;
			float temp;

            foreach (float f in this.xHeights)
            {
                temp = (float)f;

                this.chart.XDataSize.Height += temp;
            }
			
            // Marker length and label offset are added only when some label height was measured,
            // so an axis with no labels takes no space.
            if (this.chart.XDataSize.Height > 0)
            {
                this.chart.XDataSize.Height += this.chart.xDivMarkerLength;
                this.chart.XDataSize.Height += this.chart.XAxisSettings.LabelOffset;
            }
        }
        /// <summary>
        /// Mirror of calculateXDataSize for the Y axis. The horizontal and vertical tests are
        /// swapped, because a horizontal chart carries its categories on Y.
        /// </summary>
        private void calculateYDataSize()
        {
            if (this.chart.YAxisSettings.LabelType == AxisLabelType.ChartData)
            {
                switch (this.chart.BarType)
                {
                    case BarType.Clustered2D:
                    case BarType.Clustered3D:
                    {
                        if (this.chart.Horizontal
                            && this.chart.BarSeriesLayout == 
                            BarSeriesLayout.InRow)
                        {
                            this.calcYDataSize(this.chart.yData);
                        }
                        else
                        {
                            this.calcClustYDataSize(this.chart.yData);
                        }
                        break;
                    }
                    default:
                    {
                        this.calcYDataSize(this.chart.yData);
                        break;
                    }	
                }
            }
            else if (this.chart.YAxisSettings.LabelType == AxisLabelType.CustomText)
            {
                // Cluster labels are used for Y only on a horizontal, non-single chart with at
                // least one cluster label.
                bool clustOrientLabelsUsed = false;

                if (this.chart.Horizontal && this.chart.ClusterLabels.Count > 0 && this.chart.BarType != BarType.Single2D && this.chart.BarType != BarType.Single3D)
                {
                    clustOrientLabelsUsed = true;
                }
                switch (this.chart.BarType)
                {
                    case BarType.Clustered2D:
                    case BarType.Clustered3D:
                    {
                        if (clustOrientLabelsUsed)
                        {
                            this.calcClusterLabels();
                        }
                        else
                        {
                            this.calcClustYDataSize((ArrayList)this.chart.YLabels);
                        }
                        break;
                    }
                    default:
                    {
                        if (clustOrientLabelsUsed)
                        {
                            this.calcClusterLabels();
                        }
                        else
                        {
                            this.calcYDataSize((ArrayList)this.chart.YLabels);
                        }
                        break;
                    }
                }
            }

			// Reset before summing so repeated layout passes do not accumulate width.
			this.chart.YDataSize.Width = 0;
			float temp;
            foreach (float f in this.yWidths)
            {
                temp = (float)f;
                this.chart.YDataSize.Width += temp;
            }
			
            if (this.chart.YDataSize.Width > 0)
            {
                this.chart.YDataSize.Width += this.chart.yDivMarkerLength;
                this.chart.YDataSize.Width += this.chart.YAxisSettings.LabelOffset;
            }
        }

        /// <summary>
        /// Dispatches by axis. Scale-type axes use the base measurement and then add room for the
        /// summary row, with height on X and width on Y; the true argument selects the X form.
        /// Label-type axes use this class's own measurement. Y2 measures its data or custom labels
        /// through calculateY2DataSize and otherwise falls back to the base.
        /// </summary>
        internal override void CalculateDataSize(AxisType axisType, double[] axDelimiters)
        {
            if (axisType == AxisType.XAxis)
            {
                AxisLabelType axisLabelType = this.chart.XAxisSettings.LabelType;
                if (axisLabelType == AxisLabelType.AutoScale || axisLabelType == AxisLabelType.Empty)
                {
                    base.CalculateDataSize(axisType, axDelimiters);
                    // Summary size is added only when at least one summary is configured, and it
                    // is stored on the chart as well.
                    if (this.chart.SummaryValues.Count > 0)
                    {
                        this.chart.summarySize = this.CalculateSummarySize(chart.summaryValuesHolder, true);
						
                        this.chart.XDataSize.Height += this.chart.summarySize.Height;
                    }
                }
                else
                {
                    this.calculateXDataSize();
                }
            }
            else if (axisType == AxisType.YAxis)
            {
                AxisLabelType axisLabelType = this.chart.YAxisSettings.LabelType;
                if (axisLabelType == AxisLabelType.AutoScale || axisLabelType == AxisLabelType.Empty)
                {
                    base.CalculateDataSize(axisType, axDelimiters);
                    if (this.chart.SummaryValues.Count > 0)
                    {
                        this.chart.summarySize = this.CalculateSummarySize(chart.summaryValuesHolder, false);
						
                        this.chart.YDataSize.Width += this.chart.summarySize.Width;
                    }
                }
                else
                {
                    this.calculateYDataSize();
                }
            }
            else if (axisType == AxisType.Y2Axis)
            {
                switch(this.chart.Y2AxisSettings.LabelType)
                {
                    case AxisLabelType.ChartData:
                    {
                        this.calculateY2DataSize((ArrayList)this.chart.Y2Data);
                        break;
                    }
                    case AxisLabelType.CustomText:
                    {
                        this.calculateY2DataSize((ArrayList)this.chart.Y2Labels);
                        break;
                    }
                    case AxisLabelType.AutoScale:
                    case AxisLabelType.Empty:
                    default:
                    {
                        base.CalculateDataSize(AxisType.Y2Axis, axDelimiters);
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Grows rowSize, through ref, to fit the widest or tallest summary abbreviation. It only
        /// uses the font of an axis that has CustomText labels and matches axisType. The size is
        /// never reduced. An unrecognised Summary value measures an empty label.
        /// </summary>
        protected void calculateSummarySize(ref SizeF rowSize, AxisType axisType)
        {
            SizeF measSize;
            string label;
            foreach (Summary sm in this.chart.SummaryValues)
            {
                measSize = SizeF.Empty;
                label = "";
                if (sm == Summary.Average)
                {
                    label = "Avg";
                }
                else if (sm == Summary.Max)
                {
                    label = "Max";
                }
                else if (sm == Summary.Min)
                {
                    label = "Min";
                }
                else if (sm == Summary.Sum)
                {
                    label = "Sum";
                }

                if (this.chart.XAxisSettings.LabelType == AxisLabelType.CustomText && axisType == AxisType.XAxis)
                {
                    measSize = this.CalculateTextSize(label, this.chart.XAxisSettings.LabelFont);
                    // On X only the height matters, because the labels sit in one row.
                    if (rowSize.Height < measSize.Height)
                    {
                        rowSize.Height = measSize.Height;
                    }
                }
                else if (this.chart.YAxisSettings.LabelType == AxisLabelType.CustomText && axisType == AxisType.YAxis)
                {
                    measSize = this.CalculateTextSize(label, this.chart.YAxisSettings.LabelFont);
                    if (rowSize.Width < measSize.Width)
                    {
                        rowSize.Width = measSize.Width;
                    }
                }
                else if (this.chart.Y2AxisSettings.LabelType == AxisLabelType.CustomText && axisType == AxisType.Y2Axis)
                {
                    measSize = this.CalculateTextSize(label, this.chart.Y2AxisSettings.LabelFont);
                    if (rowSize.Width < measSize.Width)
                    {
                        rowSize.Width = measSize.Width;
                    }
                }
            }
        }
		
        /// <summary>
        /// Overridable hook for subclasses; does nothing here.
        /// </summary>
        internal virtual void prepareBars()
        {
		
        }
        
        /// <summary>
        /// Only stacked, non-single bar charts change the range, and only for the value axis: X
        /// when horizontal, Y when vertical. Every other case leaves minValue and maxValue as they
        /// were passed in.
        /// </summary>
        internal override void setMinMax(ref double minValue, ref double maxValue, AxisType axisType)
        {
            bool addOffset = true;
            if (this.chart.BarType == BarType.Single2D || this.chart.BarType == BarType.Single3D)
            {
                addOffset = false;
            }
            if (this.chart.BarSeriesLayout == BarSeriesLayout.Stacked)
            {
                if (addOffset)
                {
                    if ((axisType == AxisType.XAxis && this.chart.Horizontal) || (axisType == AxisType.YAxis && !this.chart.Horizontal))
                    {
                        // Starts from the extremes so the first group sum replaces both. If Data
                        // is empty, they stay at Double.MaxValue and Double.MinValue.
                        minValue = Double.MaxValue;
                        maxValue = Double.MinValue;
                        if (this.chart.BarType == BarType.Groups2D || this.chart.BarType == BarType.Groups3D)
                        {
                            // Group bars stack all values of one group. Positives and negatives
                            // are summed apart because they stack on opposite sides of zero; for
                            // example group 3, -2, 5 gives +8 and -2. Zero goes to the negative
                            // sum with no effect.
                            for (int k = 0; k < this.chart.Data.Count; k++)
                            {
                                double negativeGroupSum = 0;
                                double positiveGroupSum = 0;

                                ArrayList group = (ArrayList)this.chart.Data[k];
                                foreach (double val in group)
                                {
                                    if (val > 0)
                                    {
                                        positiveGroupSum += val;
                                    }
                                    else
                                    {
                                        negativeGroupSum += val;
                                    }
                                }
                                if (minValue > negativeGroupSum)
                                {
                                    minValue = negativeGroupSum;
                                }
                                if (maxValue < positiveGroupSum)
                                {
                                    maxValue = positiveGroupSum;
                                }
                            }
                        }
                        else if (this.chart.BarType == BarType.Clustered2D || this.chart.BarType == BarType.Clustered3D)
                        {
                            // Clustered stacked bars stack the j-th value of every series. Ragged
                            // series are handled by scanning up to the longest series and skipping
                            // ones that are too short. For example series 1, -4 and 2, 3, -1 give
                            // column sums +3, then +3 and -4, then -1, so the range is -4 to 3.
                            int maxCount = 0;

                            foreach (ArrayList group in this.chart.Data)
                            {
                                if (group.Count > maxCount)
                                {
                                    maxCount = group.Count;
                                }
                            }
                            for (int j = 0; j < maxCount; j++)
                            {
                                double negativParam = 0;
                                double positivParam = 0;
                                for (int k = 0; k < this.chart.Data.Count; k++)
                                {
                                    ArrayList group = (ArrayList)this.chart.Data[k];
                                    if (group.Count > j)
                                    {
                                        double k_l = (double)group[j];
                                        if (k_l > 0)
                                        {
                                            positivParam += k_l;
                                        }
                                        else
                                        {
                                            negativParam += k_l;
                                        }
                                    }
                                }
                                if (minValue > negativParam)
                                {
                                    minValue = negativParam;
                                }
                                if (maxValue < positivParam)
                                {
                                    maxValue = positivParam;
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Per-layout measurement hooks that fill xHeights or yWidths; the base versions leave them
        /// untouched.
        /// </summary>
        protected virtual void calcClustXDataSize(ArrayList labelsData) { }

        protected virtual void calcClustYDataSize(ArrayList labelsData) { }

        protected virtual void calcXDataSize(ArrayList labelsData) { }

        protected virtual void calcYDataSize(ArrayList labelsData) { }
    }
}
