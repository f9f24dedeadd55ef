/*
 * Supports placing labels around a pie or ellipse. Pointer is a leader line kept as a point list,
 * with its angle and the straight-line distance between its first and last points. Label pairs a
 * label rectangle with its leader line and ellipse, derives its side and move direction from the
 * angle, and tests itself against other labels, edges and pie wedges. LblsToCmprr sorts labels
 * into eight 45-degree zone lists, EllipseInfo holds ellipse geometry with a point test, Cursor
 * stores crossing results, and three comparers order points or labels for ArrayList sorting.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Reflection;
namespace MindFusion.Charting
{
	//-------------------------------------------------------------
	internal class LabelProperty
	{
		internal LabelProperty()
		{
		}
	}
	//-------------------------------------------------------------
	internal class Pointer
	{
		/// <summary>
		/// Begin and end points always equal the first and last entries of _linePts when a
		/// constructor builds the line, but the property setters change each field on its own.
		/// </summary>
		private PointF _bgnPnt;
		private PointF _endPnt;
		/// <summary>
		/// The polyline through the line's points; the constructor taking a list keeps that same
		/// list rather than a copy.
		/// </summary>
		private ArrayList _linePts;
		private float _angle;
		/// <summary>
		/// Chord length from begin to end only, not the summed length of the polyline segments.
		/// </summary>
		private float _length;
		public Pointer()
		{
		}

		/// <summary>
		/// Both ends come from CommonMethod.CalcPntEnd on the same angle and ellipse, the end point
		/// also taking the extra length argument.
		/// </summary>
		public Pointer(float a, EllipseInfo ei, float lngth)
		{
			_bgnPnt =CommonMethod.CalcPntEnd(a, ei);
			_endPnt = CommonMethod.CalcPntEnd(a, ei, lngth);
			_linePts = new ArrayList();
			_linePts.Add(_bgnPnt);
			_linePts.Add(_endPnt);
			_angle = a;
			// Euclidean distance between the two ends, for example (0,0) to (3,4) gives 5.
			_length = (float)Math.Sqrt((_bgnPnt.X - _endPnt.X) * (_bgnPnt.X - _endPnt.X) + (_bgnPnt.Y - _endPnt.Y) * (_bgnPnt.Y - _endPnt.Y));

		}
		//----------------------------
		public Pointer(PointF b, PointF e)
		{
			_bgnPnt = b;
			_endPnt = e;
			_linePts = new ArrayList();
			_linePts.Add(b);
			_linePts.Add(e);
			// A line built from two bare points carries no angle, so it is stored as 0.
			_angle =0F;
			_length = (float)Math.Sqrt((_bgnPnt.X - _endPnt.X) * (_bgnPnt.X - _endPnt.X) + (_bgnPnt.Y - _endPnt.Y) * (_bgnPnt.Y - _endPnt.Y));
		}
		//–––-----------------------—––-----------––––--------------
		public Pointer(ArrayList pts, float a)
		{
			// The list must hold at least one PointF; with a single point begin and end coincide
			// and the length is 0.
			_bgnPnt = (PointF)pts[0];
			_endPnt = (PointF)(pts[pts.Count - 1]);
			// Later changes made by the caller to pts show up in this Pointer's points, but not in
			// its cached ends or length.
			_linePts = pts;
			_angle = a;
			_length = (float)Math.Sqrt((_bgnPnt.X - _endPnt.X) * (_bgnPnt.X - _endPnt.X) + (_bgnPnt.Y - _endPnt.Y) * (_bgnPnt.Y - _endPnt.Y));

		}

		/// <summary>
		/// The begin point is given directly and only the end is computed from the angle and
		/// ellipse.
		/// </summary>
		public Pointer(PointF b, float a, EllipseInfo ei)
		{
			_bgnPnt = b;
			_angle = a;
			_endPnt = CommonMethod.CalcPntEnd(a, ei);
			ArrayList pts = new ArrayList();
			pts.Add(_bgnPnt);
			pts.Add(_endPnt);
			_linePts = pts;
			_length = (float)Math.Sqrt((_bgnPnt.X - _endPnt.X) * (_bgnPnt.X - _endPnt.X) + (_bgnPnt.Y - _endPnt.Y) * (_bgnPnt.Y - _endPnt.Y));

		}

		/// <summary>
		/// Same as the previous constructor, with the length argument passed on to CalcPntEnd for
		/// the end point.
		/// </summary>
		public Pointer(PointF b, float a, EllipseInfo ei, float l)
		{
			_bgnPnt = b;
			_angle = a;
			_endPnt = CommonMethod.CalcPntEnd(a, ei,l);
			ArrayList pts = new ArrayList();
			pts.Add(_bgnPnt);
			pts.Add(_endPnt);
			_linePts = pts;
			_length = (float)Math.Sqrt((_bgnPnt.X - _endPnt.X) * (_bgnPnt.X - _endPnt.X) + (_bgnPnt.Y - _endPnt.Y) * (_bgnPnt.Y - _endPnt.Y));

		}
		//---------------------------------
		public float length
		{
			// Returns the value cached by a constructor or the setter; moving the points does not
			// recompute it.
			get
			{
				return _length;
			}
			set
			{
				_length = value;
			}
		}

		public ArrayList SetPoints
		{
			set
			{
				// Replaces the point list only; beginPnt, endPnt and length keep their old values.
				_linePts = value;
			}
		}
		public ArrayList GetPoints 
		{
			get 
			{
				return _linePts;
			}
		}
		public float angle 
		{
			get 
			{
				return _angle;
			}
			set 
			{
				_angle = value;
			}
		}
		public PointF beginPnt
		{
			get
			{
				return _bgnPnt;
			}
			set
			{
				_bgnPnt = value;
			}
		}
		public PointF endPnt
		{
			get
			{
				return _endPnt;
			}
			set
			{
				_endPnt = value;
			}
		}
	}
	//------------------label in Labels collection
	internal class Label
	{
		/// <summary>
		/// Rectangle area, width times height, taken once in the constructor and not refreshed when
		/// Bounds changes.
		/// </summary>
		private float _surface;
		private RectangleF _rctngl;
		/// <summary>
		/// The label's own leader line, plus optional lines marking the start and end edges of its
		/// segment.
		/// </summary>
		private Pointer _line;
		private Pointer _lineB;
		private Pointer _lineE;
		private float _angleSgmnt;
		/// <summary>
		/// Holds the labels this one crosses, as filled in by callers.
		/// </summary>
		private Cursor _c;
		private LblPos _xlp;
		private LblPos _ylp;
		private MoveDrctn _md;
		private EllipseInfo _ei;
		/// <summary>
		/// Marks a label whose pie piece is drawn out; IntersectWithLable then tests against that
		/// piece instead of just the rectangle.
		/// </summary>
		private bool pieMark;


		/// <summary>
		/// eInfo is still null when DefineLblPos runs here, so the position is derived with
		/// rotation 0.
		/// </summary>
		public Label(RectangleF rf, Pointer l)
		{
			_surface = rf.Height * rf.Width;
			_rctngl = rf;
			_line = l;
			_angleSgmnt = 0F;
			DefineLblPos(l);
			_c = new Cursor();
			pieMark = false;
		}
		public Label(RectangleF rf, Pointer l, float aSgmnt)
		{
			_surface = rf.Height * rf.Width;
			_rctngl = rf;
			_line = l;
			_angleSgmnt = aSgmnt;
			DefineLblPos(l);
			_c = new Cursor();
			pieMark = false;
		}
		/// <summary>
		/// _ei is assigned before DefineLblPos so that the ellipse rotation is included in the
		/// computed angle; swapping these steps would use rotation 0.
		/// </summary>
		public Label(RectangleF rf, Pointer l, float aSgmnt, EllipseInfo ei)
		{
			_ei = ei;
			_surface = rf.Height * rf.Width;
			_rctngl = rf;
			_line = l;
			_angleSgmnt = aSgmnt;
			DefineLblPos(l);
			_c = new Cursor();
			pieMark = false;
		}
		//----------------------------------
		private void DefineLblPos(Pointer l)
		{
			// Labels with no ellipse are treated as unrotated.
			float rotation = _ei != null ? _ei.Rotation : 0F;
			float angl = CommonMethod.RealAngle(l.angle, rotation);
			// Angles up to 180 put the label on the right, the rest on the left; for example 100
			// degrees gives Right.
			if (angl <= 180)
			{
				_xlp = LblPos.Right;
			}
			else
			{
				_xlp = LblPos.Left;
			}
			// Angles below 90 or above 270 sit above; 100 degrees gives Down.
			if (angl < 90 || angl > 270)
			{
				_ylp = LblPos.Up;
			}
			else
			{
				_ylp = LblPos.Down;
			}
			// Near 90 or 270 degrees labels are moved along X, elsewhere along Y; 100 degrees
			// falls in 45 to 145 and gives X, while 30 degrees gives Y.
			if ((45 <= angl && angl <= 145) || (215 <= angl && angl <= 315))
			{
				_md = MoveDrctn.X;
			}
			else
			{
				_md = MoveDrctn.Y;

				
			}
		}
		//-------------------------
		public bool IntersectWithLable(Label l)
		{
			// An ordinary label is compared by rectangle overlap; a pulled-out one is checked
			// against the wedge shape built in LblCrssdMvdPie.
			bool _bool = false;
			if (!l.PieceOut)
			{
				_bool = this.Bounds.IntersectsWith(l.Bounds);
			}
			else
			{
				PieView CV = new PieView();
				_bool = LblCrssdMvdPie(l);
			}


			return _bool;
		}

		//--------------------------------------------

		public bool LblCrssdMvdPie(Label mvdLbl, ArrayList crssdPts)
		{
			// Wedge edge points at this label's angle minus and plus half its segment angle,
			// computed with this label's ellipse; eInfo must be set.
			PointF bp = CommonMethod.CalcPntEnd(Link.angle - SegmentAngle / 2, eInfo);
			PointF ep = CommonMethod.CalcPntEnd(Link.angle + SegmentAngle / 2, eInfo, 1);

			// The four lines enclose the moved label's area: center to first edge point, over to
			// the moved label's link end, back to the second edge point, and center to that point.
			Pointer l1 = new Pointer(eInfo.Center, bp);
			Pointer l4;
			Pointer l2 = new Pointer(bp, mvdLbl.Link.endPnt);
			Pointer l3 = new Pointer(mvdLbl.Link.endPnt, ep);
			l4 = new Pointer(eInfo.Center, ep);

			// Cheap check first; || stops at the first crossing so nothing is collected yet.
			if (LabelCrssdline(l1) || LabelCrssdline(l2) || LabelCrssdline(l4) || LabelCrssdline(l3) ||
				this.Bounds.IntersectsWith(mvdLbl.Bounds))
			{
				// Run again without short-circuit so that crossing points from all four lines get
				// appended to crssdPts.
				LabelCrssdline(l1, crssdPts);
				LabelCrssdline(l2, crssdPts);
				LabelCrssdline(l4, crssdPts);
				LabelCrssdline(l3, crssdPts);
				return true;
			}
			else
			{
				return false;
			}
		}

		public bool LblCrssdMvdPie(Label mvdLbl)
		{
			PointF bp = CommonMethod.CalcPntEnd(Link.angle - SegmentAngle / 2, eInfo);
			PointF ep = CommonMethod.CalcPntEnd(Link.angle + SegmentAngle / 2, eInfo, 1);

			Pointer l1 = new Pointer(eInfo.Center, bp);
			Pointer l4;
			Pointer l2 = new Pointer(bp, mvdLbl.Link.endPnt);
			Pointer l3 = new Pointer(mvdLbl.Link.endPnt, ep);
			l4 = new Pointer(eInfo.Center, ep);




			if (LabelCrssdline(l1) || LabelCrssdline(l2) || LabelCrssdline(l4) || LabelCrssdline(l3) ||
				this.Bounds.IntersectsWith(mvdLbl.Bounds))
			{

				return true;
			}
			else
			{
				return false;
			}
		}
		//----------------------------------------------
		public bool LabelCrssdline(Pointer l, ArrayList crossingPoint_ls)
		{
			// Corners of the bounds: ptfL bottom-left, ptfR top-left, ptfT top-right, ptfD
			// bottom-right, giving left, top, right and bottom edges in turn.
			RectangleF rectroot = this.Bounds;
			PointF ptfL = new PointF(rectroot.X, rectroot.Bottom);
			PointF ptfR = new PointF(rectroot.X, rectroot.Y);
			PointF ptfT = new PointF(rectroot.Right, rectroot.Y);
			PointF ptfD = new PointF(rectroot.Right, rectroot.Bottom);
			ArrayList pArr_L = new ArrayList();
			pArr_L.Add(ptfL); pArr_L.Add(ptfR);
			ArrayList pArr_R = new ArrayList();
			pArr_R.Add(ptfR); pArr_R.Add(ptfT);
			ArrayList pArr_T = new ArrayList();
			pArr_T.Add(ptfT); pArr_T.Add(ptfD);
			ArrayList pArr_D = new ArrayList();
			pArr_D.Add(ptfD); pArr_D.Add(ptfL);


			// Each rectangle edge becomes a two-point Pointer so CommonMethod.LinesCrossing can
			// test it against l.
			Pointer ll = new Pointer(pArr_L, 0F);
			Pointer lr = new Pointer(pArr_R, 90F);
			Pointer lt = new Pointer(pArr_T, 0F);
			Pointer ld = new Pointer(pArr_D, 90F);
			if (CommonMethod.LinesCrossing(ll, l) || CommonMethod.LinesCrossing(lr, l) || CommonMethod.LinesCrossing(lt, l) || CommonMethod.LinesCrossing(ld, l))
			{
				// One buffer point is reused; each edge that crosses l appends its crossing point,
				// so up to four points may be added per call.
				PointF pf_c = new PointF(0, 0);
				if (CommonMethod.LinesCrossing(ll, l, ref pf_c))
				{
					crossingPoint_ls.Add(pf_c);
				}
				if (CommonMethod.LinesCrossing(lr, l, ref pf_c))
				{
					crossingPoint_ls.Add(pf_c);
				}
				if (CommonMethod.LinesCrossing(lt, l, ref pf_c))
				{
					crossingPoint_ls.Add(pf_c);
				}
				if (CommonMethod.LinesCrossing(ld, l, ref pf_c))
				{
					crossingPoint_ls.Add(pf_c);
				} return true;
			}
			else
			{
				return false;
			}
		}
		/// <summary>
		/// Same edge test as the overload above but without gathering crossing points.
		/// </summary>
		public bool LabelCrssdline(Pointer l)
		{
			RectangleF rectroot = this.Bounds;
			PointF ptfL = new PointF(rectroot.X, rectroot.Bottom);
			PointF ptfR = new PointF(rectroot.X, rectroot.Y);
			PointF ptfT = new PointF(rectroot.Right, rectroot.Y);
			PointF ptfD = new PointF(rectroot.Right, rectroot.Bottom);
			ArrayList pArr_L = new ArrayList();
			pArr_L.Add(ptfL); pArr_L.Add(ptfR);
			ArrayList pArr_R = new ArrayList();
			pArr_R.Add(ptfR); pArr_R.Add(ptfT);
			ArrayList pArr_T = new ArrayList();
			pArr_T.Add(ptfT); pArr_T.Add(ptfD);
			ArrayList pArr_D = new ArrayList();
			pArr_D.Add(ptfD); pArr_D.Add(ptfL);


			Pointer ll = new Pointer(pArr_L, 0F);
			Pointer lr = new Pointer(pArr_R, 90F);
			Pointer lt = new Pointer(pArr_T, 0F);
			Pointer ld = new Pointer(pArr_D, 90F);
			if (CommonMethod.LinesCrossing(ll, l) || CommonMethod.LinesCrossing(lr, l) || CommonMethod.LinesCrossing(lt, l) || CommonMethod.LinesCrossing(ld, l))
			{

				return true;
			}
			else
			{
				return false;
			}

		}
		//----------------------------------
		#region Proportys
		public Pointer BeginSegmentLine
		{
			get
			{
				return _lineB;
			}
			set
			{
				_lineB = value;
			}
		}
		public Pointer EndSegmentLine
		{
			get
			{
				return _lineE;
			}
			set
			{
				_lineE = value;
			}
		}
		public float SegmentAngle
		{
			get
			{
				return _angleSgmnt;
			}
			set
			{
				_angleSgmnt = value;
			}
		}
		public EllipseInfo eInfo
		{
			get
			{
				return _ei;
			}
			set
			{
				_ei = value;
			}
		}
		public MoveDrctn Md
		{
			get
			{
				return _md;
			}
			set
			{
				_md = value;
			}
		}
		public LblPos xLp
		{
			get
			{
				return _xlp;
			}
			set
			{
				_xlp = value;
			}
		}
		public LblPos yLp
		{
			get
			{
				return _ylp;
			}
			set
			{
				_ylp = value;
			}
		}
		public float Surface
		{
			get
			{
				return _surface;
			}
			// Setting Surface does not change Bounds, and setting Bounds does not change Surface.
			set
			{
				_surface = value;
			}
		}
		public RectangleF Bounds
		{
			get
			{
				return _rctngl;
			}
			set
			{
				_rctngl = value;
			}
		}
		public Cursor CrossInfo
		{
			get
			{
				return _c;
			}
			set
			{
				_c = value;
			}
		}
		public Pointer Link
		{
			get
			{
				return _line;
			}
			set
			{
				_line = value;
			}
		}
		public bool PieceOut
		{
			get
			{
				return pieMark;
			}
			set
			{
				pieMark = value;
			}
		}
		#endregion
	}
	//----------------------------

	internal class LblsToCmprr
	{
		/// <summary>
		/// One list per 45-degree zone, each named by its upper bound; zone 360 also takes any
		/// angle no other range matches.
		/// </summary>
		private ArrayList Lbl_45_ls;
		private ArrayList Lbl_90_ls;
		private ArrayList Lbl_135_ls;
		private ArrayList Lbl_180_ls;
		private ArrayList Lbl_225_ls;
		private ArrayList Lbl_270_ls;
		private ArrayList Lbl_315_ls;
		private ArrayList Lbl_360_ls;
		public LblsToCmprr()
		{
			Lbl_45_ls = new ArrayList();
			Lbl_90_ls = new ArrayList();
			Lbl_135_ls = new ArrayList();
			Lbl_180_ls = new ArrayList();
			Lbl_225_ls = new ArrayList();
			Lbl_270_ls = new ArrayList();
			Lbl_315_ls = new ArrayList();
			Lbl_360_ls = new ArrayList();
		}
		//--------------------
		public InfoCrossed GetInfoCrossed(int zone)
		{
			// Odd zones (45, 135, 225, 315) give NextOnly and the others PrevOnly, so neighbouring
			// zones alternate; unknown zone numbers give PrevOnly.
			InfoCrossed _ic = new InfoCrossed();
			switch (zone)
			{
				case 45: _ic = InfoCrossed.NextOnly; break;
				case 90: _ic = InfoCrossed.PrevOnly; break;
				case 135: _ic = InfoCrossed.NextOnly; break;
				case 180: _ic = InfoCrossed.PrevOnly; break;
				case 225: _ic = InfoCrossed.NextOnly; break;
				case 270: _ic = InfoCrossed.PrevOnly; break;
				case 315: _ic = InfoCrossed.NextOnly; break;
				default:
					_ic = InfoCrossed.PrevOnly; break;
			}
			
			return _ic;
		}
		public InfoCrossed GetInfoCrossed(Label l)
		{
			// Uses the label's rotated angle, so Link and eInfo must both be non-null.
			float angle = CommonMethod.RealAngle(l.Link.angle, l.eInfo.Rotation);
			InfoCrossed _ic = new InfoCrossed();
			int zone = Zone(angle);
			switch (zone)
			{
				case 45: _ic = InfoCrossed.NextOnly; break;
				case 90: _ic = InfoCrossed.PrevOnly; break;
				case 135: _ic = InfoCrossed.NextOnly; break;
				case 180: _ic = InfoCrossed.PrevOnly; break;
				case 225: _ic = InfoCrossed.NextOnly; break;
				case 270: _ic = InfoCrossed.PrevOnly; break;
				case 315: _ic = InfoCrossed.NextOnly; break;
				default:
					_ic = InfoCrossed.PrevOnly; break;
			}

			return _ic;
		}
		//----------------
		public void FillArrays(ArrayList Label_ls)
		{
			float angle;
			int zone;
			// Appends without clearing, so calling this twice with the same labels lists each
			// label twice.
			foreach (Label l in Label_ls)
			{
				angle = CommonMethod.RealAngle(l.Link.angle, l.eInfo.Rotation);
				zone = Zone(angle);
				AddObject(zone, l);
			}
		}
		int Zone(float angle)
		{
			int angl;
			// Maps an angle to the upper bound of its 45-degree band; for example 100 falls in 90
			// to 135 and returns 135.
			if (0 <= angle && angle < 45)
			{
				angl = 45;
				return angl;
			}
			if (45 <= angle && angle < 90)
			{
				angl = 90;
				return angl;
			}
			if (90 <= angle && angle < 135)
			{
				angl = 135;
				return angl;
			}
			if (135 <= angle && angle < 180)
			{
				angl = 180;
				return angl;
			}
			if (180 <= angle && angle < 225)
			{
				angl = 225;
				return angl;
			}
			if (225 <= angle && angle < 270)
			{
				angl = 270;
				return angl;
			}
			if (270 <= angle && angle < 316)
			{
				angl = 315;
				return angl;
			}
			else
			{
				// Negative angles and those at or beyond the last band all end up in zone 360.
				angl = 360;
				return angl;
			}
		}
		/// <summary>
		/// The new list made on the first line is discarded; the returned list is the zone list
		/// just appended to.
		/// </summary>
		private ArrayList AddObject(int zone, Label l)
		{
			ArrayList _ls = new ArrayList();
			switch (zone)
			{
				case 45: Lbl_45_ls.Add(l); break;
				case 90: Lbl_90_ls.Add(l); break;
				case 135: Lbl_135_ls.Add(l); break;
				case 180: Lbl_180_ls.Add(l); break;
				case 225: Lbl_225_ls.Add(l); break;
				case 270: Lbl_270_ls.Add(l); break;
				case 315: Lbl_315_ls.Add(l); break;
				default:
					Lbl_360_ls.Add(l); break;
			}
			_ls = GetList(zone);
			return _ls;
		}
		public  ArrayList GetList(int zone)
		{
			// Returns the live zone list, so changes made by the caller alter this object's
			// contents.
			ArrayList _ls = new ArrayList();
			switch (zone)
			{
				case 45: _ls = Lbl_45_ls; break;
				case 90: _ls = Lbl_90_ls; break;
				case 135: _ls = Lbl_135_ls; break;
				case 180: _ls = Lbl_180_ls; break;
				case 225: _ls = Lbl_225_ls; break;
				case 270: _ls = Lbl_270_ls; break;
				case 315: _ls = Lbl_315_ls; break;
				default:
					_ls = Lbl_360_ls; break;
			}
			return _ls;
		}
		public ArrayList GetList(Label l)
		{
			// Same zone lookup as FillArrays, letting a caller find the list a label was filed in.
			float angle = CommonMethod.RealAngle(l.Link.angle, l.eInfo.Rotation);
			int zone = Zone(angle);
			ArrayList _ls = new ArrayList();
			switch (zone)
			{
				case 45: _ls = Lbl_45_ls; break;
				case 90: _ls = Lbl_90_ls; break;
				case 135: _ls = Lbl_135_ls; break;
				case 180: _ls = Lbl_180_ls; break;
				case 225: _ls = Lbl_225_ls; break;
				case 270: _ls = Lbl_270_ls; break;
				case 315: _ls = Lbl_315_ls; break;
				default:
					_ls = Lbl_360_ls; break;
			}
			return _ls;
		}
	}
	//--------------------------------------------	
	internal class EllipseInfo
	{
		/// <summary>
		/// Radii along X and Y, projection, rotation and center; Contain and IntersectWith use only
		/// the radii and center.
		/// </summary>
		private float _a;
		private float _b;
		private float _p;
		private float _r;
		private PointF _c;

		public EllipseInfo()
		{
		}
		/// <summary>
		/// Rotation starts at 0 here; the three-argument constructor also leaves projection at 0.
		/// </summary>
		public EllipseInfo(float a, float b, PointF pf, float p)
		{
			_p = p;
			_a = a;
			_b = b;
			_r = 0;
			_c = pf;
		}
		public EllipseInfo(float a, float b, PointF pf, float p, float r)
		{
			_p = p;
			_a = a;
			_b = b;
			_r = r;
			_c = pf;
		}
		public EllipseInfo(float a, float b, PointF pf)
		{
			_p = 0;
			_a = a;
			_b = b;
			_r = 0;
			_c = pf;
		}
		//------------------------------
		public PointF Center
		{
			get
			{
				return _c;
			}
			set
			{
				_c = value;
			}
		}
		public float Rotation
		{
			get
			{
				return _r;
			}
			set
			{
				_r = value;
			}
		}
		public float Projection
		{
			get
			{
				return _p;
			}
			set
			{
				_p = value;
			}
		}
		public float RadiusA
		{
			get
			{
				return _a;
			}
			set
			{
				_a = value;
			}

		}
		public float RadiusB
		{
			get
			{
				return _b;
			}
			set
			{
				_b = value;
			}
		}
		public bool Contain(PointF pf)
		{
			// Strict point-in-ellipse test for an axis-aligned ellipse; with center (0,0), RadiusA
			// 2 and RadiusB 1, the point (1,0.5) gives 0.25 + 0.25 = 0.5, so true. Points on the
			// outline return false.
			if ((pf.X - this.Center.X) * (pf.X - this.Center.X) / (this.RadiusA * this.RadiusA) + (pf.Y - this.Center.Y) * (pf.Y - this.Center.Y) / (this.RadiusB * this.RadiusB) < 1)
			{
				return true;
			}
			else
			{
				return false;
			}
		}
		public bool IntersectWith(RectangleF rf)
		{
			// Only the four corners are tested, so a rectangle that spans the ellipse with every
			// corner outside it returns false.
			if (
				(
				this.Contain(new PointF(rf.X, rf.Y)) ||
				this.Contain(new PointF(rf.X + rf.Width, rf.Y)) ||
				this.Contain(new PointF(rf.X, rf.Y + rf.Height)) ||
				this.Contain(new PointF(rf.X + rf.Width, rf.Y + rf.Height))
				)
				)
			{
				return true;
			}
			else
			{
				return false;
			}

		}
	}
	//--------------------------------------
	internal class Cursor
	{
		/// <summary>
		/// Lists of previously and subsequently crossed labels, both starting empty so callers can
		/// add to them directly.
		/// </summary>
		private ArrayList _prvs;
		private ArrayList _next;
		/// <summary>
		/// Left at the enum's default until a caller sets it.
		/// </summary>
		private InfoCrossed _ic;
		public Cursor()
		{
			_prvs = new ArrayList();
			_next = new ArrayList();
		}
		public ArrayList CrossedPrvs
		{
			get
			{
				return _prvs;
			}
			set
			{
				_prvs = value;
			}
		}
		public ArrayList CrossedNext
		{
			get
			{
				return _next;
			}
			set
			{
				_next = value;
			}
		}
		public InfoCrossed CrossedLabels
		{
			get
			{
				return _ic;
			}
			set
			{
				_ic = value;
			}
		}

	}
	//_______________________________________

	//------------------------------------
	internal class ptsCmprr : IComparer
	{
		// See the IComparer interface for an example implementation of the comparer.
		public enum SortOrder
		{
			AscendingX = 0,
			DescendingX = 1,
			AscendingY = 2,
			DescendingY = 3
		}

		// The sort order to use for comparisons.
		private SortOrder _sortOrder = SortOrder.AscendingX;

		public ptsCmprr()
		{
			_sortOrder = SortOrder.AscendingX;
		}

		public ptsCmprr(SortOrder sortOrder)
		{
			_sortOrder = sortOrder;
		}

		/// <summary>
		/// Reference equality on boxed values: two separately boxed equal points are not equal here
		/// and fall through to the coordinate comparison, which returns 0.
		/// </summary>
		public int Compare(object x, object y)
		{
			// Handle cases when x or y are null
			if (x == y) return 0;
			if (x == null) return -1;
			if (y == null) return 1;

			// Convert the objects back to points
			PointF point1 = (PointF)x;
			// Both arguments must be boxed PointF; any other type throws on the cast.
			PointF point2 = (PointF)y;

			// Compare horizontally
			if (_sortOrder == SortOrder.AscendingX)
			{
				return Comparer.Default.Compare(point1.X, point2.X);
			}
			// Compare vertically
			if (_sortOrder == SortOrder.AscendingY)
			{
				return Comparer.Default.Compare(point1.Y, point2.Y);
			}
			// Compare horizontally
			if (_sortOrder == SortOrder.DescendingX)
			{
				return Comparer.Default.Compare(point2.X, point1.X);
			}
			// Compare vertically
			else //_sortOrder == SortOrder.DescendingY
			{
				// Any order not matched above is handled as DescendingY.
				return Comparer.Default.Compare(point2.Y, point1.Y);
			}
		}
	}
	//-------------

	internal class LblLinkCmprr : IComparer
	{
		// See the IComparer interface for an example implementation of the comparer.
		public enum SortOrder
		{
			Ascending = 0,
			Descending = 1
		}

		// The sort order to use for comparisons.
		private SortOrder _sortOrder = SortOrder.Ascending;

		public LblLinkCmprr()
		{
			_sortOrder = SortOrder.Ascending;
		}

		public LblLinkCmprr(SortOrder sortOrder)
		{
			_sortOrder = sortOrder;
		}

		public int Compare(object x, object y)
		{
			// Handle cases when x or y are null
			if (x == y) return 0;
			if (x == null) return -1;
			if (y == null) return 1;

			// Convert the objects back to labels
			Label Lbl0 = (Label)x;
			Label Lbl1 = (Label)y;
			// Orders labels by the chord length of their leader lines; both labels need a non-null
			// Link.
			float a = Lbl0.Link.length;
			float b = Lbl1.Link.length;


			// Descending compares a against b, so shorter links sort first; Ascending puts longer
			// links first.
			if (_sortOrder == SortOrder.Descending)
			{
				return Comparer.Default.Compare(a, b);
			}
			else //_sortOrder == SortOrder.Ascending
			{
				return Comparer.Default.Compare(b, a);
			}
		}
	}
	//--------------------
	internal class LableComparer : IComparer
	{
		// See the IComparer interface for an example implementation of the comparer.
		public enum SortOrder
		{
			Ascending = 0,
			Descending = 1,
			Asc = 2,
			Dsc = 3
		}

		// The sort order to use for comparisons.
		private SortOrder _sortOrder = SortOrder.Ascending;

		public LableComparer()
		{
			_sortOrder = SortOrder.Ascending;
		}

		public LableComparer(SortOrder sortOrder)
		{
			_sortOrder = sortOrder;
		}

		public int Compare(object x, object y)
		{
			// Handle cases when x or y are null
			if (x == y) return 0;
			if (x == null) return -1;
			if (y == null) return 1;

			// Convert the objects back to labels
			Label Lbl0 = (Label)x;
			Label Lbl1 = (Label)y;
			float a = Lbl0.Link.angle;
			float b = Lbl1.Link.angle;
			// These rotated angles are computed before the order is checked, so eInfo must be
			// non-null for every sort order, not just Asc and Dsc.
			float a0 = CommonMethod.RealAngle(Lbl0.Link.angle + Lbl0.eInfo.Rotation);
			float b0 = CommonMethod.RealAngle(Lbl1.Link.angle + Lbl1.eInfo.Rotation);

			// Ascending and Descending compare raw link angles; Asc and Dsc compare the angles
			// after adding the ellipse rotation and passing them through CommonMethod.RealAngle.
			if (_sortOrder == SortOrder.Ascending)
			{
				return Comparer.Default.Compare(a, b);
			}
			else if (_sortOrder == SortOrder.Descending)
			{
				return Comparer.Default.Compare(b, a);
			}
			else if (_sortOrder == SortOrder.Asc)
			{
				return Comparer.Default.Compare(a0, b0);
			}
			else //_sortOrder == SortOrder.Dsc
			{
				return Comparer.Default.Compare(b0, a0);
			}
		}
	}
}
