/*
 * Loads a movement file into guide paths, control points and control point types, then generates
 * new control points along a path from a user spec. readbefore drives the load: AsyReader splits
 * the file into sections, and GPATH lines become GuidePath objects keyed by name. CPOINT lines are
 * attached to the path named in their at clause, and CPOINTTYPE lines are registered in
 * CPointType's static table. readafter then reads the trailing text so AsyWriter can write the
 * whole file back.
 */
using System;
using System.Collections;
namespace PathEditor
{
    public class MvtSystem
    {
        #region PROPERTIES

        public AsyWriter asyWriter
        {
            get { return _asyWriter; }
            set { _asyWriter = value; }
        }
        public UserSpec Spec
        {
            get { return _us; }
            set { _us = value; }
        }
        public Hashtable gpathsHash
        {
            get { return _gpaths; }
            set { _gpaths = value; }
        }

        public string filename
        {
            get { return _filename; }
            set { _filename = value; }
        }

        public AsyReader asyReader
        {
            get { return _asyReader; }
            set { _asyReader = value; }
        }

        #endregion PROPERTIES

        private Hashtable _gpaths;
        private AsyReader _asyReader;
        private String _filename;
        private UserSpec _us;
        private ArrayList _cptypeArr;
        private AsyWriter _asyWriter;
        /// <summary>
        /// Length units of the loaded file, copied from the reader; null if the file had no UNITS
        /// line.
        /// </summary>
        public string mUnits;

        public MvtSystem()
        { }

        /// <summary>
        /// Each call starts a new path table, but the static type and point tables are not cleared.
        /// </summary>
        public void readbefore(String filename)
        {
            _gpaths = new Hashtable();
            
            _asyReader = new AsyReader(filename);
            this.filename = filename;
            _asyReader.getLines();
            mUnits = _asyReader.mUnits;
            getGPaths();

            _cptypeArr = new ArrayList();

            getExistingCPoints();
            getCPointTypes();


        }

        /// <summary>
        /// Must follow readbefore, which creates the reader and leaves it positioned after the
        /// control point section.
        /// </summary>
        public void readafter()
        {
            _asyReader.getAfterLines();
        }
        

        /// <summary>
        /// Stores the path under GuidePath.Reverse of its name, not under gp.name as getGPaths
        /// does.
        /// </summary>
        public MvtSystem(GuidePath gp)
        {
            _gpaths = new Hashtable();
            gpathsHash.Add(GuidePath.Reverse(gp.name), gp);
            
        }

        private void getGPaths()
        {
            string gpaths = asyReader.gpath;
            string[] gpaths_array = gpaths.Split('\n');

            // Stops one element early because the section ends with a newline, which leaves an
            // empty last element; only lines containing GPATH name become paths.
            for (int i = 0; i < gpaths_array.Length - 1; i++)
            {
                if(gpaths_array[i].Contains("GPATH name"))
                { 
                GuidePath gp = new GuidePath(gpaths_array[i],asyReader.mUnits);
                gpathsHash[gp.name] = gp;
                }
            }
        }

        private void getExistingCPoints()
        {
             
            string cpoints = asyReader.cpoint;
            string[] cpoints_array = cpoints.Split('\n');

            // Points whose at path names no loaded GuidePath are still created, and so still enter
            // ControlPoint.sAllCPoints, but are attached to no path.
            foreach(string cpoint_line in cpoints_array)
            {
                if (cpoint_line == "")
                    continue;
                ControlPoint cpoint = new ControlPoint(cpoint_line);
                GuidePath gp = (GuidePath)gpathsHash[cpoint.myPath];
                if (gp != null)
                    gp.existingPoints.Add(cpoint);

            }
        }

        public void getCPointTypes()
        {
            string types = asyReader.cpointType;
            string[] types_array = types.Split('\n');

            // Uses the same one-short bound as getGPaths; each constructed type registers itself,
            // so the result is not kept.
            for (int index = 0, size = types_array.Length; index < size-1; index++)
                new CPointType(types_array[index]);
            
        }

        public override string ToString()
        {
            string toReturn = "";
            
            foreach(GuidePath path in gpathsHash.Values)
                toReturn += path.ToString()+"\n";
            return toReturn;
        }

        /// <summary>
        /// Appends generated points to path.addedPoints without clearing it, and records spec on
        /// the path. Spacing and squeeze distance are converted from the spec's units to mUnits.
        /// Existing distances plus a sentinel are sorted; from each one, points are laid backwards
        /// every spacing until they fall below the segment's lower limit, and then one squeeze
        /// point may go midway in the remaining gap.
        /// </summary>
        public void placeAddedPoints(GuidePath path, UserSpec spec, double length)
        {
            double distBetweenPoints, squeezeDistance, 
                firstPointDist;
            double lastExistPoint = 0, distFromStart;
            int pointsPlaced = 0;
            int nextAutoId = 0;
            // Generated names are prefix_path_N, with N counting from 0 across the whole path.
            string prefix = spec.prefix + "_" + path.name;

            distBetweenPoints = spec.distanceBetweenPoints * Support.UtilLibrary.ConvertFromToUnits(spec.distanceunits, this.mUnits);
            squeezeDistance = spec.squeezeDistance * Support.UtilLibrary.ConvertFromToUnits(spec.squeezeunits, this.mUnits);
            firstPointDist = distBetweenPoints / 2;

            path.mUserSpec = spec;
            ArrayList pointDist = new ArrayList();

            foreach (ControlPoint pt in path.existingPoints)
                pointDist.Add(Double.Parse(pt.distFromStart));
            // Example with no existing points, length 100, spacing 30 and squeeze 5: the sentinel
            // is 115 and points go at 85, 55 and 25. The gap end is 115 minus 90, which is 25, and
            // since 25 minus 5 is at least 0 plus 5, a squeeze point goes at 12.5.
            pointDist.Add(length + firstPointDist); //add extra one past the end.

            pointDist.Sort();
            double workingDist;
            foreach (double dist in pointDist)
            {
                distFromStart = dist;
                workingDist = distFromStart - distBetweenPoints; //start first pt back one dist

                // The first segment's limit is half a spacing; later segments stop one full
                // spacing above the previous existing point.
                while (workingDist >=firstPointDist) //place backwards down the path.
                {
                    ControlPoint point = new ControlPoint(spec, string.Format("{0}_{1}", prefix, nextAutoId++), path.name, workingDist.ToString());
                    path.addedPoints.Add(point);
                    pointsPlaced++;
                    workingDist -= distBetweenPoints;
                }

                //placing the squeeze point.
                //check to see if there's room between the existing points

                if ((distFromStart - (pointsPlaced * distBetweenPoints)) - squeezeDistance >=  (lastExistPoint + squeezeDistance))
                {
                    // The gap end is the lowest point just placed, or the segment's own point if
                    // none fit. The squeeze point needs squeezeDistance of room on both sides and
                    // sits midway between the previous existing point and that gap end.
                    ControlPoint point = new ControlPoint(spec, string.Format("{0}_{1}", prefix, nextAutoId++), path.name, ((lastExistPoint + ((distFromStart - (pointsPlaced * distBetweenPoints)) - lastExistPoint) / 2).ToString()));
                    path.addedPoints.Add(point);
                }
                // The current distance becomes the lower bound for the next segment.
                lastExistPoint = distFromStart;
                firstPointDist = lastExistPoint + distBetweenPoints;
                pointsPlaced = 0;
            }
        }
    }

}
