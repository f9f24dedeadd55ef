/*
 * Decides which line, scatter point or bubble of a line-type chart is selected. It calls the
 * LinePainter and ScatterPainter routines series by series and treats a true result, or a returned
 * Scatter or Bubble, as a hit. getHitLine reads LineChartSettings to pick bubble, horizontal or
 * vertical handling and, from the data sign, the negative half, the positive half or both, then
 * keeps the last non-null result. Each half method first splits every series' point indexes by an
 * axis coordinate and passes those index lists to the painter. SPainter must be assigned before
 * any scatter or bubble path runs, since the constructor does not set it.
 */
namespace MindFusion.Charting
{
    using System;
    using System.Collections;
    using System.Drawing;

    internal class LineHitTester
    {
        /// <summary>
        /// Its routines take a series' index list and its index; a true return records that series
        /// as selected.
        /// </summary>
        private LinePainter painter;
        private ScatterPainter sPainter;
        /// <summary>
        /// Held by reference, so changes the caller makes to it between calls affect the next hit
        /// test.
        /// </summary>
        private LineChartSettings settings;

        /// <summary>
        /// Takes only the line painter and the settings; the scatter painter is assigned separately
        /// through SPainter.
        /// </summary>
        public LineHitTester(LinePainter painter, LineChartSettings settings)
        {
            this.settings = settings;
            this.painter = painter;
        }

        /// <summary>
        /// Returns the selected element or null. Within each branch the negative half is tested
        /// before the positive half, and a later non-null result replaces an earlier one, so with
        /// Mixed data a positive-half hit takes precedence. A null later result never clears a hit
        /// already stored in seriesGlass.
        /// </summary>
        public ChartElement getHitLine()
        {
            ChartElement seriesGlass = null;
            ChartElement retVal = null;

            // Bubble charts are split by XDataType around the Y axis, whatever Horizontal says.
            if (settings.BubbleChart)
            {
                // Negative-half bubbles are tested first so that a positive-half hit can override
                // them.
                if (settings.XDataType == DataType.Negative || settings.XDataType == DataType.Mixed)
                {
                    retVal = hitTestVertNegBubbles();
                }
                if (retVal != null)
                {
                    seriesGlass = retVal;
                }
                if (settings.XDataType == DataType.Positive || settings.XDataType == DataType.Mixed)
                {
                    retVal = hitTestVertPosBubbles();
                }
                if (retVal != null)
                {
                    seriesGlass = retVal;
                }
            }
            else
            {
                // Horizontal charts are split by YDataType around the X axis line.
                if (settings.Horizontal)
                {
                    if (settings.YDataType == DataType.Negative || settings.YDataType == DataType.Mixed)
                    {
                        // The scatter loop below runs whenever retVal is still null after this
                        // step, which covers a scatter chart and also a line chart with no hit in
                        // this half.
                        if (!settings.ScatterChart)
                        {
                            retVal = DrawNegHorLines();
                        }
                        if (retVal != null)
                        {
                            seriesGlass = retVal;
                        }
                        else
                        {
                            // Each scatter series is tested in order, and the last one that
                            // returns a point wins.
                            for (int i = 0; i < settings.Scatters.Count; i++)
                            {
                                retVal = SPainter.DrawNegHorScatter(i);
                                if (retVal != null)
                                {
                                    seriesGlass = retVal;
                                }
                            }
                        }
                    }

                    if (settings.YDataType == DataType.Positive || settings.YDataType == DataType.Mixed)
                    {
                        // Unlike the negative half, the positive half runs the scatter loop only
                        // for scatter charts.
                        if (!settings.ScatterChart)
                        {
                            retVal = DrawPosHorLines();
                        }
                        else
                        {
                            // Scatter series are counted through Scatters, not Lines.
                            for (int i = 0; i < settings.Scatters.Count; i++)
                            {
                                retVal = SPainter.DrawPosHorScatter(i);
                                if (retVal != null)
                                {
                                    seriesGlass = retVal;
                                }
                            }
                        }
                    }

                    // Picks up a positive line result; a null retVal here leaves any earlier hit
                    // in place.
                    if (retVal != null)
                    {
                        seriesGlass = retVal;
                    }
                }
                else
                {
                    // Vertical charts are split by XDataType around the position of the Y axis.
                    if (settings.XDataType == DataType.Negative || settings.XDataType == DataType.Mixed)
                    {
                        if (!settings.ScatterChart)
                        {
                            retVal = DrawNegVertLines();
                        }
                        else
                        {
                            for (int i = 0; i < settings.Scatters.Count; i++)
                            {
                                retVal = SPainter.DrawNegVertScatter(i);
                                if (retVal != null)
                                {
                                    seriesGlass = retVal;
                                }
                            }
                        }
                    }
                    if (retVal != null)
                    {
                        seriesGlass = retVal;
                    }
                    if (settings.XDataType == DataType.Positive || settings.XDataType == DataType.Mixed)
                    {
                        if (!settings.ScatterChart)
                        {
                            retVal = DrawPosVertLines();
                        }
                        else
                        {
                            for (int i = 0; i < settings.Scatters.Count; i++)
                            {
                                retVal = SPainter.DrawPosVertScatter(i);
                                if (retVal != null)
                                {
                                    seriesGlass = retVal;
                                }
                            }
                        }
                    }

                    if (retVal != null)
                    {
                        seriesGlass = retVal;
                    }
                }
            }

            return seriesGlass;
        }

