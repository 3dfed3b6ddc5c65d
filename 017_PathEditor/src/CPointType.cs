/*
 * Describes a named control point type and keeps every type in the static sCpointTypes dictionary
 * keyed by name. A type is built either from a parsed CPOINTTYPE line or from a bare name with
 * default values. ToString writes the line back with the same keywords the parser accepts. Each
 * type also builds a ListViewItem row showing its settings, and colour indices 0 to 15 map to
 * drawing colours and colour names, with anything else treated as blue.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Drawing;

namespace PathEditor
{
    public class CPointType
    {
        /// <summary>
        /// Shared registry read by AsyWriter and UserSpec.Create; the last type stored under a name
        /// replaces any earlier one.
        /// </summary>
        public static Dictionary<string, CPointType> sCpointTypes = new Dictionary<string, CPointType>();
        /// <summary>
        /// A capacity equal to this value's text, "2147483647", is shown as Infinite in the list
        /// row.
        /// </summary>
        public static int mASIINFINITE = Int32.MaxValue;
        /// <summary>
        /// Replaced by a new item on each set_lvitems call, so a row already added to a ListView
        /// keeps showing its old values.
        /// </summary>
        public ListViewItem mLvitem;

        #region PROPERTIES

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public string capacity
        {
            get { return _capacity; }
            set { _capacity = value; }
        }

        public string releaseRule
        {
            get { return _releaseRule; }
            set { _releaseRule = value; }
        }

        public string releaseNum
        {
            get { return _releaseNum; }
            set { _releaseNum = value; }
        }

        public string releaseUnits
        {
            get { return _releaseUnits; }
            set { _releaseUnits = value; }
        }

        public string alignment
        {
            get { return _alignment; }
            set { _alignment = value; }
        }

        public string enrouteLimit
        {
            get { return _enrouteLimit; }
            set { _enrouteLimit = value; }
        }

        public string scale
        {
            get { return _scale; }
            set { _scale = value; }
        }

        public string color
        {
            get { return _color; }
            set { _color = value; }
        }

        public string namerotate
        {
            get { return _namerotate; }
            set { _namerotate = value; }
        }

        public string namescale
        {
            get { return _namescale; }
            set { _namescale = value; }
        }
#endregion PROPERTIES

        /// <summary>
        /// The field initializer runs before the line constructor, so that constructor's lookup of
        /// this.type always looks for a type named DefaultControlPoint.
        /// </summary>
        public string type = "DefaultControlPoint";
        private string _name;
        private string _type;
        private string _capacity;
        private string _releaseRule;
        private string _releaseNum;
        private string _releaseUnits;
        private string _alignment;
        private string _enrouteLimit;
        private string _scale;
        private string _color;
        private string _namerotate;
        private string _namescale;
        private string _visible;

        /// <summary>
        /// Maps a colour index held as text: "3" gives Yellow, while "-1" (the default) or any
        /// non-numeric text gives Blue.
        /// </summary>
        public static Color sGetColor(string _color)
        {
        switch(_color)
        {

            case "0":
                return Color.Black;
                
            case "1": 
                return Color.Red;

            case "2":
                return Color.Green;
                
            case "3": 
                return Color.Yellow;
                
            case "4":
                return Color.Blue;
                
            case "5":
                return Color.Magenta;                
                
            case "6":
                return Color.Cyan;
                
            case "7":
                return Color.White;
                
            case "8":
                return Color.LightGray;
                
            case "9":
                return Color.DarkGray;
                
            case "10":
                return Color.Brown;
                
            case "11":
                return Color.LightBlue;
                
            case "12":
                return Color.Purple;
                
            case "13":
                return Color.Orange;
                
            case "14":
                return Color.LightGreen;
                
            case "15":
                return Color.LightYellow;
 
            default:
                return Color.Blue;}
        }


        /// <summary>
        /// Same index order as sGetColor but returns the colour's name for display; out-of-range
        /// values such as -1 give "Blue".
        /// </summary>
        public static string sGetColorIndex(int _index)
        {
            switch (_index)
            {
                case 0:
                    return "Black";
                case 1:
                    return "Red";
                case 2:
                    return "Green";
                case 3:
                    return "Yellow";
                case 4:
                    return "Blue";
                case 5:
                    return "Magenta";
                case 6:
                    return "Cyan";
                case 7:
                    return "White";
                case 8:
                    return "LightGray";
                case 9:
                    return "DarkGray";
                case 10:
                    return "Brown";
                case 11:
                    return "LightBlue";
                case 12:
                    return "Purple";
                case 13:
                    return "Orange";
                case 14:
                    return "LightGreen";
                case 15:
                    return "LightYellow";
 
                default:
                    return "Blue";
            }
        }

        /// <summary>
        /// Compares Name on each value instead of using the dictionary key, and returns null when
        /// no type matches.
        /// </summary>
        public static CPointType findbyname(string _name)
        {
            foreach(CPointType cpoint in CPointType.sCpointTypes.Values)
                if(cpoint.Name == _name)
                    return cpoint;
            return null;
        }

        /// <summary>
        /// Resets every setting and then rebuilds the list row; the releaseRule and alignment set
        /// here match the values ToString falls back to.
        /// </summary>
        private void set_defaults()
        {
            Name = _name;
            capacity = "Infinite";
            releaseRule = "distance";
            releaseNum = "0";
            releaseUnits = "Feet";
            alignment = "leadingpap";
            enrouteLimit = "Infinite";
            color = "-1";
            scale = "1";
            namerotate = "0";
            namescale = "1";
            type = "DefaultControlPoint";
            set_lvitems();
        }
        /// <summary>
        /// Columns after the name are capacity, release number with units, scale, colour name, name
        /// rotation, name scale and en-route limit; color must hold integer text because int.Parse
        /// is applied to it.
        /// </summary>
        public void set_lvitems()
        {
            mLvitem = new ListViewItem();
            mLvitem.Text = _name;
            if(capacity == mASIINFINITE.ToString())
                mLvitem.SubItems.Add("Infinite");
            else
            mLvitem.SubItems.Add(capacity);
            mLvitem.SubItems.Add(releaseNum + " " + releaseUnits);
            mLvitem.SubItems.Add(scale);
            mLvitem.SubItems.Add(sGetColorIndex(int.Parse(color))); 
            mLvitem.SubItems.Add(namerotate);
            mLvitem.SubItems.Add(namescale);
            mLvitem.SubItems.Add(enrouteLimit);
        }

        public CPointType()
        {
        }
        /// <summary>
        /// Builds a default type named by the first array element and registers it, replacing any
        /// type already stored under that name.
        /// </summary>
        public CPointType(string[]_name)
        {
            Name = _name[0];
            set_defaults();
            sCpointTypes[Name] = this;
        }

        /// <summary>
        /// Token 0 is the CPOINTTYPE keyword and is skipped; each later keyword takes its value
        /// from the token after it.
        /// </summary>
        public CPointType(string line)
        {
            string[] split_up = line.Split();
            int i = 1;
            int id;
            string new_name;
            CPointType old;
            // When a DefaultControlPoint type is registered, its values seed this one, but
            // releaseRule and alignment are not copied and stay null until parsed. Otherwise
            // defaults are applied, which also builds a list row before the name is known.
            if (sCpointTypes.ContainsKey(this.type))
            {
                capacity = sCpointTypes[this.type].capacity;
                releaseNum = sCpointTypes[this.type].releaseNum;
                releaseUnits = sCpointTypes[this.type].releaseUnits;
                scale = sCpointTypes[this.type].scale;
                color = sCpointTypes[this.type].color;
                namerotate = sCpointTypes[this.type].namerotate;
                namescale = sCpointTypes[this.type].namescale;
                enrouteLimit = sCpointTypes[this.type].enrouteLimit;

            }
            else
                set_defaults();

            // Example: "CPOINTTYPE name Stop release time 5 sec cap 3" sets Name to Stop (i goes 1
            // to 3), release time 5 sec (3 to 7) and cap 3 (7 to 9). A keyword with no value after
            // it makes GetValue read past the array.
            while( i < split_up.Length)
            {
               
                string token = (string)split_up.GetValue(i);
                string s;
                switch(token)
                {
                    case "name":
                        Name = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "type":
                        type = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "cap":
                        capacity = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    // Only distance and time rules carry a number and units, so i advances by 4
                    // for them and by 2 for other rules.
                    case "release":
                        s = (string)split_up.GetValue(i + 1);
                        releaseRule = s;
                        if (s == "distance" || s == "time")
                        {
                            releaseNum = (string)split_up.GetValue(i + 2);
                            releaseUnits = (string)split_up.GetValue(i + 3);
                            i += 2;
                        }
                        i += 2;
                        break;
                    case "align":
                        alignment = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "limit":
                        enrouteLimit= (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "color":
                        color = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "scale":
                        scale = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "nrot":
                        namerotate = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    case "nscale":
                        namescale = (string)split_up.GetValue(i + 1);
                        i += 2;
                        break;
                    // Unknown tokens, including the empty ones Split produces for repeated spaces,
                    // are skipped one at a time.
                    default:
                        Console.WriteLine("Bad token");
                        i += 1;
                        break;

                }
            }
            // On a name clash the type already registered is renamed to the first free Name_N,
            // counting from 1, and this new type takes the plain name; with Stop and Stop_1 taken,
            // the old Stop becomes Stop_2.
            if (sCpointTypes.ContainsKey(this.Name))
            {
                id = 0;
                new_name = this.Name;
                do
                {
                    id++;
                } while (sCpointTypes.ContainsKey(Name + "_" + id));


                new_name += "_" + id;
                old = sCpointTypes[this.Name];
                sCpointTypes.Remove(this.Name);
                old.Name = new_name;
                // The old type's row text changes too, so a ListView already showing it displays
                // the new name.
                old.mLvitem.Text = new_name;
                sCpointTypes.Add(old.Name, old);

            }
            
            this.set_lvitems();
            sCpointTypes[Name] = this;
                

        }
            
        /// <summary>
        /// Removes the registry entry by name, then removes the ListView's first selected row, so
        /// that row must be the one for _name and at least one row must be selected.
        /// </summary>
        public static void delete(String _name, ListView _lv)
        {
            sCpointTypes.Remove(_name);
            _lv.Items[_lv.SelectedIndices[0]].Remove();
        
        }

        /// <summary>
        /// Output writes releaseRule and alignment, falling back to "distance" and "leadingpap"
        /// when unset, and every type except DefaultControlPoint names DefaultControlPoint as
        /// its type.
        /// </summary>
        public override string ToString()
        {
            string toReturn = String.Format("CPOINTTYPE name {0} ", Name);
            if (Name != "DefaultControlPoint")
                toReturn += "type DefaultControlPoint ";
            string rule = releaseRule ?? "distance";
            if (rule == "distance" || rule == "time")
                toReturn += String.Format("release {0} {1} {2} ", rule, releaseNum, releaseUnits);
            else
                toReturn += String.Format("release {0} ", rule);
            if (capacity != null)
                toReturn += String.Format("cap {0} ", capacity);
            toReturn += String.Format("align {0} ", alignment ?? "leadingpap");
            if(enrouteLimit != null)
                toReturn += String.Format("limit {0} ",enrouteLimit);
            
            if (scale != null)
            toReturn += String.Format("scale {0} ", scale);
            if (color != null)
                toReturn += String.Format("color {0} ", color);
            if (namerotate != null)
                toReturn += String.Format("nrot {0} ", namerotate);
            if (namescale != null)
                toReturn += String.Format("nscale {0} ", namescale);
            // Every fragment ends with a space, so only the last one is trimmed; the keywords
            // written match the ones the line constructor parses, so the output can be read back.
            if (toReturn.EndsWith(" "))
                toReturn = toReturn.Substring(0, toReturn.Length - 1);
            return toReturn;

            
        }
    
    }
}
