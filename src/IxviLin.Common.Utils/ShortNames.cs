/*
 * Shortens names of nine or more characters to a six-character prefix plus '~' and a counter. The
 * prefixes already used are tracked in static state that a call with startNew resets, so a call
 * that passes startNew true must come first.
 */
using System.Collections.Generic;
using System.Globalization;

namespace IxviLin.Common.Utils
{
  public static class ShortNames
  {
    private static Dictionary<string, int> _used;
    public static string GenerateShortName(string original, bool startNew)
    {
      if (startNew)
      {
        _used = new Dictionary<string, int>();
      }
      // Names of up to eight characters pass through unchanged and are not recorded.
      if (original.Length < 9)
      {
        return original;
      }
      var result = original.Substring(0, 6);
      if (_used.ContainsKey(result))
      {
        var nmbr = _used[result] + 1;
        // After ~0 to ~9 have been used for one six-character prefix, the eleventh name falls back
        // to a five-character prefix, e.g. "abcde~0" and then "abcde~1". The five-character
        // counter has no cap, and the six-character entry stays at 9.
        if (nmbr > 9)
        {
          result = original.Substring(0, 5);
          if (_used.ContainsKey(result))
          {
            nmbr = _used[result] + 1;
            _used[result] = nmbr;
          }
          else
          {
            _used.Add(result, 0);
            nmbr = 0;
          }
        }
        else
        {
          _used[result] = nmbr;
        }
        result += '~' + nmbr.ToString(CultureInfo.InvariantCulture);
      }
      else
      {
        _used.Add(result, 0);
        result += "~0";
      }
      return result;
    }
  }

}