        /// <summary>
        /// Tests the negative half of a horizontal chart. Returns the last Scatter point hit, or
        /// else the last Line whose painter call returned true, or else null.
        /// </summary>
        private ChartElement DrawNegHorLines()
        {
            Line line = new Line();
            Scatter selectedScatterPoint = null;
            Scatter currentSeriesScatterPoint = null;
            int selectedLine = -1;
            // numbers[i] will hold the indexes into Lines[i].Coords that fall in this half, one
            // list per series in Lines order, so index i matches the series index passed to the
            // painter.
            ArrayList numbers = new ArrayList(settings.Lines.Count);
            bool changed = false;
            ArrayList currentNumbers;
            // For each line, collects the indexes of points below the X axis, from where
            // LinePainter starts the negative half: for example an axis at Y 200 with Offset 5
            // accepts points from Y 205 down.
            for (int i = 0; i < settings.Lines.Count; i++)
            {
                line = settings.Lines[i] as Line;
                // The painter receives these indexes together with i, not the points themselves.
                currentNumbers = new ArrayList(line.Coords.Length);
                for (int j = 0; j < line.Coords.Length; j++)
                {
                    if (line.Coords[j].Y >= settings.XAxis_StartCoord.Y + settings.Offset)
                    {
                        currentNumbers.Add(j);
                    }
                }
                numbers.Add(currentNumbers);
            }

            // Stacked charts run two passes over all series: the first covers every Area3D shadow
            // and 3D line, the second covers areas, lines, scatter points and the closing shadow
            // call. Series with no points in this half are still passed, as empty index lists.
            if (settings.Stacked)
            {
                for (int i = 0; i < numbers.Count; i++)
                {
                    if ((settings.LineType & LineTypes.Area3D) > 0)
                    {
                        // The third argument is true in every negative-half shadow call; the
                        // fourth is true for this first-pass call and false for the closing call
                        // in the second pass.
                        changed = painter.DrawHorAreaShadow(numbers[i] as ArrayList, i, true, true);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                    if ((settings.LineType & LineTypes.Line3D) > 0)
                    {
                        if (settings.Curve)
                        {
                            // Curve picks the curved 3D routine over the straight one.
                            changed = painter.DrawHorCurve3DCharts(numbers[i] as ArrayList, i);
                        }
                        else
                        {
                            changed = painter.DrawHorLine3DCharts(numbers[i] as ArrayList, i);
                        }
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                }
                // Second pass over all series: flat area, plain line, scatter point, then the
                // closing Area3D shadow.
                for (int i = 0; i < numbers.Count; i++)
                {
                    // Area3D also draws the flat area, so either flag enables this call.
                    if ((settings.LineType & LineTypes.Area) > 0 || (settings.LineType & LineTypes.Area3D) > 0)
                    {
                        changed = painter.DrawHorArea(numbers[i] as ArrayList, i);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                    if ((settings.LineType & LineTypes.Line) > 0)
                    {
                        changed = painter.DrawHorLine(numbers[i] as ArrayList, i);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }

                    if ((settings.LineType & LineTypes.Scatter) > 0)
                    {
                        // Scatter hits are kept apart from line hits and win over them at the end,
                        // whatever order they came in.
                        currentSeriesScatterPoint = sPainter.DrawNegHorScatter(i);
                        if (currentSeriesScatterPoint != null)
                        {
                            selectedScatterPoint = currentSeriesScatterPoint;
                        }
                    }

                    // Closing Area3D call, with false as the fourth argument, made after the
                    // series' area and line.
                    if ((settings.LineType & LineTypes.Area3D) > 0)
                    {
                        changed = painter.DrawHorAreaShadow(numbers[i] as ArrayList, i, true, false);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                }
            }
            else
            {
                // Unstacked charts handle each series in one pass and skip series with no points
                // in this half; there is no closing shadow call.
                for (int i = 0; i < numbers.Count; i++)
                {
                    if ((numbers[i] as ArrayList).Count > 0)
                    {
                        if ((settings.LineType & LineTypes.Area3D) > 0)
                        {
                            changed = painter.DrawHorAreaShadow(numbers[i] as ArrayList, i, true, true);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Line3D) > 0)
                        {
                            if (settings.Curve)
                            {
                                changed = painter.DrawHorCurve3DCharts(numbers[i] as ArrayList, i);
                            }
                            else
                            {
                                changed = painter.DrawHorLine3DCharts(numbers[i] as ArrayList, i);
                            }
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Area3D) > 0 || (settings.LineType & LineTypes.Area) > 0)
                        {
                            changed = painter.DrawHorArea(numbers[i] as ArrayList, i);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Line) > 0)
                        {
                            changed = painter.DrawHorLine(numbers[i] as ArrayList, i);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Scatter) > 0)
                        {
                            currentSeriesScatterPoint = sPainter.DrawNegHorScatter(i);
                            if (currentSeriesScatterPoint != null)
                            {
                                selectedScatterPoint = currentSeriesScatterPoint;
                            }
                        }
                    }
                }
            }

            // A scatter point takes precedence over any selected line.
            if (selectedScatterPoint != null)
            {
                return selectedScatterPoint;
            }
            // selectedLine is -1 when no painter call returned true.
            if (selectedLine > -1 && selectedLine < settings.Lines.Count)
            {
                return settings.Lines[selectedLine] as Line;
            }
            return null;
        }

