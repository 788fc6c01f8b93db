/*
 * Provides plane 2D geometry: points, vectors with a cached length and angle, and colored polygons
 * whose vertices can be moved, scaled and rotated about a base point. Subtracting two points gives
 * a vector, and adding a vector to a point gives a new point. Every polygon transform therefore
 * rebuilds each vertex as a fresh CPointXY from point–vector arithmetic instead of editing
 * coordinates in place. CVectorXY.Rotate goes through polar form via Length and Angle and back,
 * and CPolygonXY.Rotate relies on it. A polygon's color comes from an index looked up in
 * Functions.RGBArray.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace GEDLL
{
    /// <summary>
    /// Mutable point whose arithmetic operators always return new instances and never change their
    /// operands.
    /// </summary>
    public class CPointXY
    {
        private double m_x;
        private double m_y;

        public CPointXY()
        {
        }

        public CPointXY(double x, double y)
        {
            m_x = x;
            m_y = y;
        }

        /// <summary>
        /// Copies the coordinates of pt, so the new point shares no object with it; a null pt
        /// throws when its X is read.
        /// </summary>
        public CPointXY(CPointXY pt)
        {
            m_x = pt.X;
            m_y = pt.Y;
        }

        public double X
        {
            get
            {
                return m_x;
            }
            set
            {
                m_x = value;
            }
        }

        public double Y
        {
            get
            {
                return m_y;
            }
            set
            {
                m_y = value;
            }
        }

        public CVectorXY AsVector()
        {
            return new CVectorXY(X, Y);
        }

        /// <summary>
        /// Point minus point gives the displacement from p2 to p1, e.g. (5,7) - (2,3) = vector
        /// (3,4).
        /// </summary>
        public static CVectorXY operator -(CPointXY p1, CPointXY p2)
        {
            return new CVectorXY(p1.X - p2.X, p1.Y - p2.Y);
        }

        /// <summary>
        /// Adds coordinates component by component; with the / operator this averages points, e.g.
        /// ((0,0)+(4,2))/2 = (2,1).
        /// </summary>
        public static CPointXY operator +(CPointXY p1, CPointXY p2)
        {
            return new CPointXY(p1.X + p2.X, p1.Y + p2.Y);
        }

        public static CPointXY operator /(CPointXY pt, double n)
        {
            return new CPointXY(pt.X / n, pt.Y / n);
        }

        public static CPointXY operator +(CPointXY pt, CVectorXY v)
        {
            return new CPointXY(pt.X + v.X, pt.Y + v.Y);
        }

        public static CPointXY operator -(CPointXY pt, CVectorXY v)
        {
            return new CPointXY(pt.X - v.X, pt.Y - v.Y);
        }

        /// <summary>
        /// Compares coordinates with exact double equality, so points that differ only by rounding,
        /// such as results of Rotate, compare unequal. Null equals only null.
        /// </summary>
        public static bool operator ==(CPointXY pt1, CPointXY pt2)
        {
            if (object.ReferenceEquals(pt1, null) || object.ReferenceEquals(pt2, null))
            {
                return object.ReferenceEquals(pt1, pt2);
            }

            return pt1.X == pt2.X && pt1.Y == pt2.Y;
        }

        public static bool operator !=(CPointXY pt1, CPointXY pt2)
        {
            return !(pt1 == pt2);
        }

        /// <summary>
        /// Built from the coordinates, so points that Equals matches share a hash code.
        /// </summary>
        public override int GetHashCode()
        {
            return X.GetHashCode() ^ Y.GetHashCode();
        }

        /// <summary>
        /// Agrees with == on coordinates, but also requires the same runtime type, so an instance
        /// of a derived type never equals a plain CPointXY with the same coordinates.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }

            if (object.ReferenceEquals(this, obj))
            {
                return true;
            }

            if (this.GetType() != obj.GetType())
            {
                return false;
            }

            CPointXY ptxy = (CPointXY)obj;
            return X == ptxy.X && Y == ptxy.Y;
        }
    }

    //2d vector class
    public class CVectorXY
    {
        /// <summary>
        /// Length and angle are cached; the two flags mark the cache stale whenever X or Y is
        /// assigned through the properties.
        /// </summary>
        private double m_x;
        private double m_y;
        private double m_ang;
        private double m_length;
        private bool m_angCalculated;
        private bool m_lengthCalculated;
        private double m_pi2;

        public double X
        {
            get
            {
                return m_x;
            }
            set
            {
                m_x = value;
                m_lengthCalculated = false;
                m_angCalculated = false;
            }
        }

        public double Y
        {
            get
            {
                return m_y;
            }
            set
            {
                m_y = value;
                m_lengthCalculated = false;
                m_angCalculated = false;
            }
        }

        /// <summary>
        /// The property setters already clear both cache flags. m_pi2 must be set here because
        /// Angle, DeltaTo and Invert read it.
        /// </summary>
        public CVectorXY(double x, double y)
        {
            X = x;
            Y = y;
            m_angCalculated = false;
            m_lengthCalculated = false;
            m_pi2 = Math.PI * 2;
        }

        public CPointXY AsPoint()
        {
            return new CPointXY(X, Y);
        }

        /// <summary>
        /// Returns a new vector with the same length, turned counterclockwise by delta radians,
        /// e.g. (1,0) turned by π/2 gives about (0,1) after floating-point rounding. The
        /// zero-length case returns early because Angle divides Y by Length.
        /// </summary>
        public CVectorXY Rotate(double delta)
        {
            if (Length == 0)
            {
                return new CVectorXY(0, 0);
            }

            double ang = Angle + delta;

            return new CVectorXY(Length * Math.Cos(ang), Length * Math.Sin(ang));
        }

        public double Length
        {
            get
            {
                if (!m_lengthCalculated)
                {
                    m_length = Math.Sqrt(X * X + Y * Y);
                    m_lengthCalculated = true;
                }
                return m_length;
            }
        }

        /// <summary>
        /// Counterclockwise angle from +X in radians, within [0, 2π). Asin(Y/Length) only spans
        /// -π/2..π/2, so the branches move it into the right quadrant: (-1,1) gives π/4, then π-π/4
        /// = 3π/4; (-1,-1) gives -π/4, then π+π/4 = 5π/4; (1,-1) gives -π/4, then 2π-π/4 = 7π/4.
        /// </summary>
        public double Angle
        {
            get
            {
                if (!m_angCalculated)
                {
                    m_ang = Math.Asin(Y / Length);
                    if (m_ang < 0)
                    {
                        if (X < 0)
                        {
                            m_ang = Math.PI - m_ang;
                        }
                        else
                        {
                            m_ang = m_pi2 + m_ang;
                        }
                    }
                    else
                    {
                        if (X < 0)
                        {
                            m_ang = Math.PI - m_ang;
                        }
                    }
                    
                    m_angCalculated = true;
                }
                
                return m_ang;
            }
        }

        /// <summary>
        /// Counterclockwise turn from this vector to v, wrapped into [0, 2π). For example, going
        /// from angle 3π/2 to π/2 gives a raw difference of -π, which becomes π.
        /// </summary>
        public double DeltaTo(CVectorXY v)
        {
            double delta = v.Angle - Angle;
            if (delta < 0)
            {
                delta += m_pi2;
            }

            return delta;
        }

        /// <summary>
        /// Negates in place through the fields rather than the setters, so the cached length stays
        /// valid. A cached angle is turned by π and wrapped, e.g. 3π/2 becomes π/2.
        /// </summary>
        public void Invert()
        {
            m_x *= -1;
            m_y *= -1;
            if (m_angCalculated)
            {
                m_ang = (m_ang + Math.PI)%m_pi2;
            }
        }

        //vector math functions

        public static CVectorXY operator +(CVectorXY v1, CVectorXY v2)
        {
            return new CVectorXY(v1.X + v2.X, v1.Y + v2.Y);
        }

        public static CVectorXY operator -(CVectorXY v1, CVectorXY v2)
        {
            return new CVectorXY(v1.X - v2.X, v1.Y - v2.Y);
        }

        public static CVectorXY operator *(CVectorXY v, double n)
        {
            return new CVectorXY(v.X * n, v.Y * n);
        }

        public static CVectorXY operator /(CVectorXY v, double n)
        {
            return new CVectorXY(v.X / n, v.Y / n);
        }
    }

    /// <summary>
    /// Vertices are kept in insertion order. Move, Scale and Rotate replace each list entry with a
    /// new point, so vertex objects held elsewhere keep their old coordinates.
    /// </summary>
    public class CPolygonXY
    {
        private List<CPointXY> m_lstVertex;
        private Color m_color;
        private int m_colorIndex;

        public CPolygonXY()
        {
            m_lstVertex = new List<CPointXY>();
            m_color = Color.Black;
            m_colorIndex = -1;
        }

        /// <summary>
        /// The color is copied, but the color index is not and stays 0. The vertex points are
        /// cloned, so transforming the copy leaves pol unchanged.
        /// </summary>
        public CPolygonXY(CPolygonXY pol)
        {
            //deep copy
            m_color = pol.Color;
            m_lstVertex = new List<CPointXY>();
            foreach (CPointXY ptxy in pol.m_lstVertex)
            {
                m_lstVertex.Add(new CPointXY(ptxy));
            }
        }

        public void AddVertex(double x, double y)
        {
            CPointXY ptxy = new CPointXY(x, y);
            m_lstVertex.Add(ptxy);
        }

        /// <summary>
        /// Returns the live list, so callers that add or remove entries change this polygon
        /// directly.
        /// </summary>
        public List<CPointXY> Vertices
        {
            get
            {
                return m_lstVertex;
            }
        }

        /// <summary>
        /// The setter reads Functions.RGBArray only when the index changes. Indexes below 1, above
        /// 255, or equal to 7 give black, and setting the same index again keeps the current color.
        /// </summary>
        public int ColorIndex
        {
            get
            {
                return m_colorIndex;
            }
            set
            {
                if (value != m_colorIndex)
                {
                    if (value < 1 || value > 255 || value == 7)
                    {
                        m_color = Color.Black;
                    }
                    else
                    {
                        m_color = Color.FromArgb((int)Functions.RGBArray[value, 0], (int)Functions.RGBArray[value, 1], (int)Functions.RGBArray[value, 2]);
                    }
                }

                m_colorIndex = value;
            }
        }

        public Color Color
        {
            get
            {
                return m_color;
            }
        }

        /// <summary>
        /// With no vertices all four values stay 0. For vertices (2,5), (-1,3), (4,1) the result is
        /// {-1, 1, 4, 5}.
        /// </summary>
        public double[] GetBoundingBox()
        {
            //returns {min x, min y, max x, max y}
            double[] box = new double[4];
            double minx = 0;
            double miny = 0;
            double maxx = 0;
            double maxy = 0;

            for (int i = 0; i < m_lstVertex.Count; i++)
            {
                if (i == 0)
                {
                    minx = maxx = m_lstVertex[i].X;
                    miny = maxy = m_lstVertex[i].Y;
                }
                else
                {
                    if (m_lstVertex[i].X < minx)
                    {
                        minx = m_lstVertex[i].X;
                    }
                    if (m_lstVertex[i].X > maxx)
                    {
                        maxx = m_lstVertex[i].X;
                    }
                    if (m_lstVertex[i].Y < miny)
                    {
                        miny = m_lstVertex[i].Y;
                    }
                    if (m_lstVertex[i].Y > maxy)
                    {
                        maxy = m_lstVertex[i].Y;
                    }
                }
            }
            box[0] = minx;
            box[1] = miny;
            box[2] = maxx;
            box[3] = maxy;

            return box;
        }

        public void Move(CVectorXY offsetVec)
        {
            for (int i = 0; i < m_lstVertex.Count; i++)
            {
                m_lstVertex[i] = m_lstVertex[i] + offsetVec;
            }
        }

        /// <summary>
        /// Each vertex moves along its line from basePt by the factor scale: basePt (10,10), vertex
        /// (12,14) and scale 2 give offset (2,4)*2 = (4,8), so the new vertex is (14,18). A scale
        /// of 0 collapses every vertex onto basePt.
        /// </summary>
        public void Scale(CPointXY basePt, double scale)
        {
            for (int i = 0; i < m_lstVertex.Count; i++)
            {
                m_lstVertex[i] = basePt + (m_lstVertex[i] - basePt) * scale;
            }
        }

        /// <summary>
        /// Turns each vertex counterclockwise about basePt by delta radians through
        /// CVectorXY.Rotate. A vertex equal to basePt stays there because of that method's
        /// zero-length early return.
        /// </summary>
        public void Rotate(CPointXY basePt, double delta)
        {
            for (int i = 0; i < m_lstVertex.Count; i++)
            {
                m_lstVertex[i] = basePt + (m_lstVertex[i] - basePt).Rotate(delta);
            }
        }
    }
}
