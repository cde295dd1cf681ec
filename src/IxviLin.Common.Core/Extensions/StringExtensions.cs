using System;
using System.Linq;
using System.Text.RegularExpressions;

namespace IxviLin.Common.Core.Extensions
{
    public static class StringExtensions
    {
        /// <summary>
        /// Performs ToUpperInvariant on a string. 
        /// Empty strings are returned unchanged instead of throwing an exception.
        /// </summary>
        /// <param name="s"></param>
        /// <returns></returns>
        public static string ToUpperInvariantRobust(this string s)
        {
            // Null input also yields an empty string.
            if (string.IsNullOrEmpty(s))
            {
                return "";
            }

            return s.ToUpperInvariant();
        }

        public static string ToUnderscored(this string s)
        {
            if (string.IsNullOrEmpty(s))
            {
                return "";
            }

            // Each run of whitespace becomes a single underscore, for example "a  b" becomes
            // "a_b".
            return Regex.Replace(s, @"\s+", "_");
        }

        /// <summary>
        /// A null string is found only if null is among the arguments.
        /// </summary>
        public static bool In(this string s, params string[] args)
        {
            return args.Contains(s);
        }

        /// <summary>
        /// Returns a specified position word from the input string.
        /// If pos is negative, the rest of the string starting at word -pos is returned.
        /// Eg.
        ///   GetWord("abc def ghi", 1)   = "def"
        ///   GetWord("abc def ghi", 2)   = "ghi"
        ///   GetWord("abc def ghi", -1)  = "def ghi"
        ///   GetWord("abc def ghi", -2)  = "ghi"
        ///   GetWord("abc def ghi", 0)   = "abc"
        /// </summary>
        /// <param name="s"></param>
        /// <param name="pos"></param>
        /// <returns></returns>
        public static string GetWord(this string s, int pos)
        {
            bool fromFront = true;
            if (pos < 0)
            {
                fromFront = false;
                pos = -pos;
            }

            int wordStart = 0;
            int currentPosition = 0;
            int wordEnd = 0;
            //Skip initial spaces
            while (currentPosition < s.Length && char.IsWhiteSpace(s[currentPosition]))
            {
                currentPosition++;
            }

            // Word positions are zero-based, so pos is skipped past by pos+1 iterations; a missing
            // word gives an empty string.
            for (int curWord = 0; curWord <= pos; curWord++)
            {
                if (currentPosition >= s.Length)
                {
                    return "";
                }

                wordStart = currentPosition;
                wordEnd = currentPosition;
                while (wordEnd < s.Length && !char.IsWhiteSpace(s[wordEnd]))
                {
                    wordEnd++;
                }

                currentPosition = wordEnd + 1;
                while (currentPosition < s.Length && char.IsWhiteSpace(s[currentPosition]))
                {
                    currentPosition++;
                }
            }

            if (fromFront)
            {
                return s.Substring(wordStart, wordEnd - wordStart);
            }

            // For negative positions the rest of the string, trailing spaces included, is
            // returned.
            return s.Substring(wordStart);
        }

        /// <summary>
        /// Counts the whitespaces in front of the string.
        /// Returns 0 for empty strings
        /// </summary>
        /// <param name="s"></param>
        /// <returns></returns>
        public static int LeftWhitespace(this string s)
        {
            if (string.IsNullOrEmpty(s))
            {
                return 0;
            }

            int whitespaceCounter = 0;
            while (whitespaceCounter < s.Length && char.IsWhiteSpace(s[whitespaceCounter]))
            {
                whitespaceCounter++;
            }

            return whitespaceCounter;
        }
    }
}