        /// <summary>
        /// Counterpart of DrawNegHorLines for the positive half, with the same call order and
        /// precedence. It passes false as the half argument to DrawHorAreaShadow and uses
        /// DrawPosHorScatter for scatter points.
        /// </summary>
        internal ChartElement DrawPosHorLines()
        {
            Line line = new Line();
            int selectedLine = -1;
            ArrayList numbers = new ArrayList(settings.Lines.Count);
            Scatter selectedScatterPoint = null;
            Scatter currentSeriesScatterPoint = null;
            bool changed = false;

            numbers = new ArrayList(settings.Lines.Count);
            ArrayList currentNumbers;

            // Collects, for each series, the indexes of points on or above the X axis line.
            for (int i = 0; i < settings.Lines.Count; i++)
            {
                line = settings.Lines[i] as Line;
                currentNumbers = new ArrayList(line.Coords.Length);
                for (int j = 0; j < line.Coords.Length; j++)
                {
                    // Compares against the axis Y itself, without Offset. With the axis at Y 200
                    // and Offset 5, a point at Y 200 lands here, Y 203 lands in neither half, and
                    // Y 205 lands only in the negative half.
                    if (line.Coords[j].Y <= settings.XAxis_StartCoord.Y)
                    {
                        currentNumbers.Add(j);
                    }
                }

                numbers.Add(currentNumbers);
            }

            // Same two-pass stacked order as the negative half.
            if (settings.Stacked)
            {
                for (int i = 0; i < numbers.Count; i++)
                {
                    if ((settings.LineType & LineTypes.Area3D) > 0)
                    {
                        // The third argument is false in every positive-half shadow call.
                        changed = painter.DrawHorAreaShadow(numbers[i] as ArrayList, i, false, true);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                    if ((settings.LineType & LineTypes.Line3D) > 0)
                    {
                        if (settings.Curve)
                        {
                            changed = painter.DrawHorCurve3DCharts(numbers[i] as ArrayList, i);
                        }
                        else
                        {
                            changed = painter.DrawHorLine3DCharts(numbers[i] as ArrayList, i);
                        }
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                }

                for (int i = 0; i < numbers.Count; i++)
                {
                    if ((settings.LineType & LineTypes.Area) > 0 || (settings.LineType & LineTypes.Area3D) > 0)
                    {
                        changed = painter.DrawHorArea(numbers[i] as ArrayList, i);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                    if ((settings.LineType & LineTypes.Line) > 0)
                    {
                        changed = painter.DrawHorLine(numbers[i] as ArrayList, i);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }

                    if ((settings.LineType & LineTypes.Scatter) > 0)
                    {
                        currentSeriesScatterPoint = sPainter.DrawPosHorScatter(i);
                        if (currentSeriesScatterPoint != null)
                        {
                            selectedScatterPoint = currentSeriesScatterPoint;
                        }
                    }
                    // Closing shadow call of the second pass for the positive half.
                    if ((settings.LineType & LineTypes.Area3D) > 0)
                    {
                        changed = painter.DrawHorAreaShadow(numbers[i] as ArrayList, i, false, false);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                }
            }
            else
            {
                for (int i = 0; i < numbers.Count; i++)
                {
                    // Series with no points on or above the axis are skipped.
                    if ((numbers[i] as ArrayList).Count > 0)
                    {
                        if ((settings.LineType & LineTypes.Area3D) > 0)
                        {
                            changed = painter.DrawHorAreaShadow(numbers[i] as ArrayList, i, false, true);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Line3D) > 0)
                        {
                            if (settings.Curve)
                            {
                                changed = painter.DrawHorCurve3DCharts(numbers[i] as ArrayList, i);
                            }
                            else
                            {
                                changed = painter.DrawHorLine3DCharts(numbers[i] as ArrayList, i);
                            }
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Area3D) > 0 || (settings.LineType & LineTypes.Area) > 0)
                        {
                            changed = painter.DrawHorArea(numbers[i] as ArrayList, i);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Line) > 0)
                        {
                            changed = painter.DrawHorLine(numbers[i] as ArrayList, i);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Scatter) > 0)
                        {
                            currentSeriesScatterPoint = sPainter.DrawPosHorScatter(i);
                            if (currentSeriesScatterPoint != null)
                            {
                                selectedScatterPoint = currentSeriesScatterPoint;
                            }
                        }
                    }
                }
            }

            if (selectedScatterPoint != null)
            {
                return selectedScatterPoint;
            }
            if (selectedLine > -1 && selectedLine < settings.Lines.Count)
            {
                return settings.Lines[selectedLine] as Line;
            }
            return null;
        }

