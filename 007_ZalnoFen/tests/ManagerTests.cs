/*
 * Checks Manager.CheckUpdate in both modes. With true, the web check returns whether a newer
 * version is listed and puts the download link in sData. With false, the client check opens a
 * window that has to close on its own. Failures come out as exceptions with bSuccess left false.
 * Two tests point WebRequest.DefaultWebProxy at a port where nothing answers and restore it in
 * finally, so that later tests still reach the server.
 */
using System;
using System.Net;
using System.Windows.Forms;
using Xunit;

namespace ZalnoFen.Tests
{
    // The update server is the stand-in of stubs/StubServer (data/updates.txt), reached through
    // http_proxy as test.sh sets it.
    public class ManagerTests
    {
        /// <summary>
        /// revision defaults to 0, so most calls ask about version Major.Minor.0.
        /// </summary>
        private static Manager Ask(string name, int major, int minor, int revision = 0)
        {
            return new Manager { appName = name, appMajor = major, appMinor = minor, appRevision = revision };
        }

        [Fact]
        public void ClientCheckOfAnUpToDateVersionShowsTheWindowAndReturnsFalse()
        {
            Manager up = Ask("PriviTor", 1, 0);
            Assert.False(up.CheckUpdate(false));
            Assert.True(up.bSuccess);
            // Pumps messages for at most 50 × 20 ms, about one second, so a window the check
            // opened has time to close before the test asserts that none is left.
            for (int i = 0; i < 50 && Application.OpenForms.Count > 0; i++)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(20);
            }
            Assert.Empty(Application.OpenForms);
        }

        [Fact]
        public void WebCheckOfAnOlderVersionReturnsTheDownloadLink()
        {
            Manager up = Ask("UpdateTest", 2, 5);
            Assert.True(up.CheckUpdate(true));
            // 2.5.0 is below the listed version, so the full link comes back; 2.5.1 itself is
            // covered by the next test.
            Assert.Equal("http://www.vendor.example/Updates/DWNLD/UpdateTest-2.5.1.zip", up.sData);
        }

        [Fact]
        public void WebCheckOfTheListedOrANewerVersionFindsNothing()
        {
            Assert.False(Ask("UpdateTest", 2, 5, 1).CheckUpdate(true));
            // The lower-case name still matches the listing, and 3.0 is above the listed version,
            // so nothing is found and sData ends up empty.
            Manager newer = Ask("updatetest", 3, 0);
            Assert.False(newer.CheckUpdate(true));
            Assert.Equal("", newer.sData);
        }

        [Fact]
        public void WebCheckOfAnUnknownNameThrowsTheServersText()
        {
            Manager up = Ask("NoSuchApp", 1, 0);
            Exception ex = Assert.Throws<Exception>(() => up.CheckUpdate(true));
            // The server's plain-text answer for an unregistered name becomes the exception
            // message word for word.
            Assert.Equal("This application is not registered for updates: NoSuchApp", ex.Message);
            Assert.False(up.bSuccess);
        }

        [Fact]
        public void WebCheckWithTheServerStoppedThrows()
        {
            IWebProxy saved = WebRequest.DefaultWebProxy;
            // Nothing is expected to listen on loopback port 1, so every request sent through this
            // proxy fails with a WebException.
            WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:1");
            try
            {
                Manager up = Ask("PriviTor", 1, 0);
                Assert.Throws<WebException>(() => up.CheckUpdate(true));
                Assert.False(up.bSuccess);
            }
            finally
            {
                WebRequest.DefaultWebProxy = saved;
            }
        }

        [Fact]
        public void AnEmptyNameOrMajorZeroAsksNothing()
        {
            IWebProxy saved = WebRequest.DefaultWebProxy;
            WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:1");
            try
            {
                // Both calls return false even with the proxy broken, so no request is made for an
                // empty name or a major version of 0; a request would have thrown, as in the
                // previous test.
                Assert.False(Ask("", 1, 0).CheckUpdate(true));
                Assert.False(Ask("UpdateTest", 0, 1).CheckUpdate(true));
            }
            finally
            {
                WebRequest.DefaultWebProxy = saved;
            }
        }
    }
}
