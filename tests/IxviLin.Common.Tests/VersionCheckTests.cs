/*
 * Runs VersionCheck against a local HttpListener on a free loopback port. It points
 * GlobalSettings.Instance.VersionCheckUrl at that listener and restores the old address
 * afterwards. Each Check call serves exactly one request on a background thread, so the three
 * checks run one after another on the same listener.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using IxviLin.Common.UserSettings;
using Xunit;

namespace IxviLin.Common.Tests
{
    public class VersionCheckTests
    {
        private const string Page = "<html><h2>Current IxviLin version</h2><p>ixvilin.version = {0}</p><p>ixvilin.date = 2026-11-02</p><p>ixvilin.changes = v{0}</p></html>";

        /// <summary>
        /// The serving thread answers 404 when body is null and the UTF-8 body otherwise. The
        /// checked version is 2.1.0. The finished event is awaited for up to 20 seconds, so a hung
        /// check fails the test.
        /// </summary>
        private static Utils.VersionCheck.VersionCheck Check(HttpListener listener, string body)
        {
            var served = new Thread(() =>
            {
                var context = listener.GetContext();
                if (body == null)
                {
                    context.Response.StatusCode = 404;
                }
                else
                {
                    var bytes = Encoding.UTF8.GetBytes(body);
                    context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                }
                context.Response.Close();
            });
            served.Start();
            var check = new Utils.VersionCheck.VersionCheck(new Version(2, 1, 0), false);
            var finished = new ManualResetEventSlim();
            check.FinishedVersionCheck += (s, e) => finished.Set();
            check.CheckNewVersions();
            Assert.True(finished.Wait(TimeSpan.FromSeconds(20)));
            served.Join(TimeSpan.FromSeconds(5));
            return check;
        }

        [Fact]
        public void CheckNewVersions_ReadsThePageAtTheSetAddress()
        {
            // Binding port 0 lets the system pick a free port, which is then released for the
            // HttpListener prefix. The prefix must end with a slash.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            var port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            var url = "http://127.0.0.1:" + port + "/current-version/";
            var listener = new HttpListener();
            listener.Prefixes.Add(url);
            listener.Start();
            var saved = GlobalSettings.Instance.VersionCheckUrl;
            GlobalSettings.Instance.VersionCheckUrl = url;
            try
            {
                // 2.2.0 is newer than 2.1.0. An equal version counts as up to date with no error.
                // A 404 counts as an error.
                var newer = Check(listener, string.Format(Page, "2.2.0"));
                Assert.True(newer.HasNewVersion);
                Assert.StartsWith("New version released (2.2.0", newer.Message);

                var same = Check(listener, string.Format(Page, "2.1.0"));
                Assert.False(same.HasNewVersion);
                Assert.False(same.ErrorOccurred);
                Assert.Equal("No new version available, program is up to date.", same.Message);

                var none = Check(listener, null);
                Assert.True(none.ErrorOccurred);
                Assert.False(none.HasNewVersion);
            }
            finally
            {
                GlobalSettings.Instance.VersionCheckUrl = saved;
                listener.Stop();
            }
        }
    }
}
