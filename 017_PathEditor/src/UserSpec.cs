/*
 * Describes how points are generated along a path: spacing and squeeze distance with their units,
 * a name prefix and the control point type to use. Specs live in the static sUserSpecs table by
 * name. Create and delete keep that table and a ListView row keyed by the same name in step, and
 * Create also makes sure the spec's type exists in CPointType's registry.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

namespace PathEditor
{
    public class UserSpec
    {
        public static Hashtable sUserSpecs = new Hashtable();
        #region PROPERTIES

        public string name
        {
            get { return _name; }
            set { _name = value; }
        }

        public double distanceBetweenPoints
        {
            get { return _distanceBetweenPoints; }
            set { _distanceBetweenPoints = value; }
        }

        public double squeezeDistance
        {
            get { return _squeezeDistance; }
            set { _squeezeDistance = value; }
        }

        public string prefix
        {
            get { return _prefix; }
            set { _prefix = value; }
        }

        public string controlpointtype
        {
            get { return _type; }
            set { _type = value; }
        }


        public string units
        {
            get { return _units; }
            set { _units = value; }
        }

       
        #endregion PROPERTIES

        private String _name;
        private double _distanceBetweenPoints;
        private double _squeezeDistance;
        private String _prefix;
        private string _type;
        private string _units;
        /// <summary>
        /// Units of distanceBetweenPoints and squeezeDistance; placeAddedPoints converts from them
        /// to the file's units.
        /// </summary>
        public string distanceunits;
        public string squeezeunits;
     
        public bool mIncludepath;

        /// <summary>
        /// Compares each value's name rather than the key, and returns null when none matches.
        /// </summary>
        public static UserSpec findbyname(string _name)
        {
            foreach (UserSpec spec in UserSpec.sUserSpecs.Values)
                if (spec.name == _name)
                    return spec;
            return null;

        }

        public UserSpec()
        {
        }

        /// <summary>
        /// New specs default to the UserSpecDefault type, which Create registers if it is missing.
        /// </summary>
        public UserSpec(string _name)
        {
            this.name = _name;
            this.controlpointtype = "UserSpecDefault";
        }

        public override String ToString()
        {
            String toReturn = "";

            // The name fragment has no trailing newline, so the distance text follows it on the
            // same line.
            toReturn += String.Format("Name: {0}", name);
            toReturn += String.Format("Distance between points: {0}\n", distanceBetweenPoints);
            toReturn += String.Format("Squeeze Distance: {0}\n", squeezeDistance);
            toReturn += String.Format("Prefix for new points: {0}\n", prefix);
            return toReturn;
        }

        /// <summary>
        /// Finds the row by its key, relying on Create having keyed the row by the spec name.
        /// </summary>
        public static void delete(String _name, ListView _lv)
        {
            sUserSpecs.Remove(_name); 
            _lv.Items[_lv.Items.IndexOfKey(_name)].Remove();
        }

        public static void Create(UserSpec _uc, ListView _lv)
        {
            sUserSpecs[_uc.name] = _uc;
            if (!CPointType.sCpointTypes.ContainsKey(_uc.controlpointtype))
            {
                // The array constructor already registers the new type, and the next line stores
                // the same object again.
                CPointType cpt = new CPointType(new string[]{_uc.controlpointtype});
                CPointType.sCpointTypes[_uc.controlpointtype] = cpt;
            }
            // The item key and text are both the spec name, so the lookups below and delete can
            // find the row by key.
            _lv.Items.Add(_uc.name, _uc.name, -1);
            
            _lv.Items[_uc.name].SubItems.Add(_uc.distanceBetweenPoints.ToString() + " " + _uc.distanceunits);
            _lv.Items[_uc.name].SubItems.Add(_uc.squeezeDistance.ToString() + " " + _uc.squeezeunits);
            _lv.Items[_uc.name].SubItems.Add(_uc.prefix);
            _lv.Items[_uc.name].SubItems.Add(_uc.controlpointtype);
            _lv.Items[_uc.name].EnsureVisible();
            _lv.Items[_uc.name].Selected = true;
            
        }
    }
}
