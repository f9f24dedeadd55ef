/*
 * Places pie chart labels: each slice's angular span gives a leader line from the ellipse edge
 * outward and a label rectangle next to the line's end. The full constructor stores the geometry,
 * builds an EllipseInfo with the rotation offset by 90 and at once runs SetLabelInfo, so Labels is
 * filled only at construction. The default constructor leaves the label list empty.
 */
using System.Drawing;
using System.Collections;

namespace MindFusion.Charting
{
	/// <summary>
	/// Summary description for PieChartInfo.
	/// </summary>
	internal class PieChartInfo
	{
		#region Members
		float[]			_degree;
		float[,]		_labelSize;
		
		PointF			_ellipseCenter;
		float			_radiusA;
		float			_radiusB;
		float			_division;
		float			_rotation;

		float           _lineLength;

		EllipseInfo     _eInfo;
		ArrayList       _lbls;
		#endregion

		#region Constructors
		public PieChartInfo()
		{
			this._degree = new float[1];
			this._degree[0] = 0;

			this._labelSize = new float[1,1];
			this._labelSize[0,0] = 0;

			_ellipseCenter = new PointF(0,0);
			_radiusA = 0;
			_radiusB = 0;
			_division = 0;
			_rotation = 0;

			this._lineLength = 0;

			this._eInfo = new EllipseInfo();
			this._lbls = new ArrayList();
		}

		public PieChartInfo(float[] degree, float[,] labelSize,
							PointF EllipseCenter, float RadiusA, float RadiusB, float Division, float Rotation, float lineLength)
		{
			this._degree = degree;
			this._labelSize = labelSize;

			this._ellipseCenter = EllipseCenter;
			this._radiusA = RadiusA;
			this._radiusB = RadiusB;
			this._division = Division;
			// The 90 added here is part of every angle computed through the EllipseInfo built
			// below.
			this._rotation = Rotation + 90;

			this._lineLength = lineLength;

			this._eInfo = new EllipseInfo(_radiusA, _radiusB, _ellipseCenter, _division, _rotation);
			this._lbls = this.SetLabelInfo(this._degree, this._labelSize, this._lineLength, this._eInfo);
		}
		#endregion

		#region Methods
		/// <summary>
		/// Determine each label's information for a pie chart. ONLY AT THE FIRST TIME!
		/// </summary>
		private ArrayList SetLabelInfo(float[] degree, float[,] labelSize,
										float lineLength, EllipseInfo ei)
		{
			ArrayList lbls = new ArrayList();
			Pointer p = new Pointer();
			float[] tD = new float[degree.Length];
			float total = 0;
			foreach (float item in degree)
			{
				float temp = (float)item;
				total += temp;
			}
			// A sum of 360 means slice sizes, which are rewritten in place into running totals, so
			// the caller's array changes. Any other sum means end angles already, and tD gets
			// differences: {90, 200, 360} gives tD {90, 110, 160}.
			if (total != 360)
			{
				tD[0] = degree[0];
				for (int j = 1; j < degree.Length; j++)
				{
					tD[j] = degree[j] - degree[j-1];
				}
			}
			else
			{
				tD = degree;
				float tempValue = 0.0f;
				for (int k = 0; k < degree.Length; k++)
				{
					tempValue += tD[k];
					degree[k] = tempValue;
				}
			}

			for (int i = 0; i < degree.Length; i++)
			{
				// Midpoint of the slice, for example end 200 minus half of 110 gives 145.
				float angle = degree[i] - tD[i] / 2;
		
				// Row 1 of labelSize holds widths and row 0 holds heights, one column per slice.
				float w = labelSize[1, i];
				float h = labelSize[0, i];
				float aW = 0.0f;
				float aH = 0.0f;


				PointF endP = CommonMethod.CalcPntEnd(angle, ei, lineLength);
				PointF startP = CommonMethod.CalcPntEnd(angle, ei);

				// The previous slice's end angle is this slice's start; the first slice wraps to
				// the last entry.
				int idx = 0;
				if (i == 0)
					idx = degree.Length - 1;
				else idx = i - 1;
				
				float output1 = CommonMethod.RealAngle(degree[idx], ei.Rotation);
				float output2 = CommonMethod.RealAngle(degree[i], ei.Rotation);

				// For a slice crossing the 270 or 90 region, the start point is recomputed at half
				// the projection depth. If that point is outside the ellipse, the line starts
				// there and runs up for the 270 case or down otherwise, and the label is shifted
				// by half its height.
				if ((output1 < 260 && output2 >= 280) || (output1 < 80 && output2 >= 100))
				{
					int temp = 1;
					if (output1 < 260 && output2 >= 280)
						temp = -1;
					PointF pIn = CommonMethod.CalcPntEnd(angle + ei.Rotation, ei.RadiusA, ei.RadiusB, ei.Center, ei.Projection / 2, 0);

					if (!ei.Contain(pIn))
					{
						startP = pIn;
						endP = CommonMethod.CalcPntEnd(angle + ei.Rotation, ei.RadiusA, ei.RadiusB, ei.Center, ei.Projection / 2, temp * lineLength);
					}

					aH = h / 2;
				}

				if (output1 < 180 && output2 > 180)
					aW = w / 2;

				output1 = degree[idx] + ei.Rotation;
				output2 = degree[i] + ei.Rotation;
				// Crossing 180, 0 or 360 after rotation shifts the label sideways by half its
				// width.
				if ((output1 < 360 && output2 > 360) || (output1 < 0 && output2 > 0))
					aW = w / 2;


				ArrayList pnts = new ArrayList();
				pnts.Add(startP);
				pnts.Add(endP);
				p = new Pointer(pnts, angle);
	
				float tLeft = p.endPnt.X;
				float tTop = p.endPnt.Y;

				int tW = -1;
				int tH = -1;
				// Labels left of centre grow leftward and labels at or above centre grow upward;
				// tW and tH turn the shifts away from the ellipse.
				if (p.endPnt.X < ei.Center.X)
				{
					tLeft = p.endPnt.X - w;
					tW = 1;
				}

				if (p.endPnt.Y <= ei.Center.Y)
				{
					tTop = p.endPnt.Y - h;
					tH = 1;
				}

                // The first placement that clears the ellipse wins: both shifts, vertical only,
                // then horizontal only. If none clears, the label's top is set to the line's end.
                if (!ei.IntersectWith(new RectangleF(tLeft + tW * aW, tTop + tH * aH, w, h)))
                {
                    tLeft += tW * aW;
                    tTop += tH * aH;
                }
                else if (!ei.IntersectWith(new RectangleF(tLeft, tTop + tH * aH, w, h)))
                {
                    tLeft += 0;
                    tTop += tH * aH;
                }
                else if (!ei.IntersectWith(new RectangleF(tLeft + tW * aW, tTop, w, h)))
                {
                    tLeft += tW * aW;
                }
                else
                {
                    tLeft += 0;
                    tTop = p.endPnt.Y;
                }
                RectangleF tempRect = new RectangleF(tLeft, tTop, w, h);
				Label tempLbl = new Label(tempRect, p, tD[i], ei);
				lbls.Add(tempLbl);
			}
			return lbls;
		}
		#endregion

		#region Properties
        public ArrayList Labels
        {
            get { return _lbls; }
        }
        public float InitLength
        {
            get { return _lineLength; }
        }
		#endregion
	}

}
