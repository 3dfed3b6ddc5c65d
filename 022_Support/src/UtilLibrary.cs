/*
 * Supplies two independent static helpers: a process-wide counter that hands out increasing
 * integer IDs, and a lookup that returns the multiplier for turning a length in one unit into
 * another. The conversion finds the target unit first, then the source unit, comparing both
 * without regard to case. Missing or unknown unit names give a factor of 1.0, so the caller's
 * value comes back unchanged.
 */
using System;

namespace Support
{
    
    public class UtilLibrary
    {
		/// <summary>
		/// Shared by every caller of NewId; it starts at 0, so the first ID handed out is 1, and
		/// the sequence restarts with each new process.
		/// </summary>
		private static int mCount = 0;

		/// <summary>
		/// Get the next unique ID
		/// </summary>
		/// <returns>Unique ID</returns>
		public static int NewId()
		{
			// Pre-increment returns the updated value, so successive calls yield 1, 2, 3 and so
			// on.
			return ++mCount;
		}

       

		/// <summary>
		/// Returns the factor to multiply a length in 'from' units by to get 'to' units; for
		/// example, from "feet" to "inches" gives 12.0, so 3 feet becomes 36 inches. Recognized
		/// names are inches, feet, miles, micrometers, millimeters, centimeters, meters and
		/// kilometers.
		/// </summary>
		public static double ConvertFromToUnits( string from, string to )
		{
			// A null or empty name gives the identity factor instead of an exception.
			if( string.IsNullOrEmpty( from ) || string.IsNullOrEmpty( to ) )
			{
				return 1.0;
			}

			// The outer switch selects the target unit; invariant-culture lowercasing lets
			// "Meters" and "METERS" reach the same case whatever the current culture is.
			switch( to.ToLowerInvariant() )
			{
				case "inches":
					switch( from.ToLowerInvariant() )
					{
						case "inches":
							return 1.0;
						case "feet":
							return 12.0;
						case "miles":
							return 63360.0;
						case "micrometers":
							return 3.937007874015748e-05;
						case "millimeters":
							return 0.03937007874015748;
						case "centimeters":
							return 0.39370078740157477;
						case "meters":
							return 39.37007874015748;
						case "kilometers":
							return 39370.07874015748;
					}
					// An unrecognized source unit leaves the inner switch here and falls through
					// to the default 1.0 at the end.
					break;
				case "feet":
					switch( from.ToLowerInvariant() )
					{
						case "inches":
							return 0.08333333333333333;
						case "feet":
							return 1.0;
						case "miles":
							return 5280.0;
						case "micrometers":
							return 3.2808398950131235e-06;
						case "millimeters":
							return 0.0032808398950131233;
						case "centimeters":
							return 0.03280839895013123;
						case "meters":
							return 3.2808399;
						case "kilometers":
							return 3280.839895013123;
					}
					break;
				case "miles":
					switch( from.ToLowerInvariant() )
					{
						case "inches":
							return 1.5782828282828283e-05;
						case "feet":
							return 0.0001893939393939394;
						case "miles":
							return 1.0;
						case "micrometers":
							return 6.21371192237334e-10;
						case "millimeters":
							return 6.21371192237334e-07;
						case "centimeters":
							return 6.21371192237334e-06;
						case "meters":
							return 0.000621371192237334;
						case "kilometers":
							return 0.621371192237334;
					}
					break;
				case "micrometers":
					switch( from.ToLowerInvariant() )
					{
						case "inches":
							return 25400.0;
						case "feet":
							return 304800.0;
						case "miles":
							return 1.609344e+09;
						case "micrometers":
							return 1.0;
						case "millimeters":
							// Metric rows scale 1.0 by a power of ten; 1 millimeter is 1000
							// micrometers.
							return 1.0 * 1000.0;
						case "centimeters":
							return 1.0 * 10000.0;
						case "meters":
							return 1.0 * 1000000.0;
						case "kilometers":
							return 1.0 * 1000000000.0;
					}
					break;
				case "millimeters":
					switch( from.ToLowerInvariant() )
					{
						case "inches":
							return 25.4;
						case "feet":
							return 304.8;
						case "miles":
							return 1.609344e+06;
						case "micrometers":
							return 1.0 * 0.001;
						case "millimeters":
							return 1.0;
						case "centimeters":
							return 1.0 * 10.0;
						case "meters":
							return 1.0 * 1000.0;
						case "kilometers":
							return 1.0 * 1000000.0;
					}
					break;
				case "centimeters":
					switch( from.ToLowerInvariant() )
					{
						case "inches":
							return 2.54;
						case "feet":
							return 30.48;
						case "miles":
							return 160934.4;
						case "micrometers":
							return 1.0 * 0.0001;
						case "millimeters":
							return 1.0 * 0.1;
						case "centimeters":
							return 1.0;
						case "meters":
							return 1.0 * 100.0;
						case "kilometers":
							return 1.0 * 100000.0;
					}
					break;
				case "meters":
					switch( from.ToLowerInvariant() )
					{
						case "inches":
							// For example, from "inches" to "meters" returns 0.0254, so 10 inches
							// becomes 0.254 meters.
							return 0.0254;
						case "feet":
							return 0.3048;
						case "miles":
							return 1609.344;
						case "micrometers":
							return 1.0 * 0.000001;
						case "millimeters":
							return 1.0 * 0.001;
						case "centimeters":
							return 1.0 * 0.01;
						case "meters":
							return 1.0;
						case "kilometers":
							return 1.0 * 1000.0;
					}
					break;
				case "kilometers":
					switch( from.ToLowerInvariant() )
					{
						case "inches":
							return 2.54e-05;
						case "feet":
							return 0.0003048;
						case "miles":
							return 1.609344;
						case "micrometers":
							return 1.0 * 0.000000001;
						case "millimeters":
							return 1.0 * 0.000001;
						case "centimeters":
							return 1.0 * 0.00001;
						case "meters":
							return 1.0 * 0.001;
						case "kilometers":
							return 1.0;
					}
					break;
			}
			// Reached when either unit name is not in the table, so the value passes through
			// unconverted.
			return 1.0;
		}

	}
}
