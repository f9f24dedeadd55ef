/*
 * Moves pie-chart labels so their rectangles stop overlapping, and reroutes the link line from
 * each slice to its label. The work is done in place on Label objects, each holding a bounding
 * rectangle (Bounds), a link (Pointer), its slice's ellipse and crossing bookkeeping (CrossInfo).
 * Arrange is the entry point. It first pushes crossing labels apart (MoveLbl, which alternates
 * border fixes between 45-degree sectors with vertical and horizontal pushes), then twice pulls
 * long-linked labels back toward the pie sector by sector, reattaching every link after each pass.
 * Overlap amounts come from IntersectSctn, which gives labels marked PieceOut by SetMovdLblProps
 * their own crossing test. Each pass reads the Bounds and Link values the previous pass left, so
 * the call order in Arrange matters.
 */
using System;
using System.Drawing;
using System.Collections;

namespace MindFusion.Charting
{
    //Współrzędne x, y, w Lbls są wzlg. panelu.
	class PieView
	{
        /// <summary>
        /// Applies the same displacement to every label in the list, for labels whose slice has
        /// been shifted away from the pie centre.
        /// </summary>
        public static void SetMovdLblProps(ArrayList Lbls, float dsplX, float dsplY)
        {
            foreach (Label l in Lbls)
            {
                SetMovdLblProps(l, dsplX, dsplY);
            }
        }

        private static void SetMovdLblProps(Label l, float dsplX, float dsplY)
        {
            // Marks the label so the later moving passes leave it in place, and so IntersectSctn
            // measures overlaps with it through IntrsctWithMvdLbl.
            l.PieceOut = true;
            
            float x = l.eInfo.Center.X + dsplX;
            float y = l.eInfo.Center.Y + dsplY;
            PointF cntr = new PointF(x, y);
            // Builds a copy of the slice ellipse with the same radii, projection and rotation;
            // only the centre moves.
            EllipseInfo eI = new EllipseInfo(l.eInfo.RadiusA, l.eInfo.RadiusB, cntr,
                                             l.eInfo.Projection, l.eInfo.Rotation);
            // Rebuilds the link on the shifted ellipse with the old angle and length, so the line
            // follows the slice instead of staying at the old centre.
            Pointer pntr = new Pointer(l.Link.angle, eI, l.Link.length);
            l.Link = pntr;

            // Shifts the label rectangle by the same amount; for example, Bounds at (40,20) with a
            // displacement of (5,-3) becomes (45,17), with size unchanged.
            float lblX = l.Bounds.X + dsplX;
            float lblY = l.Bounds.Y + dsplY;
            l.Bounds = new RectangleF(lblX, lblY, l.Bounds.Width, l.Bounds.Height);
            
        }

        /// <summary>
        /// Runs the full layout and returns, for each label, its final top-left corner and its link
        /// points. Lbls is sorted in place along the way, so both outputs follow Lbls' final order,
        /// not the order the caller passed in.
        /// </summary>
        public static void Arrange(ArrayList Lbls, float displ, float Rotation, float lngth, float linkDispl, out ArrayList LblPostn, out ArrayList LblLinkPts)
        {
            LblPostn = new ArrayList();
            LblLinkPts = new ArrayList();

            // These starting values are only placeholders; InitStepMvmnt overwrites both.
            float stepH = 10000; float stepW = 10000;
            
            // First resolves crossings by moving labels. ResetLinks must follow, because the later
            // passes read Link.endPnt and Link.length from the reattached links.
            ArrangeCrossed(Lbls, displ, Rotation);
            ResetLinks(Lbls);
            // InitStepMvmnt declares (stepW, stepH) but is given (stepH, stepW), and
            // ReArrangeEnlarged also declares (stepW, stepH). The two swaps cancel, so
            // ReArrangeEnlarged's stepW receives the smallest label width.
            InitStepMvmnt(Lbls, out stepH, out stepW);
            ReArrangeEnlarged(Lbls, stepH, stepW, lngth);
            ResetLinks(Lbls);
            // The second pull-back pass starts from the links reset after the first, so labels
            // freed by the first pass can move again.
            ReArrangeEnlarged(Lbls, stepH, stepW, lngth);
            ResetLinks(Lbls);
            // With every end now on a label side, this overload trims linkDispl from both ends of
            // each link so the line does not touch the slice or the label.
            ResetLinks(Lbls, linkDispl);

            // Copies out Bounds.X/Y and the link point lists. Entry i of each output belongs to
            // Lbls[i] after the last in-place sort.
            foreach (Label l in Lbls)
            {
                LblPostn.Add(new PointF(l.Bounds.X, l.Bounds.Y));
                LblLinkPts.Add(l.Link.GetPoints);
            }
        }

        /// <summary>
        /// Sorts with the default LableComparer so MoveLbl sees the labels in a fixed order before
        /// it moves them.
        /// </summary>
        private static void ArrangeCrossed(ArrayList Lbls, float displ, float Rotation)
        {
            Lbls.Sort(new LableComparer());
            MoveLbl(Lbls, displ, Rotation);
        }

        private static void ReArrangeEnlarged(ArrayList Lbls, float stepW, float stepH, float lngth)
        {
            // A zero step would make BackLbl's final loop (i += lngth) spin forever, so the step
            // is raised to a tiny positive value.
            if (lngth == 0) lngth += 0.001f;

            // Re-sorts the labels and rebuilds the per-sector lists, because the labels may have
            // moved since the last grouping.
            Lbls.Sort(new LableComparer());
            LblsToCmprr LblsI = new LblsToCmprr();
            LblsI.FillArrays(Lbls);
            // Handles the eight 45-degree sectors, 45 through 360, in turn. Each call to BackLbl
            // works on one sector's list but checks collisions against all labels.
            for (int i = 45; i <= 360; i = i + 45)
            {
                ArrayList Lbls_ls = new ArrayList();
                Lbls_ls = LblsI.GetList(i);
                LblsI.GetInfoCrossed(i);
                BackLbl(Lbls_ls, Lbls, stepW, stepH, lngth);
            }
        }

        /// <summary>
        /// Finds the smallest label height and width. The 10000 start acts as an upper bound, so an
        /// empty list returns 10000 for both.
        /// </summary>
        private static void InitStepMvmnt(ArrayList Lbls, out float stepW, out float stepH)
        {
            stepH = 10000; stepW = 10000;
            foreach (Label l in Lbls)
            {
                if (l.Bounds.Height < stepH)
                    stepH = l.Bounds.Height;
                if (l.Bounds.Width < stepW)
                    stepW = l.Bounds.Width;
            }
        }

