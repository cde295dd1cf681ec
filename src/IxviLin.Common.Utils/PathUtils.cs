/*
 * Converts between absolute and relative Windows paths by string comparison only, without touching
 * the file system. Each public method stores its two arguments in static fields, which the private
 * helpers then read, so a helper depends on the last public call. RelativePath compares lowercased
 * copies, so its results are lowercase.
 */
using System;
using System.Linq;

namespace IxviLin.Common.Utils
{
    public static class PathUtils
    {
        private static string _primary;
        private static string _secondary;

        public static string RelativePath(string primary, string secondary)
        {
            _primary = primary.ToLowerInvariant();
            _secondary = secondary.ToLowerInvariant();

            // Paths on different drives or UNC servers cannot be related, so the second path is
            // returned unchanged with its original case.
            if (!IsSameDrive()) return secondary;

            return CreateRelativePath();
        }

        public static string AbsolutePath(string primary, string relative)
        {
            _primary = primary;
            _secondary = relative;
            if (IsAbsolutePath()) return relative;

            return CreateAbsolutePath();
        }

        private static bool IsSameDrive()
        {
            // Paths of two characters or fewer are treated as being on different drives.
            if (_primary.Length > 2 && _secondary.Length > 2)
            {
                if (_primary.StartsWith("\\") && _secondary.StartsWith("\\"))
                {
                    // Takes the server name of a UNC path, e.g. "\\srv\share" gives "srv".
                    var primarySite = _primary.Substring(2, _primary.IndexOf('\\', 2) - 2);
                    var secondarySite = _secondary.Substring(2, _secondary.IndexOf('\\', 2) - 2);

                    return primarySite == secondarySite;
                }

                return _primary[0] == _secondary[0];
            }
            return false;
        }

        private static string CreateRelativePath()
        {
            var minLength = Math.Min(_primary.Length, _secondary.Length);

            var start = -1;
            for (int i = 0; i < minLength; i++)
            {
                if (_primary[i] != _secondary[i])
                {
                    start = i;
                    break;
                }
            }

            // One path is a prefix of the other, but the split is not at a separator, e.g.
            // "c:\data" and "c:\database". Moving start back treats the last folder as different.
            if (start == -1 && _primary.Length != _secondary.Length && _primary[minLength - 1] != '\\'
                && (_primary.Length > minLength ? _primary : _secondary)[minLength] != '\\')
            {
                start = minLength - 1; // last folder names differ only in their trailing characters
            }

            if (start == -1)
            {
                if (_primary.Length == _secondary.Length) return ""; // same path

                // The second path lies below the first, e.g. "c:\a" and "c:\a\b\c" give "\b\c".
                if (_primary.Length < _secondary.Length)
                    return _secondary.Substring(_primary.Length);

                // The second path is an ancestor of the first, e.g. "c:\a\b\c" and "c:\a" give one
                // "..\" for each of the two extra levels: "..\..\".
                var pathLevels = GetDirectoryLevels(_primary.Substring(_secondary.Length));
                var relPath = "";
                for (int i = 0; i < pathLevels; i++)
                {
                    relPath += "..\\";
                }
                return relPath;
            }

            // Moves back to the start of the folder where the paths differ, e.g. "c:\a\bx" and
            // "c:\a\by\z" give start 5, one level, and the result "..\by\z".
            start = _primary.LastIndexOf('\\', start) + 1; // handle same folder name at start
            var levels = GetDirectoryLevels(_primary.Substring(start));
            var path = "";
            for (int i = 0; i < levels; i++)
            {
                path += "..\\";
            }
            return path + _secondary.Substring(start);
        }

        /// <summary>
        /// Counts only non-empty segments, so doubled or trailing separators add no level.
        /// </summary>
        private static int GetDirectoryLevels(string path)
        {
            return path
                .Split(new[] { '\\' })
                .Count(level => level.Length > 0);
        }

        /// <summary>
        /// Absolute means a UNC path or a drive form such as "x:\". Anything shorter than three
        /// characters counts as relative.
        /// </summary>
        private static bool IsAbsolutePath()
        {
            // is there enough length to work with?
            if (_secondary.Length < 3) return false;

            // is it a UNC path
            if (_secondary.StartsWith(@"\\")) return true;

            // is it a local disk
            if (_secondary.Substring(1, 2) == ":\\") return true;

            return false;
        }

        private static string CreateAbsolutePath()
        {
            // Plain joining with no ".." handling. The primary path must end with a separator,
            // e.g. "c:\a\" and "b" give "c:\a\b".
            return _primary + _secondary;
        }
    }
}