        /// <summary>
        /// Tests the negative half of a vertical chart, left of the Y axis. It uses the same
        /// two-pass stacked order and scatter-over-line precedence as the horizontal methods, but
        /// with the Vert painter routines.
        /// </summary>
        private ChartElement DrawNegVertLines()
        {
            Line line;
            bool changed = false;
            int selectedLine = -1;
            Scatter selectedScatterPoint = null;
            Scatter currentSeriesScatterPoint = null;
            ArrayList numbers = new ArrayList(settings.Lines.Count);
            ArrayList currentNumbers;
            // One index list per series, holding the indexes of points whose X passes the
            // negative-half test.
            for (int i = 0; i < settings.Lines.Count; i++)
            {
                line = settings.Lines[i] as Line;
                currentNumbers = new ArrayList(line.Coords.Length);
                for (int j = 0; j < line.Coords.Length; j++)
                {
                    // Includes points up to Offset to the right of the axis. With the axis at X
                    // 100 and Offset 5, a point at X 103 passes here and also passes the X >= 100
                    // test in DrawPosVertLines, so it is tested in both halves; X 98 is only in
                    // this half.
                    if (line.Coords[j].X <= settings.YAxis_StartCoord.X + settings.Offset)
                    {
                        currentNumbers.Add(j);
                    }
                }
                numbers.Add(currentNumbers);
            }

            // Stacked: the first pass draws shadows and 3D lines for every series, and the second
            // draws areas, lines, scatters and the closing shadows.
            if (settings.Stacked)
            {
                for (int i = 0; i < numbers.Count; i++)
                {
                    if ((settings.LineType & LineTypes.Area3D) > 0)
                    {
                        // The third argument is true in every negative-half shadow call.
                        changed = painter.DrawVertAreaShadow(numbers[i] as ArrayList, i, true, true);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                    if ((settings.LineType & LineTypes.Line3D) > 0)
                    {
                        if (settings.Curve)
                        {
                            changed = painter.DrawVertCurve3DCharts(numbers[i] as ArrayList, i);
                        }
                        else
                        {
                            changed = painter.DrawVertLine3DCharts(numbers[i] as ArrayList, i);
                        }
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                }
                for (int i = 0; i < numbers.Count; i++)
                {
                    if ((settings.LineType & LineTypes.Area) > 0 || (settings.LineType & LineTypes.Area3D) > 0)
                    {
                        changed = painter.DrawVertArea(numbers[i] as ArrayList, i);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                    if ((settings.LineType & LineTypes.Line) > 0)
                    {
                        changed = painter.DrawVertLine(numbers[i] as ArrayList, i);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }

                    // DrawNegVertScatter supplies the scatter point hit for this series, if any.
                    if ((settings.LineType & LineTypes.Scatter) > 0)
                    {
                        currentSeriesScatterPoint = sPainter.DrawNegVertScatter(i);
                        if (currentSeriesScatterPoint != null)
                        {
                            selectedScatterPoint = currentSeriesScatterPoint;
                        }
                    }
                    if ((settings.LineType & LineTypes.Area3D) > 0)
                    {
                        changed = painter.DrawVertAreaShadow(numbers[i] as ArrayList, i, true, false);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                }
            }
            else
            {
                // Unstacked: series with no points in this half are skipped.
                for (int i = 0; i < numbers.Count; i++)
                {
                    if ((numbers[i] as ArrayList).Count > 0)
                    {
                        if ((settings.LineType & LineTypes.Area3D) > 0)
                        {
                            changed = painter.DrawVertAreaShadow(numbers[i] as ArrayList, i, true, true);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Line3D) > 0)
                        {
                            if (settings.Curve)
                            {
                                changed = painter.DrawVertCurve3DCharts(numbers[i] as ArrayList, i);
                            }
                            else
                            {
                                changed = painter.DrawVertLine3DCharts(numbers[i] as ArrayList, i);
                            }
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Area3D) > 0 || (settings.LineType & LineTypes.Area) > 0)
                        {
                            changed = painter.DrawVertArea(numbers[i] as ArrayList, i);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Line) > 0)
                        {
                            changed = painter.DrawVertLine(numbers[i] as ArrayList, i);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Scatter) > 0)
                        {
                            currentSeriesScatterPoint = sPainter.DrawNegVertScatter(i);
                            if (currentSeriesScatterPoint != null)
                            {
                                selectedScatterPoint = currentSeriesScatterPoint;
                            }
                        }
                    }
                }
            }

            if (selectedScatterPoint != null)
            {
                return selectedScatterPoint;
            }
            if (selectedLine > -1 && selectedLine < settings.Lines.Count)
            {
                return settings.Lines[selectedLine] as Line;
            }
            return null;
        }

