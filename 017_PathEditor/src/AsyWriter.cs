/*
 * Writes the loaded movement system back to a text file in the section order AsyReader splits it
 * into: the saved header and guide path text, one line per registered CPointType, the original
 * CPOINT lines, the points each GuidePath added, and the saved trailing text. Owner must be set
 * through the constructor or the property before writeFile runs. The copy helpers keep a .bak copy
 * before the loaded file is overwritten, or copy a .orig file over the given name; both print
 * IOException messages instead of throwing.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
namespace PathEditor
{
    public class AsyWriter
    {
        #region PROPERTIES

        public MvtSystem Owner
        {
            get { return _mvtSys; }
            set { _mvtSys = value; ; }
        }
        #endregion PROPERTIES

        private MvtSystem _mvtSys;

       


        public AsyWriter()
        {}
        public AsyWriter(MvtSystem mvtS)
        {
            _mvtSys = mvtS;
        }
        public void getOriginalFile(string filename)
        {
            // Append ".orig" to the existing filename.
            string sourcePath = String.Format("{0}.orig", filename);
            FileInfo fi = new FileInfo(sourcePath);
            // Copy sourcePath to filename.
            try
            {
                // true will overwrite the destination file if it  exists.
                fi.CopyTo(filename, true);
                System.Console.WriteLine("{0} was copied to {1}.", sourcePath, filename);
            }
            catch (IOException e)
            {
                System.Console.WriteLine(e.Message);
            }
        }

        public void backupFile(string filename)
        {
            string destPath = String.Format("{0}.bak", filename);
            FileInfo fi = new FileInfo(filename);
            try
            {
                // true will overwrite the destination file if it  exists.
                fi.CopyTo(destPath, true);
                System.Console.WriteLine("{0} was copied to {1}.", filename, destPath);
            }
            catch (IOException e)
            {
                System.Console.WriteLine(e.Message);
            }
        }
       

        /// <summary>
        /// The backup is taken only when the target string equals the loaded filename exactly, so a
        /// different spelling of the same path skips it.
        /// </summary>
        public void writeFile(string _filename)
        {
            if(_filename == Owner.filename)
                backupFile(Owner.filename);
            StreamWriter sw = new StreamWriter(_filename);
            // The CPOINTTYPE text read from the file is not written back; the types come from the
            // static registry instead, which holds the parsed types and any created since.
            sw.Write(Owner.asyReader.before);
            sw.Write(Owner.asyReader.gpath);

            //write out control point types
            foreach (CPointType cpt in CPointType.sCpointTypes.Values)
                sw.WriteLine(cpt.ToString());

            // Original control points are copied as they were read, and each path's generated
            // points follow them.
            sw.Write(Owner.asyReader.cpoint);
            foreach (DictionaryEntry path in Owner.gpathsHash)
            {
                GuidePath guidePath = (GuidePath)path.Value;
                foreach (ControlPoint cpoint in guidePath.addedPoints)
                {
                    sw.WriteLine(cpoint.ToString());
                }
            }
            // after holds only what has been read so far, so readafter must run before this for
            // the trailing text to be complete.
            sw.Write(Owner.asyReader.after);
            sw.Close();
        }

    }
}
