/*
 * Holds one release entry parsed from the version page and orders entries by program version, so a
 * list of them can be sorted. The third constructor argument serves as the change-log anchor. A
 * "dev" or "int" prefix in any case marks the entry as an internal build, which then gets the
 * plain change-log address without an anchor.
 */
using System;

namespace IxviLin.Common.Utils.VersionCheck
{
  internal class VersionInfo : IComparable<VersionInfo>
  {
    internal Version ProgVersion { get; private set; }
    internal DateTime ReleaseDate { get; private set; }
    internal string UrlChangeLog { get; private set; }
    internal bool IsInternalVersion { get; private set; }

    public VersionInfo(Version ver, DateTime rel, string url)
    {
      ProgVersion = ver;
      ReleaseDate = rel;
      if (url.ToLowerInvariant().StartsWith("dev") ||
         url.ToLowerInvariant().StartsWith("int"))
      {
        IsInternalVersion = true;
        UrlChangeLog = Expand(null);
      }
      else
      {
        IsInternalVersion = false;
        UrlChangeLog = Expand(url);
      }
    }

    public int CompareTo(VersionInfo other)
    {
      return Compare(this, other);
    }

    /// <summary>
    /// When both versions are present they compare normally. A null version sorts after any
    /// non-null one, e.g. comparing 1.0 with null gives -1, and two nulls are equal.
    /// </summary>
    internal int Compare(VersionInfo first, VersionInfo second)
    {
      if (first.ProgVersion != null && second.ProgVersion != null)
      {
        return first.ProgVersion.CompareTo(second.ProgVersion);
      }
      if (first.ProgVersion == null && second.ProgVersion == null)
      {
        return 0;
      }
      if (first.ProgVersion != null)
      {
        return -1;
      }
      return 1;
    }

    private string Expand(string anchor)
    {
      if (anchor == null)
      {
        return "https://www.pipeline-app.example/support/change-logs";
      }
      // An empty anchor also gives the plain address rather than one ending in '#'.
      if (anchor.Length < 1)
      {
        return "https://www.pipeline-app.example/support/change-logs";
      }
      return "https://www.pipeline-app.example/support/change-logs#" + anchor;
    }
  }
}