        /// <summary>
        /// Positive half of a vertical chart, at or right of the Y axis; otherwise the same in
        /// order and precedence as DrawNegVertLines.
        /// </summary>
        private ChartElement DrawPosVertLines()
        {
            Line line;
            int selectedLine = -1;
            bool changed = false;
            Scatter selectedScatterPoint = null;
            Scatter currentSeriesScatterPoint = null;
            ArrayList numbers = new ArrayList(settings.Lines.Count);

            numbers = new ArrayList(settings.Lines.Count);
            ArrayList currentNumbers;
            // Collects, for each series, the indexes of points at or right of the Y axis.
            for (int i = 0; i < settings.Lines.Count; i++)
            {
                line = settings.Lines[i] as Line;
                currentNumbers = new ArrayList(line.Coords.Length);
                for (int j = 0; j < line.Coords.Length; j++)
                {
                    // No Offset here, so a point exactly at the axis X is included.
                    if (line.Coords[j].X >= settings.YAxis_StartCoord.X)
                    {
                        currentNumbers.Add(j);
                    }
                }
                numbers.Add(currentNumbers);
            }

            // Same two-pass stacked order as the other half methods.
            if (settings.Stacked)
            {
                for (int i = 0; i < numbers.Count; i++)
                {
                    if ((settings.LineType & LineTypes.Area3D) > 0)
                    {
                        // The third argument is false in every positive-half shadow call.
                        changed = painter.DrawVertAreaShadow(numbers[i] as ArrayList, i, false, true);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                    if ((settings.LineType & LineTypes.Line3D) > 0)
                    {
                        if (settings.Curve)
                        {
                            changed = painter.DrawVertCurve3DCharts(numbers[i] as ArrayList, i);
                        }
                        else
                        {
                            changed = painter.DrawVertLine3DCharts(numbers[i] as ArrayList, i);
                        }
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                }
                for (int i = 0; i < numbers.Count; i++)
                {
                    if ((settings.LineType & LineTypes.Area) > 0 || (settings.LineType & LineTypes.Area3D) > 0)
                    {
                        changed = painter.DrawVertArea(numbers[i] as ArrayList, i);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                    if ((settings.LineType & LineTypes.Line) > 0)
                    {
                        changed = painter.DrawVertLine(numbers[i] as ArrayList, i);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }

                    if ((settings.LineType & LineTypes.Scatter) > 0)
                    {
                        currentSeriesScatterPoint = sPainter.DrawPosVertScatter(i);
                        if (currentSeriesScatterPoint != null)
                        {
                            selectedScatterPoint = currentSeriesScatterPoint;
                        }
                    }
                    // Closing shadow call of the second pass for the positive half.
                    if ((settings.LineType & LineTypes.Area3D) > 0)
                    {
                        changed = painter.DrawVertAreaShadow(numbers[i] as ArrayList, i, false, false);
                        if (changed)
                        {
                            selectedLine = i;
                        }
                    }
                }
            }
            else
            {
                for (int i = 0; i < numbers.Count; i++)
                {
                    if ((numbers[i] as ArrayList).Count > 0)
                    {
                        if ((settings.LineType & LineTypes.Area3D) > 0)
                        {
                            changed = painter.DrawVertAreaShadow(numbers[i] as ArrayList, i, false, true);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Line3D) > 0)
                        {
                            if (settings.Curve)
                            {
                                changed = painter.DrawVertCurve3DCharts(numbers[i] as ArrayList, i);
                            }
                            else
                            {
                                changed = painter.DrawVertLine3DCharts(numbers[i] as ArrayList, i);
                            }
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Area3D) > 0 || (settings.LineType & LineTypes.Area) > 0)
                        {
                            changed = painter.DrawVertArea(numbers[i] as ArrayList, i);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }
                        if ((settings.LineType & LineTypes.Line) > 0)
                        {
                            changed = painter.DrawVertLine(numbers[i] as ArrayList, i);
                            if (changed)
                            {
                                selectedLine = i;
                            }
                        }

                        if ((settings.LineType & LineTypes.Scatter) > 0)
                        {
                            currentSeriesScatterPoint = sPainter.DrawPosVertScatter(i);
                            if (currentSeriesScatterPoint != null)
                            {
                                selectedScatterPoint = currentSeriesScatterPoint;
                            }
                        }
                    }
                }
            }

            if (selectedScatterPoint != null)
            {
                return selectedScatterPoint;
            }
            if (selectedLine > -1 && selectedLine < settings.Lines.Count)
            {
                return settings.Lines[selectedLine] as Line;
            }
            return null;
        }

        /// <summary>
        /// Returns the last bubble, across all series in order, whose center lies at or right of
        /// the Y axis and for which drawBubble returns true, or null.
        /// </summary>
        internal Bubble hitTestVertPosBubbles()
        {
            ArrayList numbers = new ArrayList(settings.Bubbles.Count);
            // sin(45°) is about 0.7071, the factor by which later series move up as they move
            // right into depth.
            float angle = (float)Math.Sin(Math.PI / 4);
            // Each series step is half of Depth3D plus DistBtwSeries: Depth3D 20 and DistBtwSeries
            // 10 give 15.
            float add = (settings.Depth3D + settings.DistBtwSeries) / 2;
            int seriesNumber = 0;
            Bubble selectedBubble = null;

            // gets bubbles with positive X coordinate
            foreach (ArrayList series in settings.Bubbles)
            {
                ArrayList temp = new ArrayList(series.Count);
                foreach (Bubble bubble in series)
                {
                    // Using >= here and < in hitTestVertNegBubbles puts each bubble in exactly one
                    // half; a center exactly on the axis counts as positive.
                    if (bubble.Center.X >= settings.YAxis_StartCoord.X)
                    {
                        temp.Add(bubble);
                    }
                }
                // An entry is added even when no bubble qualifies, which keeps numbers[i] aligned
                // with Bubbles series i for the depth shift.
                numbers.Add(temp);
            }

            for (int i = 0; i < numbers.Count; i++)
            {
                ArrayList series = (ArrayList)numbers[i];
                // The condition is the same for every series, so either each series uses its own
                // index as its depth step, or all of them stay at step 0, as in stacked or flat
                // charts.
                if (settings.Depth3D > 0 && !settings.Stacked)
                {
                    seriesNumber = i;
                }
                foreach (Bubble bubble in series)
                {
                    // PointF is a struct, so shifting center leaves the stored bubble's Center
                    // unchanged.
                    PointF center = bubble.Center;

                    // With add 15, series 2 moves right by 30 and up by about 21.2 (30 × 0.7071);
                    // series 0 never moves.
                    center.X += seriesNumber * (add);
                    center.Y -= seriesNumber * add * angle;

                    // The shifted center is tested with the bubble's own radius and brush, and a
                    // later true result replaces an earlier one.
                    if (sPainter.drawBubble(center, bubble.Radius, bubble.Brush, null))
                    {
                        selectedBubble = bubble;
                    }
                }
            }

            // Null when no bubble test returned true.
            return selectedBubble;
        }

        /// <summary>
        /// Same as hitTestVertPosBubbles, but for centers strictly left of the Y axis.
        /// </summary>
        internal Bubble hitTestVertNegBubbles()
        {
            ArrayList numbers = new ArrayList(settings.Bubbles.Count);
            float angle = (float)Math.Sin(Math.PI / 4);
            float add = (settings.Depth3D + settings.DistBtwSeries) / 2;
            int seriesNumber = 0;
            Bubble selectedBubble = null;

            // gets bubbles with negative X coordinate
            foreach (ArrayList series in settings.Bubbles)
            {
                ArrayList temp = new ArrayList(series.Count);
                foreach (Bubble bubble in series)
                {
                    // Strict <, so a center on the axis is left to the positive method.
                    if (bubble.Center.X < settings.YAxis_StartCoord.X)
                    {
                        temp.Add(bubble);
                    }
                }
                numbers.Add(temp);
            }

            for (int i = 0; i < numbers.Count; i++)
            {
                ArrayList series = (ArrayList)numbers[i];
                if (settings.Depth3D > 0 && !settings.Stacked)
                {
                    seriesNumber = i;
                }
                foreach (Bubble bubble in series)
                {
                    PointF center = bubble.Center;
                    // Same depth shift as the positive method; outside unstacked 3D it is zero.
                    center.X += seriesNumber * (add);
                    center.Y -= seriesNumber * add * angle;

                    if (sPainter.drawBubble(center, bubble.Radius, bubble.Brush, null))
                    {
                        selectedBubble = bubble;
                    }
                }
            }
            return selectedBubble;
        }

        /// <summary>
        /// Must be set before getHitLine reaches any scatter or bubble test, or any line type with
        /// the Scatter flag.
        /// </summary>
        public ScatterPainter SPainter
        {
            get
            {
                return sPainter;
            }
            set
            {
                sPainter = value;
            }
        }
    }
}
