/*
 * Holds one guide-path segment, either straight or arc, read from a whitespace-separated line of
 * keyword/value pairs and written back in a similar keyword form by ToString. The string
 * constructor always creates the begin and end points, but creates the up and centre points only
 * when one of their keywords appears. Whether centerPoint exists decides how length() measures the
 * segment. Two ArrayLists of ControlPoint objects are printed as separate sections after the
 * header line.
 */
using System;
using System.Collections;
using Support;
namespace PathEditor
{
    public class GuidePath
    {
        private string _name;
        public string type;
        public Point3D begPoint;
        public Point3D endPoint;
        /// <summary>
        /// Stays null unless an upx, upy or upz key is read, and ToString then writes no up
        /// coordinates.
        /// </summary>
        private Point3D upPoint;
        /// <summary>
        /// Null means a straight segment; any cenx, ceny or cenz key creates it and so makes
        /// length() use the arc formula.
        /// </summary>
        public Point3D centerPoint;

        /// <summary>
        /// arc_length divides the absolute value by 3600, so 3600 is a full turn and 900 a quarter
        /// turn.
        /// </summary>
        public double angle;

        public string name { get => _name; set => _name = value; }

        /// <summary>
        /// Both lists are cast element by element to ControlPoint in ToString, so an element of any
        /// other type throws there.
        /// </summary>
        private ArrayList _pointsOnPath;
        public ArrayList existingPoints => _pointsOnPath;
        private ArrayList _newPointsAdded;
        public ArrayList addedPoints => _newPointsAdded;

        public UserSpec mUserSpec = null;

