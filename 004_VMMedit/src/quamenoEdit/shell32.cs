/*
 * Opens the Windows shell Properties dialog for a given file by calling ShellExecuteEx with the
 * "properties" verb.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace quamenoEdit
{
    public static class shell32
    {
        private const int SW_SHOW = 5;
        /// <summary>
        /// This mask lets ShellExecuteEx run verbs such as properties that come from shell
        /// extension handlers.
        /// </summary>
        private const int SEE_MASK_INVOKEIDLIST = 12;

        [DllImport("shell32.dll", EntryPoint = "ShellExecuteEx", ExactSpelling = true, SetLastError = true, CharSet = CharSet.Ansi)]
        private static extern int ShellExecuteEx(ref SHELLEXECUTEINFO s);

        public static void DisplayFileProperties(string sFullFileAndPathName)
        {
            var info = new SHELLEXECUTEINFO();
            // The API checks cbSize against the struct it expects, so it is set from the
            // marshalled size.
            info.cbSize = Marshal.SizeOf(info);
            info.lpFile = sFullFileAndPathName;
            info.nShow = SW_SHOW;
            info.fMask = SEE_MASK_INVOKEIDLIST;
            info.lpVerb = "properties";
            // The return value is discarded, so a failure to show the dialog is silent.
            _ = ShellExecuteEx(ref info);
        }
        /// <summary>
        /// Field order must match the native SHELLEXECUTEINFO, because the struct is marshalled
        /// sequentially by reference.
        /// </summary>
        struct SHELLEXECUTEINFO
        {
            public int cbSize;
            public int fMask;
            public System.IntPtr hwnd;
            public string lpVerb;
            public string lpFile;
            public string lpParameters;
            public string lpDirectory;
            public int nShow;
            public int hInstApp;
            public System.IntPtr lpIDList;
            public string lpClass;
            public System.IntPtr hkeyClass;
            public int dwHotKey;
            public int hIcon;
            public System.IntPtr hProcess;
        }
    }
}
