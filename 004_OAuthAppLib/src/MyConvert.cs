/*
 * Turns loosely typed values, including database nulls, into strings, numbers, booleans and dates,
 * and adds Unix-time and minutes-to-hours helpers. Each IsX check first rejects null, DBNull and
 * blank values through IsNullOrEmpty, then tries System.Convert and reports only whether it threw.
 * Each ToX calls its IsX and converts again only on success; otherwise it returns zero, false or
 * DateTime.MinValue.
 */
using System;

namespace OAuthAppLib
{
    public class MyConvert
    {
        public static bool IsNullOrEmpty(object value)
        {
            if (value == null) return true;
            if (value == System.DBNull.Value) return true;
            // The trim makes whitespace-only strings count as empty, so "   " returns true.
            return value.ToString().Trim() == string.Empty;
        }

        public static string ToString(object value)
        {
            // Null, DBNull and blank values all come back as an empty string, so a value of "  "
            // loses its spaces.
            if (IsNullOrEmpty(value)) return string.Empty;
            return value.ToString();
        }

        public static bool IsInt16(object value)
        {
            if (IsNullOrEmpty(value)) return false;
            try
            {
                // The converted value is thrown away; only whether Convert throws matters. For
                // example, "40000" fails because it is above Int16's maximum of 32767.
                value = System.Convert.ToInt16(value);
                return true;
            }
            catch { return false; }
        }

        public static bool IsInt32(object value)
        {
            if (IsNullOrEmpty(value)) return false;
            try
            {
                value = System.Convert.ToInt32(value);
                return true;
            }
            catch { return false; }
        }

        public static bool IsInt64(object value)
        {
            if (IsNullOrEmpty(value)) return false;
            try
            {
                value = System.Convert.ToInt64(value);
                return true;
            }
            catch { return false; }
        }

        public static bool IsSingle(object value)
        {
            if (IsNullOrEmpty(value)) return false;
            try
            {
                value = System.Convert.ToSingle(value);
                return true;
            }
            catch { return false; }
        }

        public static bool IsDouble(object value)
        {
            if (IsNullOrEmpty(value)) return false;
            try
            {
                value = System.Convert.ToDouble(value);
                return true;
            }
            catch { return false; }
        }

        public static bool IsDecimal(object value)
        {
            if (IsNullOrEmpty(value)) return false;
            try
            {
                value = System.Convert.ToDecimal(value);
                return true;
            }
            catch { return false; }
        }

        public static bool IsDateTime(object value)
        {
            if (IsNullOrEmpty(value)) return false;
            try
            {
                value = System.Convert.ToDateTime(value);
                return true;
            }
            catch { return false; }
        }

        public static short ToInt16(object value)
        {
            // A zero result cannot tell a real "0" apart from input that failed to convert.
            return IsInt16(value) ? System.Convert.ToInt16(value) : (short)0;
        }

        public static int ToInt32(object value) 
        {
            return IsInt32(value) ? System.Convert.ToInt32(value) : 0;
        }

        public static long ToInt64(object value)
        {
            return IsInt64(value) ? System.Convert.ToInt64(value) : 0;
        }

        public static float ToSingle(object value)
        {
            return IsSingle(value) ? System.Convert.ToSingle(value) : 0;
        }

        public static double ToDouble(object value)
        {
            return IsDouble(value) ? System.Convert.ToDouble(value) : 0;
        }

        public static decimal ToDecimal(object value)
        {
            return IsDecimal(value) ? System.Convert.ToDecimal(value) : decimal.Zero;
        }

        public static bool ToBoolean(object value)
        {
            if (IsNullOrEmpty(value)) return false;
            try
            {
                // For strings, Convert.ToBoolean accepts only "True" or "False", ignoring case,
                // and throws on anything else.
                return System.Convert.ToBoolean(value);
            }
            catch
            {
                // Numeric fallback: "1" becomes 1 and then true, "0" becomes false, and any
                // nonzero integer is true.
                return IsInt32(value) ? System.Convert.ToBoolean(System.Convert.ToInt32(value)) : false;
            }
        }

        public static DateTime ToDateTime(object value)
        {
            // DateTime.MinValue stands for a missing or unparsable date.
            return IsDateTime(value) ? System.Convert.ToDateTime(value) : DateTime.MinValue;
        }

        public static DateTime FromUnixTime(long unixTime)
        {
            var epoch = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);
            // The result has Kind Utc. For example, 86400 gives 1970-01-02 00:00 UTC.
            return epoch.AddSeconds(unixTime);
        }

        public static long ToUnixTime(DateTime date)
        {
            DateTime epoch = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);
            // DateTime subtraction ignores Kind, so a local time is measured as if it were UTC.
            // Fractional seconds are rounded by Convert.ToInt64 to the nearest value, with ties
            // going to even.
            return Convert.ToInt64((date - epoch).TotalSeconds);
        }

        public static bool InRange(DateTime dateToCheck, DateTime startDate, DateTime endDate)
        {
            // Both ends are inclusive, so a date equal to startDate or endDate is in range.
            return dateToCheck >= startDate && dateToCheck <= endDate;
        } 

        public static string GetHM(int mins)
        {
            // Minutes are not zero-padded, so 125 gives "2:5".
            return (mins / 60).ToString() + ":" + (mins % 60).ToString();
        }

    }
}
