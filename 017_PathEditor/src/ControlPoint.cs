/*
 * Represents one control point at a distance along a named guide path. A point is built from a
 * CPOINT line, from a user spec when points are generated, or from list columns. Every constructor
 * ends in common_init, which assigns mId, fills the ListViewItem with name, path and type, builds
 * the cross-shaped jig and stores the point in the static sAllCPoints table by name. ToString
 * writes a CPOINT line using the keywords the line constructor reads.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace PathEditor
{
    public class ControlPoint
    {
        #region PROPERTIES

        public string name
        {
            get { return _name; }
            set { _name = value;
            }
        }

        public string type
        {
            get { return _type; }
            set { _type = value; }
        }

        public string myPath
        {
            get { return _myPath; }
            set { _myPath = value; }
        }

        public string distFromStart
        {
            get { return _distFromStart; }
            set { _distFromStart = value; }
        }

        #endregion PROPERTIES

        private string _name;
        private string _type;
        private string _myPath;
        private string _distFromStart;
        /// <summary>
        /// Name of the UserSpec that generated this point; only the UserSpec constructor sets it.
        /// </summary>
        public string mUserspec;

        private string capacity;
        private string releaseRule;
        private string releaseNum;
        private string releaseUnits;
        private string align;
        private string color;
        private string scale;
        private string namerotate;
        private string visible;
        /// <summary>
        /// Assigned in common_init from Support.UtilLibrary.NewId.
        /// </summary>
        public int mId;

        public GraphicsPath mJig = new GraphicsPath();
        public System.Windows.Forms.ListViewItem mLvitem = new System.Windows.Forms.ListViewItem();
        public GraphicsPath mShape = new GraphicsPath();
        /// <summary>
        /// Static table keyed by point name; a later point with the same name replaces the earlier
        /// entry.
        /// </summary>
        public static Hashtable sAllCPoints = new Hashtable();

        /// <summary>
        /// columns[0] becomes the name, and common_init also reads columns[1] and columns[2] for
        /// the list row, so the array needs at least three entries; path and distance stay null.
        /// </summary>
        public ControlPoint(string[] columns)
        {
            this.name = columns[0];
            common_init(columns);
        }
        /// <summary>
        /// The type comes from the spec's controlpointtype; distance is text, as placeAddedPoints
        /// passes the double's ToString.
        /// </summary>
        public ControlPoint(UserSpec _spec, string name, string path,
            string dist)
        {
            this.type = _spec.controlpointtype;
            this.mUserspec = _spec.name;
            this._name = name;
            this.myPath = path;
            this.distFromStart = dist;
            string[] columns = new string[3];
            columns[0] = name;
            columns[1] = path;
            columns[2] = type;
            common_init(columns);

        }


        /// <summary>
        /// Parses a CPOINT line after skipping token 0, with type defaulting to
        /// DefaultControlPoint. "cprel" is read as "release", "at" takes the path and the distance,
        /// and visible or invisible are single-token flags. For example, "CPOINT name P1 at Main
        /// 12.5 invisible" gives name P1, path Main, distance 12.5 and visible set to "invisible".
        /// </summary>
        public ControlPoint(string line)
        {
            string[] split_up = line.Split();
            int i = 1;
            this._type = "DefaultControlPoint";
            while (i < split_up.Length)
            {
                
                string token = (string)split_up.GetValue(i);
                string s;

                switch (token)
                {
                    case "name":
                        this._name = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "type":
                        this._type = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "cap":
                        this.capacity = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "cprel":
                    case "release":
                        s = (string)split_up.GetValue(i + 1);
                        this.releaseRule = s;
                        // Distance and time rules are followed by a number and units, so four
                        // tokens are consumed instead of two.
                        if (s == "distance" || s == "time")
                        {
                            this.releaseNum = (string)split_up.GetValue(i + 2);
                            this.releaseUnits = (string)split_up.GetValue(i + 3);
                            i += 2;
                        }
                        i += 2;
                        break;
                    case "align":
                        this.align = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "at":
                        this.myPath = (string)split_up.GetValue(i + 1);
                        this.distFromStart= (string)split_up.GetValue(i + 2);
                        i += 3;
                        break;
                    case "color":
                        this.color = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "scale":
                        this.scale = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "namerotate":
                        this.namerotate= (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "visible":
                        visible = "visible";
                        i += 1;
                        break;
                    case "invisible":
                        visible = "invisible";
                        i += 1;
                        break;
                    default:
                        Console.WriteLine("Bad token");
                        i += 1;
                        break;
                }
            }


            // The line must contain a name, because common_init uses it as the sAllCPoints key and
            // Hashtable rejects a null key.
            string[] columns = new string[3];
            columns[0] = this._name;
            columns[1] = this.myPath;
            columns[2] = this._type;
            common_init(columns);

           
        }

        /// <summary>
        /// Builds an X from two lines, (-100,-100) to (100,100) and (-100,100) to (100,-100);
        /// CloseFigure keeps them as separate figures so they are not joined.
        /// </summary>
        private void set_jig()
        {
           mJig.Reset();
           mJig.AddLine(new Point(-100, -100), new Point(100, 100));
           mJig.CloseFigure();
           mJig.AddLine(new Point(-100, 100), new Point(100, -100));
        }

        /// <summary>
        /// Draws mShape, not mJig, transformed by the given matrix on a copy so the stored shape
        /// stays untransformed.
        /// </summary>
        public void draw_controlpoint(ref Graphics _gfx, ref Matrix _mat, Color _color)
        {
            Pen mPen = new Pen(_color);

            using (GraphicsPath gpTemp = (GraphicsPath)this.mShape.Clone())
                {
                gpTemp.Transform(_mat);
                _gfx.DrawPath(mPen, gpTemp);
                }
        }

        /// <summary>
        /// Runs last in every constructor, after the name is set, because the name is the registry
        /// key and the row text.
        /// </summary>
        private void common_init(String [] columns)
        {
            this.mId = Support.UtilLibrary.NewId();
            this.mLvitem.Text = columns[0];
            this.mLvitem.SubItems.Add(columns[1]);
            this.mLvitem.SubItems.Add(columns[2]);
            set_jig();
            sAllCPoints[this.name] = this;
        }

        public override string ToString()
        {
            string toReturn = "CPOINT name ";
            toReturn += _name;
            if (this.type != null)
                toReturn += String.Format(" type {0}", type);
            // Only a numeric zero is left out; text such as "Infinite" is written as it is.
            if(capacity != null&&!(int.TryParse(capacity, out int cap) && cap == 0))
                toReturn += String.Format(" cap {0}", capacity);
            if (releaseRule != null)
            {
                toReturn += String.Format(" release {0}", releaseRule);
                if (releaseRule == "distance" || releaseRule == "time")
                    toReturn += String.Format(" {0} {1}", releaseNum, releaseUnits);
            }
            if(align != null)
                toReturn += String.Format(" align {0}", align);
            // The at clause is always written, even when the path or distance is null.
            toReturn += String.Format(" at {0} {1}", myPath, distFromStart);
            if (color != null)
                toReturn += String.Format(" color {0}", color);
            if (scale != null)
                toReturn += String.Format(" scale {0}", scale);
            if (namerotate != null)
                toReturn += String.Format(" namerotate {0}", namerotate);
            if (visible != null)
                toReturn += String.Format(" {0}", visible);
            
            return toReturn;
        }

        /// <summary>
        /// Reverses the character order, so "P12" becomes "21P".
        /// </summary>
        private static string reverse(string s)
        {
           char[] charArray = new char[s.Length];
           int len = s.Length - 1;

           for (int i = 0; i <= len; i++)
              charArray[i] = s[len - i];

           return new string(charArray);
        }

        /// <summary>
        /// Hashes the reversed name, so name must be non-null; Equals is not overridden, so
        /// equality stays by reference.
        /// </summary>
        public override int GetHashCode()
        {
            string reverseName = reverse(this.name);
            return reverseName.GetHashCode();

        }
    }
}