        /// <summary>
        /// Pulls one sector's labels closer to the pie, then shortens links step by step. The first
        /// loop tries a straight move, then a sweep back, then a sweep forward. The second loop
        /// retries straight moves at growing distances, up to the first label's link length.
        /// </summary>
        private static void BackLbl(ArrayList Lbls_ls, ArrayList Lbls, float stepW, float stepH, float lngth)
        {
            Lbls_ls.Sort(new LblLinkCmprr());
            // maxLng stays 1 for an empty sector, so the second loop runs at most once with i =
            // lngth.
            float maxLng = 1;
            // stepLng is passed as the angle step, so the angular sweeps advance one unit of
            // Link.angle per try.
            float stepLng = 1;
            if (Lbls_ls.Count != 0)
            {
                Label l0 = (Label)Lbls_ls[0];
                maxLng = l0.Link.length;
            }

            float backCoef;
            for (int i = 0; i < Lbls_ls.Count; i++)
            {
                Label l = (Label)Lbls_ls[i];
                float dim = (float)Math.Min(l.Bounds.Height, l.Bounds.Width);
                // A coefficient of 0 makes all three move helpers return false at once, so such
                // labels stay where they are in this loop.
                backCoef = TakeBackCoef(l, Lbls_ls.Count, dim);
                
                // The && short-circuits: AngleBack is tried only if the straight move fails, and
                // AngleFrwrd only if both fail. Labels with PieceOut set are never moved here.
                if (!l.PieceOut && !StrghtBack(l, Lbls, backCoef) && !AngleBack(l, Lbls, backCoef, stepLng, lngth))
                    AngleFrwrd(l, Lbls, backCoef, stepLng, lngth);
            }

            //usuwanie wszystkich przecięć linków z etykietami.
            ResetLinks(Lbls_ls);
            // Links were just reattached, so the descending sort uses the current lengths. The
            // nested loops then offer each label distance lngth first, then 2*lngth, and so on.
            Lbls_ls.Sort(new LblLinkCmprr(LblLinkCmprr.SortOrder.Descending));
            for (float i = lngth; i <= maxLng; i = i + lngth)
            {
                for (int j = 0; j < Lbls_ls.Count; j++)
                {
                    Label l = (Label)Lbls_ls[j];
                    // Only labels whose link is still longer than the offered distance i are
                    // retried, so a label already closer than i is not pushed outward.
                    if(!l.PieceOut && l.Link.length > i)
                        StrghtBack(l, Lbls, i);
                }
            }
        }

