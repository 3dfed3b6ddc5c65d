/*
 * Reads a text file line by line and splits it into sections with a small state machine. The
 * sections are the header text before the first GPATH line, the guide path lines, the CPOINTTYPE
 * lines, the CPOINT lines and the text after them, each kept as a newline-joined string. getLines
 * must run first: it returns at the first line after the control points and leaves the reader
 * open, so getAfterLines can read the rest into the after section. A header line containing UNITS
 * also sets mUnits.
 */
using System;
using System.IO;
namespace PathEditor
{
    public class AsyReader
    {
        /// <summary>
        /// One reader is shared by every read method, so each call continues where the previous one
        /// stopped; getLines and getAfterLines close it when they reach the end of the file.
        /// </summary>
        private TextReader tr;

        private string _before_gpath;

        private string _gpath;

        private string _cpointType;

        private string _cpoint;

        private string _after_cpoint;

        /// <summary>
        /// Collects the first lines of the after section; getLines and getAfterLines each add at
        /// most eight, each with its own counter.
        /// </summary>
        private string _after5;
        #region PROPERTIES

        public string before
        {
            get { return _before_gpath; }
            set { _before_gpath = value; }
        }

        public string gpath
        {
            get { return _gpath; }
            set { _gpath = value; }
        }

        public string cpointType
        {
            get { return _cpointType; }
            set { _cpointType = value; }
        }

        public string cpoint
        {
            get { return _cpoint; }
            set { _cpoint = value; }
        }

        public string after
        {
            get { return _after_cpoint; }
            set { _after_cpoint= value; }
        }

        public string after5
        {
            get { return _after5; }
            set { _after5 = value; }
        }
        #endregion PROPERTIES
        /// <summary>
        /// State values for getLines are only compared for equality, so their numeric order does
        /// not follow the order of the sections.
        /// </summary>
        public const int NO_STATE = 0;
        public const int READ_GPATH = 1;
        public const int READ_CPOINT_TYPE = 4;

        public const int READING_CPS = 2;

        public const int CPS_PLACED = 3;

        /// <summary>
        /// Current section, set by getLines and read by getAfterLines, which only stores text while
        /// it is CPS_PLACED.
        /// </summary>
        public int mystate;
        /// <summary>
        /// Set only when a header line contains "UNITS "; otherwise it stays null.
        /// </summary>
        public string mUnits;
        /// <summary>
        /// The file is opened at once, and every section starts as an empty string so later
        /// concatenation never meets null.
        /// </summary>
        public AsyReader(string filename)
        {
            tr = new StreamReader(filename);
            before = "";
            gpath = "";
            cpoint = "";
            after = "";
            after5 = "";
            cpointType = "";
        }

        /// <summary>
        /// Concatenates every remaining line with the line breaks dropped, so lines "a" and "b"
        /// give "ab"; it consumes the shared reader, so a later getLines sees nothing.
        /// </summary>
        public string getFileContents()
        {
            string line;
            string file = "";
            while ((line = tr.ReadLine()) != null)
                file += line;
            return file;
            
        }

        /// <summary>
        /// The state blocks run one after another for each line, so a line that changes the state
        /// is stored by the next block: the GPATH line lands in gpath, the first CPOINTTYPE or
        /// CPOINT line in its own section, and the first other line after them in after.
        /// </summary>
        public void getLines()
        {
            mystate = NO_STATE;
            string line;
            int count = 0;
            while ((line = tr.ReadLine()) != null)
            {
                if (line.Length > 0)
                {
                    if (mystate == NO_STATE)
                        if (line.Contains("UNITS "))
                        {
                            // The unit is the first non-empty word that does not contain UNITS,
                            // lowercased, so "UNITS Meters" gives "meters"; a line with no such
                            // word falls back to "feet".
                            string[] words = line.Split(' ');
                            foreach (string word in words)
                            {
                                if (word.Length > 0)
                                    if (!word.Contains("UNITS"))
                                    {
                                        mUnits = word.ToLower();
                                        break;
                                    }
                            }
                            if (string.IsNullOrEmpty(mUnits))
                                mUnits = "feet";
                            before = before + line + '\n';
                        }
                        else if (line[0] == 'G' && line.Contains("GPATH name"))
                            mystate = READ_GPATH;
                        else
                            before = before + line + '\n';
                    // Lines up to the first CPOINTTYPE or CPOINT line belong to the guide path
                    // section; a file with control points but no types goes straight to
                    // READING_CPS.
                    if (mystate == READ_GPATH)
                        if (line[0] == 'C' && line.Contains("CPOINTTYPE name"))
                            mystate = READ_CPOINT_TYPE;
                        else if (line[0] == 'C' && line.Contains("CPOINT name"))
                            mystate = READING_CPS;
                        else
                            gpath = gpath + line + '\n';

                    // Types are taken while lines contain CPOINTTYPE name; a CPOINT line moves on
                    // to the control points, and any other line skips the control point section
                    // and starts the after text.
                    if (mystate == READ_CPOINT_TYPE)
                        if (line[0] == 'C' && line.Contains("CPOINT name"))
                            mystate = READING_CPS;
                        else if (line.Contains("CPOINTTYPE name"))
                            cpointType = cpointType + line + '\n';
                        else
                            mystate = CPS_PLACED;

                    // Any line that is not a CPOINT line ends the control points and is stored
                    // below as the first after line.
                    if (mystate == READING_CPS)
                        if (line[0] != 'C' || !line.Contains("CPOINT name"))
                            mystate = CPS_PLACED;
                        else
                            cpoint = cpoint + line + '\n';

                    if (mystate == CPS_PLACED)
                    {
                        after = after + line + '\n';
                        if (count < 8)
                        {
                            after5 = after5 + line + '\n';
                            count += 1;
                        }
                    }
                    // Returning here leaves the reader open at the line after the first after
                    // line; getAfterLines continues from that position.
                    if (mystate == CPS_PLACED)
                        return;
                }
                else
                {
                    // line is empty in this branch, so each case appends nothing and blank lines
                    // are kept in no section.
                    switch (mystate)
                    {
                        case NO_STATE:
                            before += line;
                            break;
                        case READ_GPATH:
                            gpath += line;
                            break;
                        case READING_CPS:
                            cpoint += line;
                            break;
                        case CPS_PLACED:
                            after += line;
                            break;
                    }
                }
            }
            // Reached only when the file ends before any after line, so the reader is closed here
            // instead.
            tr.Close();
        }

        /// <summary>
        /// Continues on the shared reader after getLines has returned; non-empty lines are stored
        /// only while mystate is CPS_PLACED, and in any other state they are read and dropped.
        /// </summary>
        public void getAfterLines()
        {
            // This counter is separate from the one in getLines, so after5 can gain up to eight
            // more lines here.
            int count = 0;
            string line;
            while ((line = tr.ReadLine()) != null)
            {
                if (line.Length > 0)
                {
                    
                    if (mystate == CPS_PLACED)
                    {
                        after = after + line + '\n';
                        if (count < 8)
                        {
                            after5 = after5 + line + '\n';
                            count += 1;
                        }
                       
                    }
                }
                else
                {
                    switch (mystate)
                    {
                        case NO_STATE:
                            before += line;
                            break;
                        case READ_GPATH:
                            gpath += line;
                            break;
                        case READING_CPS:
                            cpoint += line;
                            break;
                        case CPS_PLACED:
                            after += line;
                            break;
                    }
                }
            }
            tr.Close();
        }

        /// <summary>
        /// Needed when reading stops before getLines or getAfterLines reaches the end of the file.
        /// </summary>
        public void close()
        {
            tr.Close();
        }
    }
}
