/*
 * Checks online for newer program releases. It downloads a page from the configured version-check
 * URL, scans it for version, date and change-log entries, and builds plain-text and HTML messages
 * about them. Control runs from GetLatestAvailableVersions to AccessTheWebAsync and then
 * HandleContent, which calls FindVersion repeatedly. Each parsed entry goes out through the
 * private HasVersionFound event and is collected into _versions, and the end of the scan triggers
 * the filtering and message building. Failures go through Error, which sets ErrorOccurred and
 * Message instead of throwing, so callers subscribe to the public events and then read the
 * properties.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Threading.Tasks;

namespace IxviLin.Common.Utils.VersionCheck
{
  public class VersionCheck
  {
    public delegate void BusyEventHandler(object sender, BusyEventArgs e);
    public event BusyEventHandler BusyVersionChecking;
    public event EventHandler FinishedVersionCheck;

    /// <summary>
    /// A new list is created for each check in GetLatestAvailableVersions, then filled and sorted
    /// by the private event handlers.
    /// </summary>
    private List<VersionInfo> _versions;
    private readonly Version _current;
    /// <summary>
    /// When true, internal builds count as new versions and are listed in the messages.
    /// </summary>
    private readonly bool _showInternal;

    public bool ErrorOccurred { get; private set; }
    public bool HasNewVersion { get; private set; }
    public bool IsBusy { get; private set; }
    public bool IsDelayed { get; private set; }
    public string ErrorInformation { get; private set; }
    public string Message { get; private set; }
    public string MessageHtml { get; private set; }

    public VersionCheck(Version curr, bool showInternal)
    {
      // The private events are wired to this instance's own handlers, so parsed versions and the
      // end of the scan reach the list through the event path rather than through direct calls.
      HasVersionFound += HasVersionFoundHandler;
      FinishedSearchingForVersions += FinishedSearchingForVersionsHandler;
      _current = curr;
      _showInternal = showInternal;
      IsBusy = false;
    }

    #region VersionFound-event
    private event VersionEventHandler HasVersionFound;
    private delegate void VersionEventHandler(object sender, VersionEventArgs e);
    internal virtual void OnHasVersionFound(VersionInfo version)
    {
      var handler = HasVersionFound;
      if (handler != null)
      {
        handler(this, new VersionEventArgs(version));
      }
    }
    #endregion

    #region BusyVersionChecking-event
    internal virtual void OnBusyVersionChecking(bool busy)
    {
      var handler = BusyVersionChecking;
      if (handler != null)
      {
        handler(this, new BusyEventArgs(busy));
      }
    }
    #endregion

    #region FinishedVersionCheck-event
    internal virtual void OnFinishedVersionCheck()
    {
      var handler = FinishedVersionCheck;
      if (handler != null)
      {
        handler(this, new EventArgs());
      }
    }
    #endregion

    #region FinishedSearchingForVersions-event
    private event EventHandler FinishedSearchingForVersions;

    internal virtual void OnFinishedSearchingForVersions()
    {
      var handler = FinishedSearchingForVersions;
      if (handler != null)
      {
        handler(this, new EventArgs());
      }
    }
    #endregion

    /// <summary>
    /// Relies on _versions having been created in GetLatestAvailableVersions before the scan
    /// starts.
    /// </summary>
    private void HasVersionFoundHandler(object sender, VersionEventArgs e)
    {
      _versions.Add(e.Version);
    }

    private void FinishedSearchingForVersionsHandler(object sender, EventArgs e)
    {
      // Sort uses VersionInfo.CompareTo, which orders by ProgVersion ascending. indexList is
      // therefore in ascending version order, and its last entry is the newest version.
      _versions.Sort();
      var indexList = new List<int>();
      for (var i = 0; i < _versions.Count; i++)
      {
        // Only versions strictly greater than the current one count. Internal builds count only
        // when _showInternal is true, e.g. with current 2.0, entries 1.9, 2.1 and an internal 2.2
        // give two indices if _showInternal is set and one otherwise.
        if (_versions[i].ProgVersion > _current)
        {
          if (_showInternal)
          {
            indexList.Add(i);
          }
          else
          {
            if (!_versions[i].IsInternalVersion)
            {
              indexList.Add(i);
            }
          }
        }
      }
      // No qualifying version: HasNewVersion is cleared and both messages report that the program
      // is up to date.
      if (indexList.Count <= 0)
      {
        HasNewVersion = false;
        // The program is up to date.
        Message = "No new version available, program is up to date.";
        MessageHtml = "<span style='font-weight:bold;'>No new version available</span>, program is up to date.";
        return;
      }
      // With exactly one newer version, its version number and release date go into both messages.
      if (indexList.Count == 1)
      {
        HasNewVersion = true;
        Message = "New version released (" + _versions[indexList[0]].ProgVersion +
                  ", release date " + _versions[indexList[0]].ReleaseDate.ToShortDateString() + ")";
        MessageHtml = "<span style='font-weight:bold;'>New version released</span> (" + _versions[indexList[0]].ProgVersion +
                      ", release date " + _versions[indexList[0]].ReleaseDate.ToShortDateString() + ")";
        // An internal build gets no change-log or download links, only a note to ask the
        // developers.
        if (_versions[indexList[0]].IsInternalVersion)
        {
          Message += " [internal version]";
          MessageHtml += " <i><b>[internal version]</b></i>" +
                         "<br/>Ask developers about changes," +
                         "<br/>for download see the server.";
          return;
        }
        Message += ", see the IxviLin website for changes & download";
        MessageHtml += "<br/>For changes see <a href='" + _versions[indexList[0]].UrlChangeLog + "'>the change log</a>," +
                       "<br/>for download follow <a href='https://www.pipeline-app.example/downloads/'>this link</a>";
        return;
      }
      // With two or more newer versions, each one is listed on its own line.
      HasNewVersion = true;
      Message = "The following versions have been released in the meantime: " + Environment.NewLine;
      MessageHtml = "<span style='font-weight:bold;'>Multiple new versions</span> have been released in the meantime:<br/>";
      for (var i = 0; i < indexList.Count; i++)
      {
        // indexList holds internal entries only when _showInternal is true, so for those entries
        // the inner check always passes.
        if (_versions[indexList[i]].IsInternalVersion)
        {
          if (_showInternal)
          {
            Message += _versions[indexList[i]].ProgVersion +
                       " (" + _versions[indexList[i]].ReleaseDate.ToShortDateString() + ") [internal version]" +
                       Environment.NewLine;
            MessageHtml += _versions[indexList[i]].ProgVersion +
                           " (" + _versions[indexList[i]].ReleaseDate.ToShortDateString() + ") <i><b>[internal version]</b></i><br/>";
          }
        }
        else
        {
          Message += _versions[indexList[i]].ProgVersion +
                     " (" + _versions[indexList[i]].ReleaseDate.ToShortDateString() + ")" +
                     Environment.NewLine;
          MessageHtml += _versions[indexList[i]].ProgVersion +
                         " (" + _versions[indexList[i]].ReleaseDate.ToShortDateString() + ")<br/>";
        }
      }
      Message += "For changes & download see the IxviLin website.";

      // The change-log link points to the newest version, which is the last index after sorting.
      MessageHtml += "For changes see <a href ='" + _versions[indexList[indexList.Count - 1]].UrlChangeLog + "'>the change log</a>," +
                     "<br/>for download follow <a href='https://www.pipeline-app.example/downloads/'>this link</a>";
    }
    
    public async void CheckNewVersionsDelayed()
    {
      // IsDelayed is set only after the five-second wait, together with starting the check.
      await Task.Delay(5000);
      IsDelayed = true;
      GetLatestAvailableVersions();
    }

    public void CheckNewVersions()
    {
      IsDelayed = false;
      GetLatestAvailableVersions();
    }

    /// <summary>
    /// The IsBusy flag makes a second call during a running check a no-op. The flag is not
    /// synchronized, so calls are expected on the UI thread. Handlers see the Busy true event
    /// before the download starts and the false event only after FinishedVersionCheck.
    /// </summary>
    private async void GetLatestAvailableVersions()
    {
      if (IsBusy)
      {
        return;
      }
      IsBusy = true;
      OnBusyVersionChecking(IsBusy);
      // The list and the error flag are reset for each run so that results from an earlier check
      // don't carry over.
      _versions = new List<VersionInfo>();
      ErrorOccurred = false;
      string content = await AccessTheWebAsync();
      // HandleContent either fills the list and the messages or records an error;
      // FinishedVersionCheck is raised afterwards in both cases.
      HandleContent(content);
      OnFinishedVersionCheck();
      // IsBusy is cleared before the final Busy false event, so a handler of that event can start
      // a new check.
      IsBusy = false;
      OnBusyVersionChecking(IsBusy);
    }

    private async Task<string> AccessTheWebAsync()
    {
      // Create an HttpClient instance.
      var client = new HttpClient();
      string result;
      // The URL is read from the global user settings at the moment of each call.
      Task<string> getStringTask = client.GetStringAsync(IxviLin.Common.UserSettings.GlobalSettings.Instance.VersionCheckUrl);
      try
      {
        result = await getStringTask;
      }
      catch (HttpRequestException e)
      {
        if (e.InnerException is System.Net.WebException)
        {
          // This exception can happen if a timeout occurs, presumably due to a blocking program.
          // 'Channel closed' -> https blocked
          // 'Unable to connect' or 'couldn't connect' --> anything blocked
          // 'Remote name could not be resolved' -> website down
          var msg = e.InnerException.Message.ToLowerInvariant();
          // The checks run in this order, so a message that contains both "closed" and "connect"
          // gets the first hint.
          if (msg.Contains("closed"))
          {
            Error("No version information found", e.InnerException.Message + Environment.NewLine + "No secure connection?");
            return "";
          }
          if (msg.Contains("connect"))
          {
            Error("No version information found", e.InnerException.Message + Environment.NewLine + "Program blocked?");
            return "";
          }
          if (msg.Contains("resolved"))
          {
            Error("No version information found", e.InnerException.Message + Environment.NewLine + "Website down?");
            return "";
          }
          Error("", e.InnerException.Message + Environment.NewLine + "Other WebException...");
          return "";
        }
        // Without an inner WebException, an HTTP 404 shows up only in the exception message text,
        // which is matched here.
        if (e.Message.ToLowerInvariant().Contains("not found"))
        {
          Error("No version information found", e.Message + Environment.NewLine + "Page disappeared?");
          return "";
        }
        Error("", e.Message + Environment.NewLine + "Other HttpRequestException...");
        return "";
      }
      catch (Exception e)
      {
        // Any other exception, e.g. a cancelled or timed-out request, gets the generic message
        // with the exception text as detail.
        Error("", e.Message);
        return "";
      }
      return result;
    }
    private void HandleContent(string raw)
    {
      // Empty content also covers a failed download, because AccessTheWebAsync returns "" after
      // recording its own error.
      if (raw == "")
      {
        Error("", "Online version information not found");
        return;
      }
      // KISS search
      var head = raw.IndexOf("<h2>Current IxviLin version</h2>", StringComparison.Ordinal);
      // Without this heading the page is treated as incorrect, FinishedSearchingForVersions is not
      // raised and the version list is not evaluated.
      if (head < 0)
      {
        Error("", "Online version information incorrect");
        return;
      }
      // Scanning starts at the heading. FindVersion moves head forward past each tag and sets it
      // negative when no further version tag exists, which ends the loop.
      do
      {
        FindVersion(raw, ref head);
      } while (head > 0);
      // Raised once, after the loop, so that filtering and message building see the complete list.
      OnFinishedSearchingForVersions();
    }

    /// <summary>
    /// Expects blocks of the form "ixvilin.version =x&lt;", then date, then changes. A missing date
    /// gives DateTime's default value. Missing changes give an empty anchor. An unparsable version
    /// skips the whole block, but head has still moved forward.
    /// </summary>
    private void FindVersion(string raw, ref int head)
    {
      var tag = "ixvilin.version =";
      head = raw.IndexOf(tag, head, StringComparison.Ordinal);
      if (head < 0)
      {
        return;
      }
      Version ver;
      var result = GetValue(raw, ref head, tag.Length);
      if (Version.TryParse(result, out ver))
      {
        tag = "ixvilin.date =";
        var tail = raw.IndexOf(tag, head, StringComparison.Ordinal);
        if (tail < 0)
        {
          result = string.Empty;
        }
        else
        {
          head = tail;
          result = GetValue(raw, ref head, tag.Length);
        }
        DateTime date;
        if (!DateTime.TryParse(result, out date))
        {
          date = new DateTime();
        }

        tag = "ixvilin.changes =";
        tail = raw.IndexOf(tag, head, StringComparison.Ordinal);
        if (tail < 0)
        {
          result = string.Empty;
        }
        else
        {
          head = tail;
          // The trimmed changes text becomes the change-log anchor; VersionInfo also checks its
          // prefix to mark internal builds.
          result = GetValue(raw, ref head, tag.Length).Trim();
        }
        OnHasVersionFound(new VersionInfo(ver, date, result));
      }
    }

    /// <summary>
    /// Returns the text from start+offset up to the next '&lt;'. If there is no '&lt;' or it comes
    /// before the value, it returns "". Example: "ixvilin.version =1.2.3&lt;" with offset 17 yields
    /// "1.2.3". start is left at the value, not past it.
    /// </summary>
    private string GetValue(string raw, ref int start, int offset)
    {
      var end = raw.IndexOf('<', start);
      start += offset;
      if (end < start)
      {
        return "";
      }
      return raw.Substring(start, end - start);
    }

    /// <summary>
    /// An empty msg selects the generic text, info keeps the detail, and HasNewVersion is cleared
    /// so callers don't act on an earlier result.
    /// </summary>
    private void Error(string msg, string info)
    {
      ErrorOccurred = true;
      HasNewVersion = false;
      Message = (msg == "") ? "Unable to check for new version." : msg;
      ErrorInformation = info;
    }
  }
}
