// Stand-in for SHDocVw, Internet Explorer driven through COM, with the members the help API calls.
// The browser is a renderer and is not rebuilt: Navigate appends each URL it is given to
// shdocvw.log in $STUB_LOGS (stubs/run.sh sets it) and shows nothing.
using System;
using System.IO;

namespace SHDocVw
{
    public interface IWebBrowserApp
    {
        int HWND { get; }
        bool Visible { get; set; }
        void Navigate(string URL, ref object Flags, ref object TargetFrameName, ref object PostData, ref object Headers);
    }

    public interface InternetExplorer : IWebBrowserApp
    {
    }

    public class InternetExplorerClass : InternetExplorer
    {
        private static int windows;
        private readonly int hwnd = ++windows;

        public int HWND
        {
            get { return hwnd; }
        }

        public bool Visible { get; set; }

        public void Navigate(string URL, ref object Flags, ref object TargetFrameName, ref object PostData, ref object Headers)
        {
            string logs = Environment.GetEnvironmentVariable("STUB_LOGS") ?? Path.GetTempPath();
            File.AppendAllText(Path.Combine(logs, "shdocvw.log"), URL + "\n");
        }
    }
}