        /// <summary>
        /// Leaves centerPoint and upPoint null, so length() treats the segment as straight.
        /// </summary>
        public GuidePath()
        {
            _pointsOnPath = new ArrayList();
            _newPointsAdded = new ArrayList();
            begPoint = new Point3D();
            endPoint = new Point3D();
        }
        public GuidePath(string line, string units)
        {
            _pointsOnPath = new ArrayList();
            _newPointsAdded = new ArrayList();
            // Split() with no arguments splits on whitespace; runs of several spaces give empty
            // tokens, which the default branch passes over one at a time.
            string[] array = line.Split();
            // Index 1 skips the leading record word, such as the GPATH that ToString writes.
            int i = 1;
            begPoint = new Point3D();
            endPoint = new Point3D();
            while (i < array.Length)
            {
                string s;
                // A known key consumes itself and the next token; an unknown token moves on by
                // one. For "GPATH name A type line piece begx 2", the keys are read at indices 1,
                // 3 and 6, and "piece" at 5 falls to default. A key in last place with no value
                // makes GetValue throw, and Double.Parse throws on a value that is not a number in
                // the current culture.
                switch ((string)array.GetValue(i))
                {
                    case "name":
                        name = (string)array.GetValue(i + 1);
                        i = i + 2;
                        break;
                    case "type":
                        type = (string)array.GetValue(i + 1);
                        i = i + 2;
                        break;
                    case "begx":
                        s = (string)array.GetValue(i + 1);
                        begPoint.setX(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "begy":
                        s = (string)array.GetValue(i + 1);
                        begPoint.setY(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "begz":
                        s = (string)array.GetValue(i + 1);
                        begPoint.setZ(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "endx":
                        s = (string)array.GetValue(i + 1);
                        endPoint.setX(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "endy":
                        s = (string)array.GetValue(i + 1);
                        endPoint.setY(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "endz":
                        s = (string)array.GetValue(i + 1);
                        endPoint.setZ(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "upx":
                        // Created on first use so that any one of upx, upy or upz is enough.
                        if (upPoint == null) upPoint = new Point3D();
                        s = (string)array.GetValue(i + 1);
                        upPoint.setX(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "upy":
                        if (upPoint == null) upPoint = new Point3D();
                        s = (string)array.GetValue(i + 1);
                        upPoint.setY(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "upz":
                        if (upPoint == null) upPoint = new Point3D();
                        s = (string)array.GetValue(i + 1);
                        upPoint.setZ(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "cenx":
                        // Creating the centre here turns the segment into an arc for length().
                        if (centerPoint == null) centerPoint = new Point3D();
                        s = (string)array.GetValue(i + 1);
                        centerPoint.setX(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "ceny":
                        if (centerPoint == null) centerPoint = new Point3D();
                        s = (string)array.GetValue(i + 1);
                        centerPoint.setY(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "cenz":
                        if (centerPoint == null) centerPoint = new Point3D();
                        s = (string)array.GetValue(i + 1);
                        centerPoint.setZ(Double.Parse(s));
                        i = i + 2;
                        break;
                    case "angle":
                        s = (string)array.GetValue(i + 1);
                        angle = Double.Parse(s);
                        i = i + 2;
                        break;
                    default:
                        i = i + 1;
                        break;
                }
            }
        }
        /// <summary>
        /// Chooses the formula only by whether centerPoint is null; the value of angle does not
        /// affect the choice.
        /// </summary>
        public double length()
        {
            if (centerPoint != null)
            {
                return arc_length();
            }
            else
            {
                return straight_length(begPoint, endPoint);
            }
        }
        /// <summary>
        /// Euclidean distance in 3D, for example from (0,0,0) to (3,4,0) gives sqrt(9+16) = 5.
        /// </summary>
        public static double straight_length(Point3D begPoint, Point3D endPoint)
        {
            double len = 0.0;
            len = len + Math.Pow(endPoint.getX() - begPoint.getX(), 2);
            len = len + Math.Pow(endPoint.getY() - begPoint.getY(), 2);
            len = len + Math.Pow(endPoint.getZ() - begPoint.getZ(), 2);
            len = Math.Sqrt(len);
            return len;
        }
        /// <summary>
        /// Radius is the distance from the begin point to the centre, and the end point is not
        /// used. With r = 1 and angle = 900: 2π · 0.25 ≈ 1.571. An angle of -900 gives the same
        /// length.
        /// </summary>
        public double arc_length()
        {
            double r = straight_length(begPoint, centerPoint);
            double cirmf = 2 * Math.PI * r;
            cirmf = cirmf * (Math.Abs(angle) / 3600);
            return cirmf;
        }
        /// <summary>
        /// Writes one header line and then optional control-point sections on later lines, which
        /// the string constructor does not read back. Zero begin, end and up coordinates and a zero
        /// angle are left out. Numbers are formatted in the current culture.
        /// </summary>
        public override string ToString()
        {
            string res;
            res = "GPATH name ";
            res = res + name;
            // The literal "piece" token is skipped by the reader's default branch.
            res = res + String.Format(" type {0} piece", type);
            if (centerPoint != null)
            {
                // Zero coordinates are not written. If all three centre coordinates are zero, cenx
                // is still written, so reading the line back gives an arc segment.
                if (centerPoint.getX() != 0 || (centerPoint.getY() == 0 && centerPoint.getZ() == 0)) res = res + String.Format(" cenx {0}", centerPoint.getX());
                if (centerPoint.getY() != 0) res = res + String.Format(" ceny {0}", centerPoint.getY());
                if (centerPoint.getZ() != 0) res = res + String.Format(" cenz {0}", centerPoint.getZ());
            }
            if (begPoint != null)
            {
                if (begPoint.getX() != 0) res = res + String.Format(" begx {0}", begPoint.getX());
                if (begPoint.getY() != 0) res = res + String.Format(" begy {0}", begPoint.getY());
                if (begPoint.getZ() != 0) res = res + String.Format(" begz {0}", begPoint.getZ());
            }
            if (endPoint != null)
            {
                if (endPoint.getX() != 0) res = res + String.Format(" endx {0}", endPoint.getX());
                if (endPoint.getY() != 0) res = res + String.Format(" endy {0}", endPoint.getY());
                if (endPoint.getZ() != 0) res = res + String.Format(" endz {0}", endPoint.getZ());
            }
            if (upPoint != null)
            {
                if (upPoint.getX() != 0) res = res + String.Format(" upx {0}", upPoint.getX());
                if (upPoint.getY() != 0) res = res + String.Format(" upy {0}", upPoint.getY());
                if (upPoint.getZ() != 0) res = res + String.Format(" upz {0}", upPoint.getZ());
            }
            if (angle != 0)
                res = res + String.Format(" angle {0}", angle);
            // Each section is written only when its list is non-empty, and each point goes on its
            // own line.
            if (existingPoints.ToArray().Length > 0)
            {
                res = res + "\nCPoints\n";
                object[] points = existingPoints.ToArray();
                foreach (ControlPoint cp in points)
                {
                    res = res + cp.ToString() + '\n';
                }
            }
            if (addedPoints.ToArray().Length > 0)
            {
                res = res + "\nNew Points\n";
                object[] points = addedPoints.ToArray();
                foreach (ControlPoint cp in points)
                {
                    res = res + cp.ToString() + '\n';
                }
            }
            return res;
        }

        /// <summary>
        /// Copies the characters in reverse order, so "abc" becomes "cba"; an empty string gives an
        /// empty string.
        /// </summary>
        public static string Reverse(string argstr)
        {
            char[] chArray = new char[argstr.Length];
            int length = argstr.Length - 1;
            for (int index = 0; index <= length; ++index)
                chArray[index] = argstr[length - index];
            return new string(chArray);
        }

        /// <summary>
        /// Depends only on name, so two paths with the same name hash alike, and renaming a path
        /// changes its hash.
        /// </summary>
        public override int GetHashCode()
        {
            string str = PathEditor.GuidePath.Reverse(this.name);
            return str.GetHashCode();
        }
    }
}