        /// <summary>
        /// Tries to place the label backCoef units from the link's begin point along one axis. It
        /// accepts the spot only if no other label overlaps it, and then updates Bounds, the link
        /// end and the length. It returns false with no change when backCoef is 0 or a collision is
        /// found.
        /// </summary>
        private static bool StrghtBack(Label l, ArrayList Lbls, float backCoef)
        {    
            if (backCoef == 0) return false;
            
            int pos = Lbls.IndexOf(l);
            PointF moveP;
            // Labels whose Md equals the enum's zero value slide horizontally (sign from xLp:
            // Right gives +1). All others slide vertically (sign from yLp: Down gives +1).
            if (l.Md == 0)
            {
                moveP = new PointF(l.Link.beginPnt.X + xMoveSign(l) * backCoef, l.Link.beginPnt.Y);
            }
            else 
            {
                moveP = new PointF(l.Link.beginPnt.X, l.Link.beginPnt.Y + yMoveSign(l) * backCoef);
            }
            
            float move_X = moveP.X;
            float move_Y = moveP.Y;
            
            float pos_X = move_X;
            float pos_Y = move_Y;
            // The rectangle hangs to the left of the target point when the link ends left of the
            // ellipse centre, so the label stays on the outer side of the pie.
            if (l.Link.endPnt.X < l.eInfo.Center.X)
            {
                pos_X = move_X - l.Bounds.Width;
            }
            // Above the centre, a horizontally moved label is centred vertically on the point,
            // while a vertically moved one sits wholly above it.
            if (l.Link.endPnt.Y < l.eInfo.Center.Y)
            {
                if (l.Md == 0)
                    pos_Y = move_Y - l.Bounds.Height / 2.0f;
                else 
                    pos_Y = move_Y - l.Bounds.Height;
            }
            
            
            RectangleF r = new RectangleF(pos_X, pos_Y, l.Bounds.Width, l.Bounds.Height);

            int intrctCnt = 0;
            foreach (Label lIn in Lbls)
            {
                if (lIn != l && r.IntersectsWith(lIn.Bounds))
                {
                    // An overlapping label counts only if its X and its Y both differ from the
                    // candidate's. A label sharing either coordinate exactly is not treated as a
                    // collision.
                    if (r.X != lIn.Bounds.X)
                        if (r.Y != lIn.Bounds.Y)
                            intrctCnt++;
                }
            }

            if (intrctCnt == 0)
            {
                l.Bounds = r;

                PointF p_1 = new PointF(move_X, move_Y);
                PointF p_2 = new PointF(pos_X, pos_Y);
                float dist_1 = CommonMethod.DistanceBetweenPoints(p_1, l.Link.beginPnt);
                float dist_2 = CommonMethod.DistanceBetweenPoints(p_2, l.Link.beginPnt);
                // The link ends at whichever is nearer to the begin point: the target point or the
                // rectangle's top-left corner. For example, with begin (100,50), target (102,50)
                // and the corner at (62,50), the target is 2 away and the corner 38, so (102,50)
                // is kept with length 2.
                if (dist_1 < dist_2)
                {
                    l.Link.endPnt = p_1;
                    l.Link.length = dist_1;
                }
                else
                {
                    l.Link.endPnt = p_2;
                    l.Link.length = dist_2;
                }

                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// Sweeps the link angle upward from the label's own angle toward the next label's angle,
        /// in steps of backAngle. At each step it places the label at distance length along that
        /// direction and takes the first spot that hits no other label. Only Bounds changes;
        /// BackLbl later reattaches the link through ResetLinks.
        /// </summary>
        private static bool AngleFrwrd(Label l, ArrayList Lbls, float backCoef, float backAngle, float length)
        {
            if (backCoef == 0) return false;
            
            int i; 
            int indx = Lbls.IndexOf(l);
            // The neighbour wraps: for the last label the next one is Lbls[0]. If that angle is
            // not greater than the label's own, the loop body never runs and false is returned.
            if (indx == Lbls.Count - 1) i = 0;
            else i = indx + 1;
            Label nL = (Label)Lbls[i];
            bool wrkd = false;
            for (float j = l.Link.angle; j < nL.Link.angle; j = j + backAngle)
            {
                PointF st_P = CommonMethod.CalcPntEnd(j, l.eInfo);
                PointF end_P = CommonMethod.CalcPntEnd(j, l.eInfo, length);
                float move_X = end_P.X;
                float move_Y = end_P.Y;

                float pos_X = move_X;
                float pos_Y = move_Y;
                // The side is chosen from the current link (end left of begin), not from the swept
                // angle, so the label keeps its left or right hanging while it moves.
                if (l.Link.endPnt.X < l.Link.beginPnt.X)
                {
                    pos_X = move_X - l.Bounds.Width;
                }
                if (l.Link.endPnt.Y < l.eInfo.Center.Y)
                {
                    pos_Y = move_Y - l.Bounds.Height / 2.0f;
                }

                RectangleF r = new RectangleF(pos_X, pos_Y, l.Bounds.Width, l.Bounds.Height);

                int intrctCnt = 0;
                foreach (Label lIn in Lbls)
                {
                    if (lIn != l && r.IntersectsWith(lIn.Bounds))
                    {
                        if (r.X != lIn.Bounds.X)
                            if (r.Y != lIn.Bounds.Y)
                                intrctCnt++;
                    }
                }

                // Stops at the first free position. If every tried angle collides, or none is
                // tried, the label is left untouched.
                if (intrctCnt == 0)
                {
                    l.Bounds = r;
                    wrkd = true;
                    break;
                }
                else
                    wrkd = false;
            }
            return wrkd;
        }

        /// <summary>
        /// Mirror of AngleFrwrd: it sweeps the angle downward toward the previous label's angle and
        /// takes the first free spot at distance length.
        /// </summary>
        private static bool AngleBack(Label l, ArrayList Lbls, float backCoef, float backAngle, float length)
        {
            if (backCoef == 0) return false;
            
            int i; 
            int indx = Lbls.IndexOf(l);
            if (indx == 0) i = Lbls.Count - 1;
            else i = indx - 1;
            Label nL = (Label)Lbls[i];
            bool wrkd = false;
            float L_angle = l.Link.angle;
            // For the first label the previous one is the last, across the 0/360 seam, so 360 is
            // added to reach it. With an own angle of 10, a previous angle of 350 and a step of 1,
            // the tries run from 370 down to 351, which is 20 positions.
            if (indx == 0) L_angle = L_angle + 360f;
            for (float j = L_angle; j > nL.Link.angle; j = j - backAngle)
            {
                PointF st_P = CommonMethod.CalcPntEnd(j, l.eInfo);
                PointF end_P = CommonMethod.CalcPntEnd(j, l.eInfo, length);
                float move_X = end_P.X;
                float move_Y = end_P.Y;

                float pos_X = move_X;
                float pos_Y = move_Y;
                if (l.Link.endPnt.X < l.Link.beginPnt.X)
                {
                    pos_X = move_X - l.Bounds.Width;
                }
                if (l.Link.endPnt.Y < l.eInfo.Center.Y)
                {
                    pos_Y = move_Y - l.Bounds.Height / 2.0f;
                }

                RectangleF r = new RectangleF(pos_X, pos_Y, l.Bounds.Width, l.Bounds.Height);

                int intrctCnt = 0;
                foreach (Label lIn in Lbls)
                {
                    if (lIn != l && r.IntersectsWith(lIn.Bounds))
                    {
                        if (r.X != lIn.Bounds.X)
                            if (r.Y != lIn.Bounds.Y)
                                intrctCnt++;
                    }
                }

                if (intrctCnt == 0)
                {
                    l.Bounds = r;
                    wrkd = true;
                    break;
                }
                else
                    wrkd = false;
            }
            return wrkd;
        }

        /// <summary>
        /// Returns a step of 2 only when the link is at least as long as the label's smaller side,
        /// the sector holds more than one label, and Md is the enum's zero value. In every other
        /// case it returns 0, which disables the move helpers for that label.
        /// </summary>
        private static float TakeBackCoef(Label l, int LblCnt, float dim)
        {
            float backCoef;
            if (l.Link.length >= dim && LblCnt > 1)
            {
                if (l.Md == 0) backCoef = 2;
                else backCoef = 0;
            }
            else backCoef = 0;
            return backCoef;
        }

        //Resets links to the nearest to the label side. - correction

        private static void ResetLinks(ArrayList Lbls)
        {
            // Reattaches each link to the label side facing the pie, then stores a two-point line
            // and its Euclidean length.
            foreach (Label l in Lbls)
            {
                Pointer p = l.Link;
                float dX, dY;
                
                if (Math.Abs(l.Link.beginPnt.X - l.Bounds.Right) < l.Bounds.Width &&
                    Math.Abs(l.Link.beginPnt.X - l.Bounds.Left) < l.Bounds.Width)
                {
                    dX = l.Bounds.X + l.Bounds.Width / 2.0f;
                }
                
                // For a link ending right of the ellipse centre the line enters at the label's
                // left edge; otherwise it enters at the right edge.
                if (p.endPnt.X > l.eInfo.Center.X)
                    dX = l.Bounds.Left;
                else
                    dX = l.Bounds.Right;
                
                if (Math.Abs(l.Link.beginPnt.Y - l.Bounds.Top) < l.Bounds.Height &&
                    Math.Abs(l.Link.beginPnt.Y - l.Bounds.Bottom) < l.Bounds.Height)
                {
                    dY = l.Bounds.Top + l.Bounds.Height / 2.0f;
                }
                else
                {

                   if(l.Link.beginPnt.Y < l.eInfo.Center.Y)
                        dY = l.Bounds.Bottom;
                    else
                        dY = l.Bounds.Top;
                    
                }
                // This final assignment sets the vertical attach point to the middle of the label,
                // whatever the branches above chose.
                dY = l.Bounds.Top + l.Bounds.Height/2.0f;
                
                // Probes two points 0.1 inside the far-x corners of the box spanned by the begin
                // point and the side point. For begin (50,10) and a label at (60,0,40,20) ending
                // right of centre, the side point is (60,10) and the probes fall at x = 59.9,
                // outside the label, so the link ends at (60,10).
                PointF intrsctLW_1 = new PointF(Math.Max(l.Link.beginPnt.X, dX) - 0.1f, Math.Min(l.Link.beginPnt.Y, dY) + 0.1f);
                PointF intrsctLW_2 = new PointF(Math.Max(l.Link.beginPnt.X, dX) - 0.1f, Math.Max(l.Link.beginPnt.Y, dY) - 0.1f);
                float end_X; float end_Y;
                if (!l.Bounds.Contains(intrsctLW_1) && !l.Bounds.Contains(intrsctLW_2))
                {
                    end_X = dX; end_Y = dY;
                }
                else
                {
                    // If a probe lands inside the label, a straight line to the side would cross
                    // the text. It then tries the bottom edge straight above or below the begin
                    // point, and falls back to the top edge.
                    dX = l.Link.beginPnt.X;
                    dY = l.Bounds.Bottom;
                    intrsctLW_1 = new PointF(Math.Max(l.Link.beginPnt.X, dX) - 0.1f, Math.Min(l.Link.beginPnt.Y, dY) + 0.1f);
                    intrsctLW_2 = new PointF(Math.Max(l.Link.beginPnt.X, dX) - 0.1f, Math.Max(l.Link.beginPnt.Y, dY) - 0.1f);
                    if (!l.Bounds.Contains(intrsctLW_1) && !l.Bounds.Contains(intrsctLW_2))
                    {
                        end_X = dX; end_Y = dY;
                    }
                    else
                    {
                        end_X = l.Link.beginPnt.X;
                        end_Y = l.Bounds.Top;
                    }
                }
                l.Link.endPnt = new PointF(end_X, end_Y);

                ArrayList pnt_ls = new ArrayList();
                pnt_ls.Add(l.Link.beginPnt);
                pnt_ls.Add(l.Link.endPnt);
                l.Link.SetPoints = pnt_ls;
                // Uses the Pythagorean distance; for begin (0,0) and end (30,40) the length is 50.
                l.Link.length = (float)Math.Sqrt((p.beginPnt.X - p.endPnt.X) * (p.beginPnt.X - p.endPnt.X) + (p.beginPnt.Y - p.endPnt.Y) * (p.beginPnt.Y - p.endPnt.Y));

            }
            
        }

        
        /// <summary>
        /// Shortens every link by move at both ends along its own direction, keeping the line's
        /// angle.
        /// </summary>
        private static void ResetLinks(ArrayList Lbls, float move)
        {
            foreach (Label l in Lbls)
            { 
                // Links no longer than 2*move are left unchanged, since trimming them would give a
                // zero or reversed line.
                if(l.Link.length > 2 * move)
                {
                    ArrayList pnt_ls = new ArrayList();
                    // partL is the fraction of the line to cut at the start. For begin (0,0), end
                    // (30,40), length 50 and move 5, it is 0.1, so the begin point becomes (3,4).
                    float partL = (move) / l.Link.length;
                    float dX = l.Link.endPnt.X - l.Link.beginPnt.X;
                    float dY = l.Link.endPnt.Y - l.Link.beginPnt.Y;
                        
                    float beginX = partL * dX + l.Link.beginPnt.X;
                    float beginY = partL * dY + l.Link.beginPnt.Y;

                    // The end point is placed at (length - move)/length of the line. In the same
                    // example that is 0.9, giving (27,36) and a new length of 40.
                    partL = (l.Link.length - move) / l.Link.length;
                    float endX = partL * dX + l.Link.beginPnt.X;
                    float endY = partL * dY + l.Link.beginPnt.Y;

                    l.Link.beginPnt = new PointF(beginX, beginY);
                    l.Link.endPnt = new PointF(endX, endY);
                    pnt_ls.Add(l.Link.beginPnt);
                    pnt_ls.Add(l.Link.endPnt);
                    l.Link.SetPoints = pnt_ls;
                    l.Link.length = (float)Math.Sqrt((l.Link.beginPnt.X - l.Link.endPnt.X) * (l.Link.beginPnt.X - l.Link.endPnt.X) + (l.Link.beginPnt.Y - l.Link.endPnt.Y) * (l.Link.beginPnt.Y - l.Link.endPnt.Y));
                }
            }
        }

        /// <summary>
        /// For each label l whose link is crossed by another label crsdL, replaces the link with a
        /// three-point path. The path bends 2 units outside crsdL's right (or left) edge and passes
        /// its top or bottom, chosen by how the two labels' corners compare.
        /// </summary>
        private static void ResetCrssdLinks(ArrayList Lbls)
        {
            Label crsdL;
            Label l;
            ArrayList pnt_ls = new ArrayList();
            for (int i = 0; i < Lbls.Count; i++)
            {
                l = (Label)Lbls[i];
                for (int j = 0; j < Lbls.Count; j++)
                {
                    crsdL = (Label)Lbls[j];
                    if (crsdL != l && crsdL.LabelCrssdline(l.Link))
                    {
                        if (crsdL.xLp == LblPos.Right)
                        {
                            if (l.Bounds.X > crsdL.Bounds.X)
                                if (l.Bounds.Y < crsdL.Bounds.Y)
                                {
                                    pnt_ls.Add(l.Link.beginPnt);
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Right + 2, crsdL.Bounds.Bottom));
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Right + 2, l.Bounds.Bottom));
                                    l.Link.SetPoints = pnt_ls;
                                }
                                else
                                {
                                    pnt_ls.Add(l.Link.beginPnt);
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Right + 2, crsdL.Bounds.Top));
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Right + 2, l.Bounds.Top));
                                    l.Link.SetPoints = pnt_ls;
                                }
                            else
                                if (l.Bounds.Y < crsdL.Bounds.Y)
                                {
                                    pnt_ls.Add(l.Link.beginPnt);
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Right + 2, crsdL.Bounds.Bottom));
                                    pnt_ls.Add(new PointF(l.Bounds.Left, crsdL.Bounds.Bottom));
                                    l.Link.SetPoints = pnt_ls;
                                }
                                else
                                {
                                    pnt_ls.Add(l.Link.beginPnt);
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Right + 2, crsdL.Bounds.Top));
                                    pnt_ls.Add(new PointF(l.Bounds.Left, crsdL.Bounds.Top));
                                    l.Link.SetPoints = pnt_ls;
                                }
                        }
                        else
                        {
                            if (l.Bounds.X > crsdL.Bounds.X)
                                if (l.Bounds.Y < crsdL.Bounds.Y)
                                {
                                    pnt_ls.Add(l.Link.beginPnt);
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Right + 2, crsdL.Bounds.Bottom));
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Right + 2, l.Bounds.Bottom));
                                    l.Link.SetPoints = pnt_ls;
                                }
                                else
                                {
                                    pnt_ls.Add(l.Link.beginPnt);
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Right + 2, crsdL.Bounds.Top));
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Right + 2, l.Bounds.Top));
                                    l.Link.SetPoints = pnt_ls;
                                }
                            else
                                if (l.Bounds.Y < crsdL.Bounds.Y)
                                {
                                    pnt_ls.Add(l.Link.beginPnt);
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Left + 2, crsdL.Bounds.Bottom));
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Left + 2, l.Bounds.Bottom));
                                    l.Link.SetPoints = pnt_ls;
                                }
                                else
                                {
                                    pnt_ls.Add(l.Link.beginPnt);
                                    pnt_ls.Add(new PointF(crsdL.Bounds.Left + 2, crsdL.Bounds.Top));
                                    pnt_ls.Add(new PointF(l.Bounds.Left, l.Bounds.Top));
                                    l.Link.SetPoints = pnt_ls;
                                }
                        }
                    }
                }
            }    
        }
        //Moves label in a given direction to the nearest (to left or right label).
        private static void MoveLbl(ArrayList Lbls, float dspl, float Rotation)
        {

            // cnt selects the phase as cnt % 4: 0 runs the border fix between sectors, 1 pushes
            // crossed labels vertically, 2 horizontally, and 3 vertically again, testing each
            // label against its neighbours on both sides.
            Label l; int mvd;
            int cnt = 0;
            bool loop = true;
            LblsToCmprr cnvrtr = new LblsToCmprr();
            cnvrtr.FillArrays(Lbls);
            ArrayList Lbls_ls = new ArrayList();
            MoveDrctn md = MoveDrctn.Y;

            while (loop)
            {
                // The border phase does not test for the end of the loop. The stop condition is
                // checked only after phases 1 to 3.
                if (cnt % 4 == 0)
                {
                    BorderCorrection(cnvrtr, Rotation);
                    cnt++;
                }
                else
                {
                    if (cnt%4 == 1) md = MoveDrctn.Y;
                    else if (cnt%4 == 2) md = MoveDrctn.X;
                    mvd = 0;
                    if (cnt % 4 == 1 || cnt % 4 == 2)
                    {
                        for (int i = 0; i < Lbls.Count; i++)
                        {

                            l = (Label)Lbls[i];
                            Lbls_ls = cnvrtr.GetList(l);
                            InfoCrossed XtndPI = cnvrtr.GetInfoCrossed(l);
                            

                            if (l.eInfo.Rotation >= 0)
                                Lbls_ls.Sort(new LableComparer(LableComparer.SortOrder.Asc));
                            else
                                Lbls_ls.Sort(new LableComparer(LableComparer.SortOrder.Dsc));
                            
                            if (!l.PieceOut && IsCrossed(XtndPI, l, Lbls_ls))
                            {
                                MoveLable(md, l, dspl);
                            }
                        }
                        // Phases 1 and 2 add 1 here unconditionally, so they never end the loop by
                        // themselves; only phase 3 can report that nothing moved.
                        mvd++;
                    }
                    else
                    {
                        md = MoveDrctn.Y;
                        for (int i = 0; i < Lbls.Count; i++)
                        {

                            l = (Label)Lbls[i];
                            Lbls_ls = cnvrtr.GetList(l);
                            
                            // Phase 3 counts each label it moves, so the loop ends after a phase 3
                            // in which no label still crosses a neighbour.
                            if (!l.PieceOut && IsCrossedAll(l, Lbls))
                            {
                                MoveLable(md, l, dspl);
                                mvd++;
                            }
                        }
                    }
                    
                    cnt++;

                    // The counter limit bounds the loop even when labels keep crossing; once cnt
                    // passes 100 after a moving phase, the loop ends.
                    if (mvd == 0 || cnt > 100)
                        loop = false;
                    
                }
                
                
            }

        }

        /// <summary>
        /// Moves a label by the signed overlap returned from TakeMovePnt. A label with no recorded
        /// crossings keeps its position.
        /// </summary>
        private static void MoveLable(MoveDrctn md, Label l, float dspl)
        {
            ArrayList crss_ls = TakeCrossedLabel_ls(l);

            float x = l.Bounds.X;
            float y = l.Bounds.Y;
            if (crss_ls.Count > 0)
            {
                PointF p = TakeMovePnt(md, l, crss_ls, dspl);
                // In the vertical phases a label moves along its own Md axis only if that axis is
                // Y; otherwise it moves sideways by the X amount.
                if (md == MoveDrctn.Y)
                {
                    if (l.Md == md) y = y + p.Y;
                    else x = x + p.X;
                }
                else
                {
                    // In the horizontal phase the label moves along the axis with the smaller
                    // overlap. The overlap is then measured again from the new spot.
                    if (Math.Abs(p.Y) < Math.Abs(p.X))
                    {
                        y = y + p.Y;
                        RectangleF r = new RectangleF(x, y, l.Bounds.Width, l.Bounds.Height);
                        l.Bounds = r;
                        PointF p_1 = TakeMovePnt(md, l, crss_ls, dspl);
                        // If the overlap along the same axis grew after the move, the second
                        // displacement is subtracted from the moved position.
                        if (Math.Abs(p_1.Y) > Math.Abs(p.Y))
                            y = l.Bounds.Y - p_1.Y;
                    }
                    else
                    {
                        x = x + p.X;
                        RectangleF r = new RectangleF(x, y, l.Bounds.Width, l.Bounds.Height);
                        l.Bounds = r;
                        PointF p_2 = TakeMovePnt(md, l, crss_ls, dspl);
                        if (Math.Abs(p_2.X) > Math.Abs(p.X))
                            x = l.Bounds.X - p_2.X;
                    }
                }

            }

            RectangleF b = new RectangleF(x, y, l.Bounds.Width, l.Bounds.Height);
            l.Bounds = b;

        }

        /// <summary>
        /// Picks the crossed-label list that matches CrossedLabels. For Both it adds the next list
        /// onto the previous list; for NON it returns a new empty list.
        /// </summary>
        private static ArrayList TakeCrossedLabel_ls(Label l)
        {
            ArrayList Lbls = new ArrayList();
            if (l.CrossInfo.CrossedLabels == InfoCrossed.PrevOnly)
            {
                Lbls = l.CrossInfo.CrossedPrvs;
               
            }
            else if(l.CrossInfo.CrossedLabels == InfoCrossed.NextOnly)
            {
                Lbls = l.CrossInfo.CrossedNext;
            }
            else if(l.CrossInfo.CrossedLabels == InfoCrossed.Both)
            {
                Lbls = l.CrossInfo.CrossedPrvs;
                Lbls.AddRange(l.CrossInfo.CrossedNext);
            }
            return Lbls;
        }

        /// <summary>
        /// Two-argument sign helpers: for MoveDrctn.Y they defer to the single-argument versions,
        /// and otherwise give +1 for Left and Up, the reverse of what the single-argument versions
        /// give for Right and Down.
        /// </summary>
        private static int xMoveSign(MoveDrctn md, Label l)
        {
            if (md == MoveDrctn.Y) return xMoveSign(l);
            else
                if (l.xLp == LblPos.Left) return 1;
                else return -1;
        }

        private static int yMoveSign(MoveDrctn md, Label l)
        {
            if (md == MoveDrctn.Y) return yMoveSign(l);
            else 
                if (l.yLp == LblPos.Up) return 1;
                else return -1;
        }
        
        /// <summary>
        /// +1 for labels on the right, -1 otherwise.
        /// </summary>
        private static int xMoveSign(Label l)
        {
            if (l.xLp == LblPos.Right) return 1;
            else return -1;
        }

        /// <summary>
        /// +1 for labels marked Down, -1 otherwise; with System.Drawing coordinates a positive Y
        /// shift is downward.
        /// </summary>
        private static int yMoveSign(Label l)
        {
            if (l.yLp == LblPos.Down) return 1;
            else return -1;
        }


        /// <summary>
        /// Collects the overlap rectangles of every unordered pair among l and the crossed labels,
        /// then turns their summed size into a signed move. For l, A and B it measures (l,A), (l,B)
        /// and then (A,B).
        /// </summary>
        private static PointF TakeMovePnt(MoveDrctn md, Label l, ArrayList lblsIn, float dspl)
        {
            ArrayList intrsctn_ls = new ArrayList();
            ArrayList Lbls = new ArrayList();
            Lbls.AddRange(lblsIn);

            Label lIn = l;
            // Each round compares the current base label with all labels still in the list, then
            // makes the first remaining label the new base and drops it from the list.
            while (Lbls.Count > 0)
            {
                foreach (Label prvL in Lbls)
                {
                    RectangleF r = IntersectSctn(lIn, prvL);
                    intrsctn_ls.Add(r);
                }
                lIn = (Label)Lbls[0];
                Lbls.RemoveAt(0);
            }
            if (intrsctn_ls.Contains(l))
                intrsctn_ls.Remove(l);

            PointF movePnt = MovePnt(intrsctn_ls);
            // Each axis gets the summed overlap plus the dspl margin, signed by the label's side.
            // Sums of (16,7), dspl 2, xLp Right and yLp Up give (+18,-9).
            float x = xMoveSign(l) * (movePnt.X + dspl);
            float y = yMoveSign(l) * (movePnt.Y + dspl);
            return new PointF(x, y);

        }

        /// <summary>
        /// Adds up the widths and heights of the rectangles returned by CommonMethod.Unique. An
        /// empty list gives (0,0), and zero-size rectangles from non-overlapping pairs add nothing.
        /// </summary>
        private static PointF MovePnt(ArrayList array)
        {
            //Najpier usuwane są dubbele intrsctn

            float dX = 0;
            float dY = 0;
            ArrayList uqArray = CommonMethod.Unique(array);

            foreach (RectangleF r in uqArray)
            {
                dX = dX + r.Width;
                dY = dY + r.Height;
            }
            return new PointF(dX, dY);
            
        }

        /// <summary>
        /// Fills the label's CrossedNext or CrossedPrvs from the sector list and records which one
        /// was found. It returns true if any label was recorded.
        /// </summary>
        private static bool IsCrossed(InfoCrossed ic, Label l, ArrayList lbls)
        {
            // If l is not in lbls, lPs is -1: the NextOnly branch then scans the whole list and
            // the other branch scans nothing.
            int lPs = lbls.IndexOf(l);

            ArrayList lbls_1p4 = new ArrayList();
            ArrayList lbls3p_4p_1p = new ArrayList();
            l.CrossInfo.CrossedNext.Clear(); l.CrossInfo.CrossedPrvs.Clear();
            // NextOnly scans the labels after l in list order; any other value scans the labels
            // before l, nearest first.
            if (ic == InfoCrossed.NextOnly)
            {
                for (int i = lPs + 1; i < lbls.Count; i++)
                {
                    lbls_1p4.Add(lbls[i]);
                }
                Label lIn = l;
                // A candidate is recorded if it touches l or any earlier candidate, so a chain of
                // touching labels is caught. The same label can be recorded more than once.
                while (lbls_1p4.Count > 0)
                {
                    foreach (Label prvL in lbls_1p4)
                    {
                        if (prvL.IntersectWithLable(lIn))
                        {
                            l.CrossInfo.CrossedNext.Add(prvL);
                        }
                    }
                    lIn = (Label)lbls_1p4[0];
                    lbls_1p4.RemoveAt(0);
                }
            }
            else
            {
                for (int i = lPs - 1; i >= 0; i--)
                {
                    lbls3p_4p_1p.Add(lbls[i]);

                }
                Label lIn = l;
                while (lbls3p_4p_1p.Count > 0)
                {
                    foreach (Label prvL in lbls3p_4p_1p)
                    {
                        if (prvL.IntersectWithLable(lIn))
                        {
                            l.CrossInfo.CrossedPrvs.Add(prvL);
                        }
                    }
                    lIn = (Label)lbls3p_4p_1p[0];
                    lbls3p_4p_1p.RemoveAt(0);
                }
            }

            // Only one list can be filled in this method, so NextOnly or PrevOnly is set and Both
            // never is.
            if (l.CrossInfo.CrossedNext.Count > 0)
            {
                l.CrossInfo.CrossedLabels = InfoCrossed.NextOnly;
                return true;
            }
            if (l.CrossInfo.CrossedPrvs.Count > 0)
            {
                l.CrossInfo.CrossedLabels = InfoCrossed.PrevOnly;
                return true;
            }

            l.CrossInfo.CrossedLabels = InfoCrossed.NON;                
            return false;
        }

        /// <summary>
        /// Checks l against its immediate neighbours on both sides, wrapping at the ends, and
        /// against further labels with the same Md whose link angle is within 45 of its own. It
        /// sets NextOnly, PrevOnly, Both or NON to match.
        /// </summary>
        private static bool IsCrossedAll(Label l, ArrayList lbls)
        {
            Label lIn;
            int lPs = lbls.IndexOf(l);
            
            MoveDrctn md = l.Md;

            ArrayList lsNxt = new ArrayList();
            ArrayList lsPrvs = new ArrayList();
            l.CrossInfo.CrossedNext.Clear();
            l.CrossInfo.CrossedPrvs.Clear();

            // The last label always checks the first. Any other label checks its immediate
            // successor only when its real angle (link angle plus ellipse rotation, through
            // CommonMethod.RealAngle) is below 315.
            if (lPs == lbls.Count - 1)
            {
                lsNxt.Add(lbls[0]);
            }
            else if (CommonMethod.RealAngle(l.Link.angle + l.eInfo.Rotation) < 315)
                lsNxt.Add(lbls[lPs+1]);
            
            // The scan beyond the immediate neighbour stops at the first label more than 45 away
            // in angle. Labels whose Md differs are skipped but do not end the scan.
            for (int i = lPs + 2; i < lbls.Count; i++)
            {
                lIn = (Label)lbls[i];
                if (Math.Abs(l.Link.angle - lIn.Link.angle) > 45)
                    break;
                if (lIn.Md == md)
                    lsNxt.Add(lIn);
            }
            Label lTmp = l;
            while (lsNxt.Count > 0)
            {
                foreach (Label prvL in lsNxt)
                {
                    if (prvL.IntersectWithLable(lTmp))
                    {
                        l.CrossInfo.CrossedNext.Add(prvL);
                    }
                }
                lTmp = (Label)lsNxt[0];
                lsNxt.RemoveAt(0);
            }

            // The immediate predecessor is always checked, wrapping to the last label for the
            // first one.
            if (lPs == 0)
            {
                lsPrvs.Add(lbls[lbls.Count-1]);
            }
            else 
                lsPrvs.Add(lbls[lPs - 1]);
            for (int i = lPs - 2; i >= 0; i--)
            {
                lIn = (Label)lbls[i];
                if (Math.Abs(l.Link.angle - lIn.Link.angle) > 45)
                    break;
                if (lIn.Md == md)
                    lsPrvs.Add(lIn);
            }
            lTmp = l;
            while (lsPrvs.Count > 0)
            {
                foreach (Label prvL in lsPrvs)
                {
                    if (prvL.IntersectWithLable(lTmp))
                    {
                        l.CrossInfo.CrossedPrvs.Add(prvL);
                    }
                }
                lTmp = (Label)lsPrvs[0];
                lsPrvs.RemoveAt(0);
            }
            
            // For Both, the next list is appended to the previous one, so CrossedPrvs then holds
            // all crossed labels.
            if (l.CrossInfo.CrossedPrvs.Count > 0 && l.CrossInfo.CrossedNext.Count > 0)
            {
                l.CrossInfo.CrossedLabels = InfoCrossed.Both;
                l.CrossInfo.CrossedPrvs.AddRange(l.CrossInfo.CrossedNext);
                return true;
            }
            if (l.CrossInfo.CrossedNext.Count > 0)
            {
                l.CrossInfo.CrossedLabels = InfoCrossed.NextOnly;
                return true;
            }
            if (l.CrossInfo.CrossedPrvs.Count > 0)
            {
                l.CrossInfo.CrossedLabels = InfoCrossed.PrevOnly;
                return true;
            }

            l.CrossInfo.CrossedLabels = InfoCrossed.NON;
            return false;
           
            
        }

        /// <summary>
        /// Overlap of two labels as a rectangle; only its Width and Height are read by the callers.
        /// When either label is PieceOut, the moved label is passed second to the moved-slice test.
        /// </summary>
        private static RectangleF IntersectSctn(Label l1, Label l2)
        {
            if (l1.PieceOut)
            {
                return IntrsctWithMvdLbl(l2, l1);
            }
            else if (l2.PieceOut)
            {
                return IntrsctWithMvdLbl(l1, l2);
            }
            else
                return IntrsctLblBnds(l1, l2);
        }
        
        /// <summary>
        /// Plain rectangle overlap. Identical bounds count as no overlap, and a result with both
        /// sides zero is returned as the empty rectangle at (0,0).
        /// </summary>
        private static RectangleF IntrsctLblBnds(Label l1, Label l2)
        {
            
            RectangleF r = l1.Bounds;
            if (r != l2.Bounds)
                r.Intersect(l2.Bounds);
            else
                r = new RectangleF(0, 0, 0, 0);
            if (r.Width != 0 || r.Height != 0)
                return r;
            else
                return new RectangleF(0, 0, 0, 0);
        }

        /// <summary>
        /// Uses lbl.LblCrssdMvdPie to test the label against a moved slice's label. It returns the
        /// zero rectangle when that test is false.
        /// </summary>
        private static RectangleF IntrsctWithMvdLbl(Label lbl, Label mvdLbl)
        {
            ArrayList pnts_ls = new ArrayList();
            float x_difference = 0;
            float y_difference = 0;
            PointF p1, p2;
            RectangleF r = new RectangleF(0, 0, 0, 0);

            if (lbl.LblCrssdMvdPie(mvdLbl, pnts_ls))
            {
                if (pnts_ls.Count > 0)
                {
                    // The crossing points are reduced to their spread on each axis. Points (3,5),
                    // (9,1) and (6,8) give a 6 by 7 rectangle at the origin.
                    pnts_ls.Sort(new ptsCmprr(ptsCmprr.SortOrder.AscendingX));
                    p1 = (PointF)pnts_ls[0];
                    p2 = (PointF)pnts_ls[pnts_ls.Count - 1];
                    x_difference = Math.Abs(p1.X - p2.X);
                    pnts_ls.Sort(new ptsCmprr(ptsCmprr.SortOrder.AscendingY));
                    p1 = (PointF)pnts_ls[0];
                    p2 = (PointF)pnts_ls[pnts_ls.Count - 1];
                    y_difference = Math.Abs(p1.Y - p2.Y);
                    // Only the size matters to the callers; the position is left at (0,0).
                    r = new RectangleF(0, 0, x_difference, y_difference);
                }
                else
                    r = IntrsctLblBnds(lbl, mvdLbl);
            }
            return r;
        }

        /// <summary>
        /// Separates labels at the meeting point of two neighbouring 45-degree sector lists on each
        /// side of the chart, moving one of the pair up or down by its overlap.
        /// </summary>
        private static void BorderCorrection(LblsToCmprr lTc, float Rotation)
        {
            LastMoveDown(Order.Right, lTc, 45, 90, Rotation);
            FirstMoveDown(Order.Right, lTc, 90, 135, Rotation);
            LastMoveUp(lTc, 135, 180, Rotation);

            FirstMoveUp(lTc, 270, 225, Rotation);
            FirstMoveDown(Order.Reverse, lTc, 270, 315, Rotation);
            LastMoveDown(Order.Reverse, lTc, 315, 360, Rotation);
        }

        /// <summary>
        /// Takes the last label of sector prvs and the first of sector nxt. With Order.Right the
        /// nxt label is moved down; otherwise the prvs label is. The move is refused if it would
        /// hit the next label in the moved label's own sector.
        /// </summary>
        private static void LastMoveDown(Order o, LblsToCmprr lTc, int prvs, int nxt, float Rotation)
        {
            

            // Both lists are sorted ascending for a non-negative rotation and descending
            // otherwise, so "first" and "last" follow the drawing direction.
            if (Rotation >= 0)
            {
                lTc.GetList(prvs).Sort(new LableComparer(LableComparer.SortOrder.Asc));
                lTc.GetList(nxt).Sort(new LableComparer(LableComparer.SortOrder.Asc));
            }
            else
            {
                lTc.GetList(prvs).Sort(new LableComparer(LableComparer.SortOrder.Dsc));
                lTc.GetList(nxt).Sort(new LableComparer(LableComparer.SortOrder.Dsc));
            }

            if (lTc.GetList(prvs).Count != 0 && lTc.GetList(nxt).Count != 0)
            {
                
                Label l_1 = (Label)lTc.GetList(prvs)[lTc.GetList(prvs).Count - 1];
                Label l_2 = (Label)lTc.GetList(nxt)[0];
                if (!l_2.PieceOut)
                {
                    if (o == Order.Right)
                    {
                        if (lTc.GetList(nxt).Count > 1)
                        {
                            Label l_3 = (Label)lTc.GetList(nxt)[1];
                            MoveDown(l_1, l_2, l_3);
                        }
                        else
                            MoveDown(l_1, l_2);
                    }
                    else
                    {
                        if (!l_1.PieceOut)
                        {
                            if (lTc.GetList(prvs).Count > 1)
                            {
                                Label l_3 = (Label)lTc.GetList(prvs)[lTc.GetList(prvs).Count - 2];
                                MoveDown(l_2, l_1, l_3);
                            }
                            else
                                MoveDown(l_2, l_1);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Moves the first label of prvs up by its overlap with the last label of nxt, guarded
        /// against the second label of prvs.
        /// </summary>
        private static void FirstMoveUp(LblsToCmprr lTc, int prvs, int nxt, float Rotation)
        {
            if (Rotation >= 0)
            {
                lTc.GetList(prvs).Sort(new LableComparer(LableComparer.SortOrder.Asc));
                lTc.GetList(nxt).Sort(new LableComparer(LableComparer.SortOrder.Asc));
            }
            else
            {
                lTc.GetList(prvs).Sort(new LableComparer(LableComparer.SortOrder.Dsc));
                lTc.GetList(nxt).Sort(new LableComparer(LableComparer.SortOrder.Dsc));
            }

            if (lTc.GetList(prvs).Count != 0 && lTc.GetList(nxt).Count != 0)
            {
                Label l_1 = (Label)lTc.GetList(prvs)[0];
                Label l_2 = (Label)lTc.GetList(nxt)[lTc.GetList(nxt).Count - 1];
                if (!l_1.PieceOut)
                {
                    if (lTc.GetList(prvs).Count > 1)
                    {
                        Label l_3 = (Label)lTc.GetList(prvs)[1];
                        MoveUp(l_2, l_1, l_3);
                    }
                    else
                        MoveUp(l_2, l_1);
                }
                
            }
        }

        /// <summary>
        /// Needs at least two labels in prvs: it moves prvs' last label up by its overlap with
        /// nxt's first label, unless that would hit prvs' second-last.
        /// </summary>
        private static void LastMoveUp(LblsToCmprr lTc, int prvs, int nxt, float Rotation)
        {
            if (Rotation >= 0)
            {
                lTc.GetList(prvs).Sort(new LableComparer(LableComparer.SortOrder.Asc));
                lTc.GetList(nxt).Sort(new LableComparer(LableComparer.SortOrder.Asc));
            }
            else
            {
                lTc.GetList(prvs).Sort(new LableComparer(LableComparer.SortOrder.Dsc));
                lTc.GetList(nxt).Sort(new LableComparer(LableComparer.SortOrder.Dsc));
            }

            if (lTc.GetList(prvs).Count > 1 && lTc.GetList(nxt).Count != 0)
            {
                Label l_1 = (Label)lTc.GetList(prvs)[lTc.GetList(prvs).Count - 2];
                Label l_2 = (Label)lTc.GetList(prvs)[lTc.GetList(prvs).Count - 1];
                if (!l_2.PieceOut)
                {
                    if (lTc.GetList(nxt).Count > 0)
                    {
                        Label l_3 = (Label)lTc.GetList(nxt)[0];
                        MoveUp(l_3, l_2, l_1);
                    }
                }
            }
        }

        /// <summary>
        /// Moves the last label of prvs down by its overlap with a neighbour: the second-last of
        /// prvs for Order.Right, or the first of nxt otherwise. The other label serves as the
        /// collision guard.
        /// </summary>
        private static void FirstMoveDown(Order o, LblsToCmprr lTc, int prvs, int nxt, float Rotation)
        {
            if (Rotation >= 0)
            {
                lTc.GetList(prvs).Sort(new LableComparer(LableComparer.SortOrder.Asc));
                lTc.GetList(nxt).Sort(new LableComparer(LableComparer.SortOrder.Asc));
            }
            else
            {
                lTc.GetList(prvs).Sort(new LableComparer(LableComparer.SortOrder.Dsc));
                lTc.GetList(nxt).Sort(new LableComparer(LableComparer.SortOrder.Dsc));
            }

            if (lTc.GetList(prvs).Count > 1 && lTc.GetList(nxt).Count != 0)
            {
                Label l_1 = (Label)lTc.GetList(prvs)[lTc.GetList(prvs).Count - 2];
                Label l_2 = (Label)lTc.GetList(prvs)[lTc.GetList(prvs).Count - 1];
                if (!l_2.PieceOut)
                {
                    if (lTc.GetList(nxt).Count > 0)
                    {
                        Label l_3 = (Label)lTc.GetList(nxt)[0];
                        bool mvd;
                        if (o == Order.Right)
                        {
                            mvd = MoveDown(l_1, l_2, l_3);
                        }
                        else
                        {
                            mvd = MoveDown(l_3, l_2, l_1);
                        }
                        // If that move was refused, it falls back to moving the first label of
                        // prvs down by its overlap with the last of nxt, guarded by the second
                        // label of prvs.
                        if (lTc.GetList(prvs).Count > 1 && !mvd)
                        {
                            l_1 = (Label)lTc.GetList(prvs)[0];
                            l_2 = (Label)lTc.GetList(nxt)[lTc.GetList(nxt).Count - 1];
                            l_3 = (Label)lTc.GetList(prvs)[1];
                            if (!l_1.PieceOut)
                                MoveDown(l_2, l_1, l_3);
                        }
                    }

                }
            }
        }

        /// <summary>
        /// Moves l2 down by the height of its overlap with l1 plus a 2-unit gap; an overlap of
        /// height 5 moves it 7. With no overlap it does nothing and returns false.
        /// </summary>
        private static bool MoveDown(Label l1, Label l2)
        {
            RectangleF r2 = IntersectSctn(l1, l2);
            float pext = r2.Height;
            RectangleF r = new RectangleF(l2.Bounds.X, l2.Bounds.Y + pext + 2, l2.Bounds.Width, l2.Bounds.Height);
            if (pext != 0)
            {
                l2.Bounds = r;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Same downward move, but refused when the new rectangle would intersect l3.
        /// </summary>
        private static bool MoveDown(Label l1, Label l2, Label l3)
        {
            RectangleF r2 = IntersectSctn(l1, l2);
            float pext = r2.Height;
            RectangleF r = new RectangleF(l2.Bounds.X, l2.Bounds.Y + pext + 2, l2.Bounds.Width, l2.Bounds.Height);
            if (!r.IntersectsWith(l3.Bounds) && pext != 0)
            {
                l2.Bounds = r;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Moves l2 up by the overlap height plus 2, only when the overlap height is non-zero.
        /// </summary>
        private static bool MoveUp(Label l1, Label l2)
        {
            RectangleF r2 = IntersectSctn(l1, l2);
            float pext = r2.Height;
            RectangleF r = new RectangleF(l2.Bounds.X, l2.Bounds.Y - pext - 2, l2.Bounds.Width, l2.Bounds.Height);
            if (pext != 0)
            {
                l2.Bounds = r;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Same upward move, refused when the new rectangle would intersect l3.
        /// </summary>
        private static bool MoveUp(Label l1, Label l2, Label l3)
        {
            RectangleF r2 = IntersectSctn(l1, l2);
            float pext = r2.Height;
            RectangleF r = new RectangleF(l2.Bounds.X, l2.Bounds.Y - pext - 2, l2.Bounds.Width, l2.Bounds.Height);
            if (!r.IntersectsWith(l3.Bounds) && pext != 0)
            {
                l2.Bounds = r;
                return true;
            }
            return false;
        }
	}

    

   
}
