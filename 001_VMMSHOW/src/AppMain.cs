/*
 * Starts the single-instance WinForms application through the Visual Basic application framework:
 * Main sets text rendering and visual styles, then Run raises Startup before frmStart0 is created
 * as the main form. The Startup handler repairs user settings, picks the display language from the
 * command line or the ini file, loads translations, asks whether to launch, and prepares the
 * C:\AMPS folder tree. Two unhandled-exception handlers, one for the UI framework and one for the
 * AppDomain, share the _unhandledShown flag. The error file is written only while no error dialog
 * has appeared, and at most one dialog is shown.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Configuration;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace VMMSHOW
{
    /// <summary>
    /// Read-only values about the running executable and its assembly attributes, computed again on
    /// each access.
    /// </summary>
    internal static class AppInfo
    {
        public static string DirectoryPath
        {
            get
            {
                return Path.GetDirectoryName(Application.ExecutablePath);
            }
        }

        public static string ProductName
        {
            get
            {
                return Application.ProductName;
            }
        }

        public static string Title
        {
            get
            {
                // Uses the assembly title when present and non-empty; otherwise falls back to the
                // executable name without extension, e.g. "app" for ...\app.exe.
                if (Attribute.GetCustomAttribute(Assembly.GetExecutingAssembly(), typeof(AssemblyTitleAttribute)) is AssemblyTitleAttribute assemblyTitleAttribute && !string.IsNullOrEmpty(assemblyTitleAttribute.Title))
                {
                    return assemblyTitleAttribute.Title;
                }
                return Path.GetFileNameWithoutExtension(Application.ExecutablePath);
            }
        }

        public static string Copyright
        {
            get
            {
                if (!(Attribute.GetCustomAttribute(Assembly.GetExecutingAssembly(), typeof(AssemblyCopyrightAttribute)) is AssemblyCopyrightAttribute assemblyCopyrightAttribute))
                {
                    return "";
                }
                return assemblyCopyrightAttribute.Copyright;
            }
        }
    }
    internal class AppMain : WindowsFormsApplicationBase
    {
        [STAThread]
        internal static void Main(string[] args)
        {
            // Must run before any window is created, which is why it comes ahead of constructing
            // AppMain; Windows Forms throws if a window already exists.
            Application.SetCompatibleTextRenderingDefault(false);
            Application.EnableVisualStyles();
            AppMain appMain = new AppMain();
            appMain.Run(args);
        }

        /// <summary>
        /// Configures the framework before Run: a second launch is handed to this instance instead
        /// of starting another, the app ends only after every form is closed, and settings are not
        /// saved automatically on exit.
        /// </summary>
        public AppMain() : base(AuthenticationMode.Windows)
        {
            IsSingleInstance = true;
            EnableVisualStyles = false;
            SaveMySettingsOnExit = false;
            ShutdownStyle = ShutdownMode.AfterAllFormsClose;
            Startup += new StartupEventHandler(AppMain_Startup);
            UnhandledException += new Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventHandler(AppMain_UnhandledException);
        }

        protected override void OnCreateMainForm()
        {
            MainForm = new frmStart0();
        }

        private void AppMain_Startup(object sender, StartupEventArgs e)
        {
            // Checked first so that a corrupt user.config is moved aside before anything else
            // reads settings.
            CheckUserSettings();
            AppDomain.CurrentDomain.UnhandledException += DomainUnhandledException;
            string sPath;
            // Any argument containing "/lang=he", ignoring case, selects Hebrew and prevents the
            // ini file from being read; "/LANG=HEB" also matches because the test is a substring
            // search.
            foreach (string sArg in e.CommandLine)
            {
                if (sArg.ToLower().Contains("/lang=he"))
                {
                    Module1.sDisplayLanguage  = "HEB";
                    Module1.bLanguageOverride = true;
                }
            }
            if (!Module1.bLanguageOverride)
            {
                // A missing or unreadable ini leaves sDisplayLanguage as it was; a missing
                // DisplayLanguage entry yields "ENG".
                try
                {
                    Module1.objQuamenoIni.Load();
                    Module1.sDisplayLanguage = Module1.objQuamenoIni.GetString("Display", "DisplayLanguage", "ENG");
                }
                catch (Exception)
                {
                }
            }
            // Loaded after the language is settled and before the first prompt is shown.
            modTranslation.LoadTranslations(Path.Combine(AppInfo.DirectoryPath, "heb-txt.csv"));
            // Any answer but Yes cancels startup, so no main form is created; the folder and
            // startup.txt steps below still run, but the dependency check is skipped.
            if (frmFancyMsgBox.ShowMsg("Launch AMPSvmm ?", MsgBoxStyle.YesNo, "AMPSvmm", null) != MsgBoxResult.Yes)
            {
                e.Cancel = true;
            }
            sPath = "C:\\AMPS\\";
            if (!Directory.Exists(sPath))
            {
                Microsoft.VisualBasic.FileIO.FileSystem.CreateDirectory(sPath);
            }
            sPath = "C:\\AMPS\\quameno\\";
            if (!Directory.Exists(sPath))
            {
                Microsoft.VisualBasic.FileIO.FileSystem.CreateDirectory(sPath);
            }
            sPath = "C:\\AMPS\\quameno\\xml\\";
            if (!Directory.Exists(sPath))
            {
                Microsoft.VisualBasic.FileIO.FileSystem.CreateDirectory(sPath);
            }
            sPath = "C:\\AMPS\\quameno\\xml\\startup.txt";
            try
            {
                // Creates an empty startup.txt or truncates an existing one to zero bytes; Dispose
                // releases the handle at once so the file is not left open.
                File.Create(sPath).Dispose();
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
            }
            if (!e.Cancel)
            {
                try
                {
                    modDependencies.CheckDependencies();
                }
                catch (Exception ex)
                {
                    Module1.LogQuietly(ex);
                }
            }
        }

        // Repairs a corrupt or incompatible user.config, which otherwise throws on every settings access.
        private void CheckUserSettings()
        {
            try
            {
                // Reading any setting forces user.config to be parsed; a damaged file surfaces
                // here as ConfigurationErrorsException.
                _ = VMMSHOW.Properties.Settings.Default.RunCount;
            }
            catch (ConfigurationErrorsException ex)
            {
                string sConfigFile = ex.Filename;
                // The failing file name can sit on the inner exception when the outer one carries
                // none.
                if (string.IsNullOrEmpty(sConfigFile) && ex.InnerException is ConfigurationErrorsException exInner)
                {
                    sConfigFile = exInner.Filename;
                }
                try
                {
                    if (!string.IsNullOrEmpty(sConfigFile) && File.Exists(sConfigFile))
                    {
                        // The bad file is kept as a .bad copy, overwriting an older one, then
                        // deleted so Reload starts from defaults; copy or delete failures are
                        // ignored.
                        File.Copy(sConfigFile, sConfigFile + ".bad", true);
                        File.Delete(sConfigFile);
                    }
                }
                catch
                {
                }
                VMMSHOW.Properties.Settings.Default.Reload();
            }
            try
            {
                // A RunCount below 1 is taken as a fresh settings file, so Upgrade pulls values
                // from an earlier application version's settings; errors here are swallowed.
                if (VMMSHOW.Properties.Settings.Default.RunCount < 1)
                {
                    VMMSHOW.Properties.Settings.Default.Upgrade();
                }
            }
            catch
            {
            }
        }
        /// <summary>
        /// Handles exceptions from threads outside the UI framework; it never shows a dialog and
        /// never changes _unhandledShown, so it writes the error file only while no dialog has
        /// appeared.
        /// </summary>
        private void DomainUnhandledException(object sender, System.UnhandledExceptionEventArgs e)
        {
            // CompareExchange with equal values is an atomic read of the flag.
            if (Interlocked.CompareExchange(ref _unhandledShown, 0, 0) == 0) {
                try {
                    Directory.CreateDirectory("C:\\AMPS\\LOG\\");
                    File.WriteAllText("C:\\AMPS\\LOG\\vmmshow_error.txt", "Background thread\r\n" + Convert.ToString(e.ExceptionObject));
                } catch { }
            }
            try
            {
                if (e.ExceptionObject is Exception ex)
                {
                    Module1.LogQuietly(ex);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Handles UI-thread exceptions: records the error, prefers the text from
        /// modDependencies.DescribeLoadFailure and falls back to the generic message when that
        /// returns null or throws, then shows at most one dialog.
        /// </summary>
        private void AppMain_UnhandledException(object sender, Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs e)
        {
            if (Interlocked.CompareExchange(ref _unhandledShown, 0, 0) == 0) {
                try {
                    Directory.CreateDirectory("C:\\AMPS\\LOG\\");
                    File.WriteAllText("C:\\AMPS\\LOG\\vmmshow_error.txt", e.Exception.ToString());
                } catch { }
            }
            try {
                Module1.LogQuietly(e.Exception);
            } catch { }
            string message = null;
            try {
                message = modDependencies.DescribeLoadFailure(e.Exception);
            } catch { }
            if (message == null) {
                message = "AMPSvmm encountered an unexpected error:\r\n\r\n" + e.Exception.Message;
            }
            // Exchange sets the flag and returns its old value in one step, so only the first
            // caller, seeing 0, shows the dialog and ends the app; any later caller returns with
            // ExitApplication false.
            if (Interlocked.Exchange(ref _unhandledShown, 1) != 0) {
                e.ExitApplication = false;
                return;
            }
            e.ExitApplication = true;
            frmFancyMsgBox.ShowMsg(message, MsgBoxStyle.OkOnly, "AMPSvmm : Error", null);
        }

        /// <summary>
        /// 0 until the first error dialog is claimed, then 1; never reset.
        /// </summary>
        private static int _unhandledShown;
    }
}
