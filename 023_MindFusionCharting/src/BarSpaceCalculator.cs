/*
 * Reorders bar chart data and works out how much extra room bar labels need beyond the plot area,
 * reading and rewriting the BarChart's fields directly. SortData and sortSeries permute value
 * lists, per-series label lists and whole series with a selection sort that records original
 * indices, so every parallel list gets the same permutation. PerformAddCalculation measures each
 * bar's inner and top labels against the axis bounds and keeps the largest overflow per side. It
 * then shifts bars and label anchors by the near-side overflow and passes all margins to
 * correctSettings. It needs chart.bars, the axis start coordinates and the calculated axis lengths
 * filled in beforehand.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.Charting
{
	/// <summary>
	/// Represents the component that calculates required space when using Bar chart.
	/// </summary>
	internal class BarSpaceCalculator : AxesChartSpaceCalculator
    {
        /// <summary>
        /// Same object as the one handed to the base constructor, kept with its BarChart type so
        /// bar-specific fields are reachable without casts.
        /// </summary>
        BarChart chart;

		internal BarSpaceCalculator(BarChart theChart)
			: base(theChart)
		{ this.chart = theChart; }

        /// <summary>
        /// Sorts the bars inside every series with one SortBarData call per series, counting series
        /// in xData for horizontal charts and in yData for vertical ones.
        /// </summary>
        protected internal override void SortData()
        {
            // ArrayList.Clone is shallow, but SortBarData replaces each per-series label list
            // instead of editing it, so these saved outer copies still point at the unsorted
            // lists; the cast throws InvalidCastException if the collection is not an ArrayList at
            // runtime.
            if (chart.InnerLabels.Count > 0)
                chart.savedInnerLabels = ((ArrayList)chart.InnerLabels).Clone() as ArrayList;
            if (chart.TopLabels.Count > 0)
                chart.savedTopLabels = ((ArrayList)chart.TopLabels).Clone() as ArrayList;

            if (chart.Horizontal)
                for (int i = 0; i < chart.xData.Count; i++)
                    SortBarData(i);
            else
                for (int i = 0; i < chart.yData.Count; i++)
                    SortBarData(i);
        }

		/// <summary>
		/// Orders whole series by one key per series, ascending, and applies that order to Data,
		/// xData, yData and the four label collections.
		/// </summary>
		internal void sortSeries()
		{
			ArrayList _extremeSeriesValue = new ArrayList(chart.Data.Count);

			for (int i = 0; i < chart.Data.Count; i++)
			{
				ArrayList _serieValues = (ArrayList)chart.Data[i];

				// MaxValue sorts the series' own list in place, so chart.Data changes even before
				// reordering, then takes element 0, the smallest item under ArrayList's default
				// ascending order; an empty series adds no key.
				if (chart.SortSeriesBy == SortSeriesBy.MaxValue)
				{
					_serieValues.Sort();
					if (_serieValues.Count > 0)
						_extremeSeriesValue.Add(_serieValues[0]);
				}
				else if (chart.SortSeriesBy == SortSeriesBy.Sum)
				{
					// An empty series sums to 0. Both branches expect boxed doubles, otherwise the
					// casts throw InvalidCastException, and any other SortSeriesBy value adds no
					// key at all.
					double _sum = 0;
					foreach (double dItem in _serieValues)
						_sum += dItem;
					_extremeSeriesValue.Add(_sum);
				}
			}

            // After sorting, nIndices[k] holds the original position of the k-th smallest key.
            int[] nIndices = new int[_extremeSeriesValue.Count];
            for (int i = 0; i < _extremeSeriesValue.Count; i++)
            {
                nIndices[i] = i;
            }


			// sort the extreme values and simultaneously
			// keep track of the current indices
			double dTemp;
			int nITemp;

			// Each pass finds the smallest remaining key and swaps it, together with its index,
			// into slot i. For keys [5, 2, 9] the first pass swaps slots 0 and 1, giving keys [2,
			// 5, 9] and nIndices [1, 0, 2], and later passes change nothing.
			for (int i = 0; i < _extremeSeriesValue.Count; i++)
			{
				int nMin = i;

				for (int j = i + 1; j < _extremeSeriesValue.Count; j++)
				{
					double a = (double)_extremeSeriesValue[j];
					double b = (double)_extremeSeriesValue[nMin];

					if (a < b)
						nMin = j;
				}

				dTemp = (double)_extremeSeriesValue[nMin];
				_extremeSeriesValue[nMin] = _extremeSeriesValue[i];
				_extremeSeriesValue[i] = dTemp;

				nITemp = nIndices[nMin];
				nIndices[nMin] = nIndices[i];
				nIndices[i] = nITemp;
			}


			// rearrange the array by those indices
			ArrayList _helpAL;
			// A collection is rearranged only when its count equals the number of keys, so when
			// empty series or an unhandled SortSeriesBy leave fewer keys, Data stays put while any
			// other list whose count happens to match is still permuted. With nIndices [1, 0, 2]
			// the new list is [old 1, old 0, old 2], assigned as a new list.
			if (chart.Data.Count == nIndices.Length)
			{ 
				_helpAL = new ArrayList(nIndices.Length);
				for (int j = 0; j < nIndices.Length; j++)
					_helpAL.Add(chart.Data[nIndices[j]]);
				chart.Data = _helpAL;
			}
			if (chart.xData.Count == nIndices.Length)
			{
				_helpAL = new ArrayList(nIndices.Length);
				for (int j = 0; j < nIndices.Length; j++)
					_helpAL.Add(chart.xData[nIndices[j]]);
				chart.xData = _helpAL;
			}
			if (chart.yData.Count == nIndices.Length)
			{
				_helpAL = new ArrayList(nIndices.Length);
				for (int j = 0; j < nIndices.Length; j++)
					_helpAL.Add(chart.yData[nIndices[j]]);
				chart.yData = _helpAL;
			}
			if (chart.XLabels.Count == nIndices.Length)
			{
				_helpAL = new ArrayList(nIndices.Length);
				for (int j = 0; j < nIndices.Length; j++)
					_helpAL.Add(chart.XLabels[nIndices[j]]);
				chart.XLabels = _helpAL;
			}
			if (chart.YLabels.Count == nIndices.Length)
			{
				_helpAL = new ArrayList(nIndices.Length);
				for (int j = 0; j < nIndices.Length; j++)
					_helpAL.Add(chart.YLabels[nIndices[j]]);
				chart.YLabels = _helpAL;
			}
			if (chart.TopLabels.Count == nIndices.Length)
			{
				_helpAL = new ArrayList(nIndices.Length);
				for (int j = 0; j < nIndices.Length; j++)
					_helpAL.Add(chart.TopLabels[nIndices[j]]);
				chart.TopLabels = _helpAL;
			}
			if (chart.InnerLabels.Count == nIndices.Length)
			{
				_helpAL = new ArrayList(nIndices.Length);
				for (int j = 0; j < nIndices.Length; j++)
					_helpAL.Add(chart.InnerLabels[nIndices[j]]);
				chart.InnerLabels = _helpAL;
			}
		}

		/// <summary>
		/// Sorts one series' bars by value according to chart.SortOrder and applies the permutation
		/// to that series' coordinates and per-series label lists.
		/// </summary>
		private void SortBarData(int index)
		{
			ArrayList _aux;

			// collect the coordinates
			if (chart.Horizontal)
			{
				// Values are copied into a scratch list so the sort can swap freely; horizontal
				// charts read bar values from xData, vertical ones from yData, and each item must
				// be a boxed double.
				_aux = new ArrayList();
				ArrayList _xCoords = chart.xData[index] as ArrayList;
				foreach (double dItem in _xCoords) _aux.Add(dItem);
			}
			else
			{
				_aux = new ArrayList();
				ArrayList _yCoords = chart.yData[index] as ArrayList;
				foreach (double dItem in _yCoords) _aux.Add(dItem);
			}

            // create the index aray
            ArrayList _indices = new ArrayList(_aux.Count);
            for (int i = 0; i < _aux.Count; i++)
            {
                _indices.Add(i);
            }

		    // sort the extreme values and simultaneously
			// keep track of the current indices
            
            for (int i = 0; i < _aux.Count; i++)
            {
                // Ascending picks the smallest remaining value, Descending the largest, and any
                // other SortOrder never moves nMin, so nothing is swapped. Descending over [3, 7,
                // 5]: pass 0 swaps slots 0 and 1 giving [7, 3, 5] and indices [1, 0, 2]; pass 1
                // swaps slots 1 and 2 giving [7, 5, 3] and indices [1, 2, 0].
                int nMin = i;

                for (int j = i + 1; j < _aux.Count; j++)
                {
                    double a = (double)_aux[j];
                    double b = (double)_aux[nMin];

                    if (a < b && chart.SortOrder == SortOrder.Ascending)
                        nMin = j;
                    else
                        if (a > b && chart.SortOrder == SortOrder.Descending)
                            nMin = j;
                }

                double temp = (double)_aux[nMin];
                _aux[nMin] = _aux[i];
                _aux[i] = temp;

                int tempIndex = (int)_indices[nMin];
                _indices[nMin] = _indices[i];
                _indices[i] = tempIndex;
            }


			// rearrange the array by those indices
            ArrayList _reorderedCoords;
			// Only the list the values came from is reordered, and only when this series exists in
			// it.
			if (chart.xData.Count > index && chart.Horizontal)
			{
				_aux = chart.xData[index] as ArrayList;
				_reorderedCoords = new ArrayList(_aux.Count);
				for (int j = 0; j < _indices.Count; j++)
				{
					int nOldIndex = (int)_indices[j];
					// The new list follows _indices, skipping old positions past the end of this
					// list, so a longer list is cut to the series length and a shorter one keeps
					// all entries in permuted order. Indices [1, 2, 0] over labels [a, b] give [b,
					// a].
					if (nOldIndex < _aux.Count)
						_reorderedCoords.Add(_aux[nOldIndex]);
				}
				chart.xData[index] = _reorderedCoords;
			}

			if (chart.yData.Count > index && !chart.Horizontal)
			{
				_aux = chart.yData[index] as ArrayList;
				_reorderedCoords = new ArrayList(_aux.Count);
				for (int j = 0; j < _indices.Count; j++)
				{
					int nOldIndex = (int)_indices[j];
					if (nOldIndex < _aux.Count)
						_reorderedCoords.Add(_aux[nOldIndex]);
				}
				chart.yData[index] = _reorderedCoords;
			}

			// Each label collection holds one list per series with one label per bar; assigning a
			// new list here, rather than editing the old one, keeps the copies saved in SortData
			// unsorted.
			if (chart.YLabels.Count > index)
			{
				_aux = chart.YLabels[index] as ArrayList;
				_reorderedCoords = new ArrayList(_aux.Count);
				for (int j = 0; j < _indices.Count; j++)
				{
					int nOldIndex = (int)_indices[j];
					if (nOldIndex < _aux.Count)
						_reorderedCoords.Add(_aux[nOldIndex]);
				}
				chart.YLabels[index] = _reorderedCoords;
			}

			if (chart.XLabels.Count > index)
			{
				_aux = chart.XLabels[index] as ArrayList;
				_reorderedCoords = new ArrayList(_aux.Count);
				for (int j = 0; j < _indices.Count; j++)
				{
					int nOldIndex = (int)_indices[j];
					if (nOldIndex < _aux.Count)
						_reorderedCoords.Add(_aux[nOldIndex]);
				}
				chart.XLabels[index] = _reorderedCoords;
			}

			if (chart.TopLabels.Count > index)
			{
				_aux = chart.TopLabels[index] as ArrayList;
				_reorderedCoords = new ArrayList(_aux.Count);
				for (int j = 0; j < _indices.Count; j++)
				{
					int nOldIndex = (int)_indices[j];
					if (nOldIndex < _aux.Count)
						_reorderedCoords.Add(_aux[nOldIndex]);
				}
				chart.TopLabels[index] = _reorderedCoords;
			}

			if (chart.InnerLabels.Count > index)
			{
				_aux = chart.InnerLabels[index] as ArrayList;
				_reorderedCoords = new ArrayList(_aux.Count);
				for (int j = 0; j < _indices.Count; j++)
				{
					int nOldIndex = (int)_indices[j];
					if (nOldIndex < _aux.Count)
						_reorderedCoords.Add(_aux[nOldIndex]);
				}
				chart.InnerLabels[index] = _reorderedCoords;
			}
		}
		
		// Calculations on all levels
        protected internal override void PerformAddCalculation()
        {
            // Both helpers of an orientation write into the same pair of margins and only raise
            // them, so each ends as the largest overflow over all bars and both label kinds; a
            // label type of Empty skips its measurement.
            float topSpace = 0, bottomSpace = 0;
            float leftSpace = 0, rightSpace = 0;

            if (chart.Horizontal)
            {
                if (chart.InnerLabelType != LabelType.Empty)
                    AddHorInnerLabelsSpace(ref leftSpace, ref rightSpace);

                if (chart.TopLabelType != LabelType.Empty)
                    AddHorTopLabelsSpace(ref leftSpace, ref rightSpace);

                // Only the near side, left here and top in the vertical branch, moves bars: the
                // corner and all four label anchors shift together so they stay aligned, while the
                // far-side margin is only passed on to correctSettings.
                if (leftSpace > 0)
                {
                    for (int i = 0; i < chart.bars.Count; ++i)
                    {
                        Bar bar = chart.bars[i] as Bar;

                        bar.topLeft.X += leftSpace;
                        bar.innerLabelCoord.X += leftSpace;
                        bar.topLabelCoord.X += leftSpace;
                        bar.xLabelCoord.X += leftSpace;
                        bar.yLabelCoord.X += leftSpace;

                        chart.bars[i] = bar;
                    }
                }

                this.correctSettings(leftSpace, rightSpace, 0, 0);
            }
            else
            {
                if (chart.InnerLabelType != LabelType.Empty)
                    AddVertInnerLabelsSpace(ref topSpace, ref bottomSpace);

                if (chart.TopLabelType != LabelType.Empty)
                    AddVertTopLabelsSpace(ref topSpace, ref bottomSpace);

                if (topSpace > 0)
                {
                    for (int i = 0; i < chart.bars.Count; ++i)
                    {
                        Bar bar = chart.bars[i] as Bar;

                        bar.topLeft.Y += topSpace;
                        bar.innerLabelCoord.Y += topSpace;
                        bar.topLabelCoord.Y += topSpace;
                        bar.xLabelCoord.Y += topSpace;
                        bar.yLabelCoord.Y += topSpace;

                        chart.bars[i] = bar;
                    }
                }

                this.correctSettings(0, 0, topSpace, bottomSpace);
            }
        }


        /// <summary>
        /// The value axis is padded by half a value-label height at each end, so its top edge is
        /// YAxis_StartCoord.Y - YDataSize.Height / 2 and its bottom edge adds yAxisLengthCalc.
        /// </summary>
        private void AddVertInnerLabelsSpace(ref float topSpace, ref float bottomSpace)
        {
            float _topSpace = 0;
            float _bottomSpace = 0;
            float _topCoord, _bottomCoord;

            foreach (Bar bar in chart.bars)
            {
                SizeF size = chart.g.MeasureString(bar.InnerLabel, chart.LabelFont);
                // The stored size swaps width and height, matching the Center case that treats the
                // measured width as vertical extent; border and margin are added only to the local
                // size used for the checks.
                bar.innerLabelSize = new SizeF(size.Height, size.Width);

                if (chart.InnerLabelBorder != Border.None)
                    size = AddLabelBorder(size, chart.InnerLabelBorder, chart.InnerLabelMargin);

                // Center reaches half the label width each way from the anchor. With start Y 50
                // and YDataSize height 10 the top edge is 45; a label at Y 60 with width 40 starts
                // at 40, so the top margin is 5.
                switch (chart.InnerLabelAlignment)
                {
                    case StringAlignment.Center:
                        _topCoord = bar.InnerLabelCoord.Y - size.Width / 2;
                        _bottomCoord = bar.InnerLabelCoord.Y + size.Width / 2;

                        if (_topCoord < chart.YAxis_StartCoord.Y - chart.YDataSize.Height / 2)
                            _topSpace = chart.YAxis_StartCoord.Y - chart.YDataSize.Height / 2 - _topCoord;
                        if (_bottomCoord > chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc + chart.YDataSize.Height / 2)
                            _bottomSpace = _bottomCoord - chart.YAxis_StartCoord.Y - chart.YDataSize.Height / 2 - chart.yAxisLengthCalc;

                        break;
                    // For Near and Far the chart setting and the bar's own alignment pick the
                    // direction: when they agree Near grows up and Far grows down from the anchor,
                    // when they differ the direction flips.
                    case StringAlignment.Near:
                        if (bar.InnerLabelAlignment == StringAlignment.Near)
                        {
                            if (bar.InnerLabelCoord.Y - size.Height < chart.YAxis_StartCoord.Y - chart.YDataSize.Height / 2)
                                _topSpace = chart.YAxis_StartCoord.Y - chart.YDataSize.Height / 2 - bar.InnerLabelCoord.Y + size.Height;
                        }
                        else
                        {
                            if (bar.InnerLabelCoord.Y + size.Height > chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc + chart.YDataSize.Height / 2)
                                _bottomSpace = bar.InnerLabelCoord.Y + size.Height - chart.YAxis_StartCoord.Y - chart.yAxisLengthCalc - chart.YDataSize.Height / 2;
                        }

                        break;
                    case StringAlignment.Far:
                        if (bar.InnerLabelAlignment == StringAlignment.Far)
                        {
                            if (bar.InnerLabelCoord.Y + size.Height > chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc + chart.YDataSize.Height / 2)
                                _bottomSpace = bar.InnerLabelCoord.Y + size.Height - chart.YAxis_StartCoord.Y - chart.yAxisLengthCalc - chart.YDataSize.Height / 2;
                        }
                        else
                        {
                            if (bar.InnerLabelCoord.Y - size.Height < chart.YAxis_StartCoord.Y - chart.YDataSize.Height / 2)
                                _topSpace = chart.YAxis_StartCoord.Y - chart.YDataSize.Height / 2 - bar.InnerLabelCoord.Y + size.Height;
                        }

                        break;
                }

                // _topSpace and _bottomSpace carry over from earlier bars, but only the maximum is
                // kept, so the result is unchanged.
                if (_topSpace > topSpace)
                    topSpace = _topSpace;
                if (_bottomSpace > bottomSpace)
                    bottomSpace = _bottomSpace;
            }
        }


        /// <summary>
        /// A top label whose anchor is right of the Y axis start extends right by its width plus
        /// TopLabelOffset and is checked against the X axis end plus half XDataSize.Width;
        /// otherwise it extends left and is checked against the left edge.
        /// </summary>
        private void AddHorTopLabelsSpace(ref float leftSpace, ref float rightSpace)
        {
            float _leftSpace = 0;
            float _rightSpace = 0;

            foreach (Bar bar in chart.bars)
            {
                SizeF size = chart.g.MeasureString(bar.TopLabel, chart.LabelFont);
                bar.topLabelSize = size;

                if (chart.TopLabelBorder != Border.None)
                    size = AddLabelBorder(size, chart.TopLabelBorder, chart.TopLabelMargin);

                if (bar.TopLabelCoord.X > chart.YAxis_StartCoord.X)
                {
                    if (bar.TopLabelCoord.X + size.Width + chart.TopLabelOffset > 
						chart.XAxis_StartCoord.X + chart.xAxisLengthCalc + chart.XDataSize.Width / 2)
                        _rightSpace = bar.TopLabelCoord.X + size.Width + chart.TopLabelOffset -
							chart.XAxis_StartCoord.X - chart.xAxisLengthCalc - chart.XDataSize.Width / 2;
                }
                else
                {
                    if (bar.TopLabelCoord.X - size.Width < chart.XAxis_StartCoord.X - chart.XDataSize.Width / 2)
                        _leftSpace = chart.XAxis_StartCoord.X - chart.XDataSize.Width / 2 - bar.TopLabelCoord.X + size.Width;
                }

                if (_leftSpace > leftSpace)
                    leftSpace = _leftSpace;
                if (_rightSpace > rightSpace)
                    rightSpace = _rightSpace;
            }
        }


        private void AddVertTopLabelsSpace(ref float topSpace, ref float bottomSpace)
        {
            float _topSpace = 0;
            float _bottomSpace = 0;

            foreach (Bar bar in chart.bars)
            {
                // Measured with TopLabelRotAngle, so the size is that of the rotated text.
                SizeF size = chart.ChartMeasurer.MeasureString(bar.TopLabel, chart.LabelFont, chart.TopLabelRotAngle, false, false).Size;
                bar.topLabelSize = size;

                if (chart.TopLabelBorder != Border.None)
                {
                    size = AddLabelBorder(size, chart.TopLabelBorder, chart.TopLabelMargin);
                }

                // An anchor above XAxis_StartCoord.Y, a smaller screen Y, extends up by height
                // plus TopLabelOffset, otherwise down. With top edge 45, anchor Y 60, height 12
                // and offset 5 the label reaches 43, giving a top margin of 2.
                if (bar.TopLabelCoord.Y < chart.XAxis_StartCoord.Y)
                {
                    if (bar.TopLabelCoord.Y - size.Height - chart.TopLabelOffset < chart.YAxis_StartCoord.Y - chart.YDataSize.Height / 2)
                        _topSpace = chart.YAxis_StartCoord.Y - chart.YDataSize.Height / 2 - bar.TopLabelCoord.Y + size.Height + chart.TopLabelOffset;
                }
                else
                {
					if (bar.TopLabelCoord.Y + size.Height + chart.TopLabelOffset > 
						chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc + chart.YDataSize.Height / 2)
                        _bottomSpace = bar.TopLabelCoord.Y + size.Height + chart.TopLabelOffset - 
							(chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc + chart.YDataSize.Height / 2);
                }

                if (_topSpace > topSpace)
                    topSpace = _topSpace;
                if (_bottomSpace > bottomSpace)
                    bottomSpace = _bottomSpace;
            }
        }


        /// <summary>
        /// Works like AddVertInnerLabelsSpace but along X against the X axis ends padded by half
        /// XDataSize.Width, storing the measured size unswapped.
        /// </summary>
        private void AddHorInnerLabelsSpace(ref float leftSpace, ref float rightSpace)
        {
            float _leftSpace = 0;
            float _rightSpace = 0;

            foreach (Bar bar in chart.bars)
            {
                SizeF size = chart.g.MeasureString(bar.innerLabel, chart.LabelFont);
                bar.innerLabelSize = size;

                if (chart.InnerLabelBorder != Border.None)
                    size = AddLabelBorder(size, chart.InnerLabelBorder, chart.InnerLabelMargin);

                float rCoord, lCoord;

                switch (chart.InnerLabelAlignment)
                {
                    case StringAlignment.Center:
                        rCoord = bar.InnerLabelCoord.X + size.Width / 2;
                        lCoord = bar.InnerLabelCoord.X - size.Width / 2;
                        if (rCoord > chart.XAxis_StartCoord.X + chart.xAxisLengthCalc + chart.XDataSize.Width / 2)
                            _rightSpace = rCoord - chart.XAxis_StartCoord.X - chart.xAxisLengthCalc - chart.XDataSize.Width / 2;
                        if (lCoord < chart.XAxis_StartCoord.X - chart.XDataSize.Width / 2)
                            _leftSpace = chart.XAxis_StartCoord.X - chart.XDataSize.Width / 2 - lCoord;

                        break;
                    case StringAlignment.Near:
                        if (bar.InnerLabelAlignment == StringAlignment.Near)
                        {
                            if (bar.InnerLabelCoord.X + size.Width > chart.XAxis_StartCoord.X + chart.xAxisLengthCalc + chart.XDataSize.Width / 2)
                                _rightSpace = bar.InnerLabelCoord.X + size.Width - chart.XAxis_StartCoord.X - chart.xAxisLengthCalc - chart.XDataSize.Width / 2;
                        }
                        else
                        {
                            if (bar.InnerLabelCoord.X - size.Width < chart.XAxis_StartCoord.X + chart.XDataSize.Width / 2)
                                _leftSpace = chart.XAxis_StartCoord.X + chart.XDataSize.Width / 2 - bar.InnerLabelCoord.X + size.Width;
                        }

                        break;
                    case StringAlignment.Far:
                        if (bar.InnerLabelAlignment == StringAlignment.Far)
                        {
                            if (bar.InnerLabelCoord.X - size.Width < chart.XAxis_StartCoord.X - chart.XDataSize.Width / 2)
                                _leftSpace = chart.XAxis_StartCoord.X - chart.XDataSize.Width / 2 - bar.InnerLabelCoord.X + size.Width;
                        }
                        else
                        {
                            if (bar.InnerLabelCoord.X + size.Width > chart.XAxis_StartCoord.X + chart.xAxisLengthCalc + chart.XDataSize.Width / 2)
                                _rightSpace = bar.InnerLabelCoord.X + size.Width - chart.XAxis_StartCoord.X - chart.xAxisLengthCalc - chart.XDataSize.Width / 2;
                        }

                        break;
                }

                if (_leftSpace > leftSpace)
                    leftSpace = _leftSpace;
                if (_rightSpace > rightSpace)
                    rightSpace = _rightSpace;
            }
        }

        /// <summary>
        /// Adjusts the category axis, which hasn't length calculated, by adding the distance between bars to its calculated length.
        /// </summary>
        internal override void AddAxisLength(AxisType axisType)
        {
            // Vertical bars only lengthen the X axis. Horizontal bars lengthen the Y axis and move
            // the zero point, the X axis start and every coordinate in YAxis_AxisData and
            // YAxisData down by the same gap so they stay in line; other axis and orientation
            // pairs are left alone.
            if (!chart.Horizontal && axisType == AxisType.XAxis)
                chart.xAxisLengthCalc += chart.distBtwBarsCalc;
            else
                if (chart.Horizontal && axisType == AxisType.YAxis)
                {
                    chart.yAxisLengthCalc += chart.distBtwBarsCalc;
                    chart.zeroCoord.Y += chart.distBtwBarsCalc;
                    chart.XAxis_StartCoord.Y += chart.distBtwBarsCalc;

                    foreach (AxisData axis in chart.YAxis_AxisData)
                        axis.Coordinate.Y += chart.distBtwBarsCalc;

					foreach (AxisData axis in chart.YAxisData)
						axis.Coordinate.Y += chart.distBtwBarsCalc;
                }
        }
    }
}
