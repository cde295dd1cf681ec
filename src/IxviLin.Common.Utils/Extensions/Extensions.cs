/*
 * Extension helpers for converting and tidying values: reading doubles from database-style
 * objects, writing doubles as strings with NaN as an empty cell, adding to lists without
 * duplicates, null-tolerant trimming and casing of strings, parsing enums, and joining a
 * StringCollection with commas. The helpers are independent and share no state.
 */
using System.Collections.Generic;
using System.Globalization;

// KISS: Looks complicated but makes coding easier.

namespace IxviLin.Common.Utils.Extensions
{
  public static class DoubleExtensions
  {
    public static double ToDoubleZero(this double d, object o)
    {
      if (o.ToString() == "")
      {
        return 0.0;
      }
      if (o == System.DBNull.Value)
      {
        return 0.0;
      }
      return System.Convert.ToDouble(o);
    }
    public static string ToStringNaN(this double d)
    {
      if (double.IsNaN(d))
      {
        return null; // empty cell
      }
      // Invariant culture keeps '.' as the decimal separator on every machine, e.g. 1.5 gives
      // "1.5".
      return d.ToString(CultureInfo.InvariantCulture);
    }
    public static bool IsZeroOrNaN(this double d)
    {
      if (double.IsNaN(d)) { return true; }
      if (d == 0.0) { return true; }
      return false;
    }
  }
  public static class ListExtensions
  {
    public static void AddIfNotExist<T>(this List<T> list, T item)
    {
      if (!list.Contains(item))
      {
        list.Add(item);
      }
    }
  }
  public static class StringExtensions
  {
    /// <summary>
    /// Null and empty input both give "", so callers never get null back.
    /// </summary>
    public static string TrimRobust(this string s)
    {
      if (string.IsNullOrEmpty(s))
      {
        return "";
      }
      return s.Trim();
    }
    public static string TrimRobust(this string s, char[] trimChars)
    {
      if (string.IsNullOrEmpty(s))
      {
        return "";
      }
      return s.Trim(trimChars);
    }
    public static string FirstCharToUpper(this string s)
    {
      if (string.IsNullOrEmpty(s))
      {
        return "";
      }
      // A single character is only upper-cased; a longer string keeps its first character upper
      // and lowers the rest, e.g. "hELLO" gives "Hello".
      if (s.Length < 2)
      {
        return s.ToUpperInvariant();
      }
      return s.Substring(0, 1).ToUpperInvariant() + s.Substring(1).ToLowerInvariant();
    }
    public static string CorrectAmpersand(this string s)
    {
      if (string.IsNullOrEmpty(s))
      {
        return "";
      }
      // A string under four characters can't contain " && ", so it is returned unchanged.
      if (s.Length < 4)
      {
        return s;
      }
      return s.Replace(" && ", " & ");
    }
    public static double ToDoubleNaN(this string s)
    {
      double d;
      // Parsing uses the current culture; null or unparsable text gives NaN instead of throwing.
      if (double.TryParse(s, out d))
      {
        return d;
      }
      return double.NaN;
    }
  }

  public static class EnumExtensions
  {
    public static T ToEnum<T>(this string s)
    {
      // Enum.Parse is case-sensitive and throws for names that aren't members of T.
      return (T)System.Enum.Parse(typeof(T), s);
    }

    /// <summary>
    /// There is (still) no string conversion for StringCollection.
    /// </summary>
    public static string AsString(this System.Collections.Specialized.StringCollection s)
    {
      // The result starts as null, so an empty collection returns null rather than ""; items are
      // joined with ", ", e.g. "a" and "b" give "a, b".
      string result = null;
      for (var i = 0; i < s.Count; i++)
      {
        if (i > 0)
        {
          result += ", ";
        }
        result += s[i].ToString(CultureInfo.InvariantCulture);
      }
      return result;
    }
  }
}
