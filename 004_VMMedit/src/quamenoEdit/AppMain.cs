/*
 * Starts the editor through the Visual Basic application framework, which keeps a single running
 * instance, creates frmMain as the main form and shuts down once that form closes. On shutdown the
 * user settings are saved, and a failed save is logged instead of thrown. Unhandled exceptions are
 * logged; only the first is shown to the user in a message box and then ends the application.
 */
using System;
using System.Threading;
using System.Windows.Forms;

namespace quamenoEdit
{
	internal class AppMain : Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase
	{
		[STAThread]
		internal static void Main(string[] args)
		{
			// SetCompatibleTextRenderingDefault has to run before any window exists, so it comes
			// before Run creates the main form.
			Application.SetCompatibleTextRenderingDefault(false);
			Application.EnableVisualStyles();
			new AppMain().Run(args);
		}

		public AppMain()
			: base(Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
		{
			this.IsSingleInstance = true;
			// Visual styles are already enabled in Main, so the framework's own switch is left
			// off.
			this.EnableVisualStyles = false;
			this.SaveMySettingsOnExit = true;
			this.ShutdownStyle = Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses;
			this.UnhandledException += new Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventHandler(this.AppMain_UnhandledException);
		}

		protected override void OnCreateMainForm()
		{
			base.MainForm = new frmMain();
		}

		protected override void OnShutdown()
		{
			if (this.SaveMySettingsOnExit)
			{
				// The save is wrapped so that a settings failure cannot stop the base shutdown
				// below from running.
				try { quamenoEdit.Properties.Settings.Default.Save(); }
				catch (Exception ex) { modCommon.LogError(ex, "Save settings on exit"); }
			}
			base.OnShutdown();
		}

		// Single-fire guard: once the error has been shown to the user, later
		// exceptions are only logged. Interlocked.Exchange returns the prior
		// value, so only the first caller proceeds.
		private static int _unhandledShown;

		private void AppMain_UnhandledException(object sender, Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs e)
		{
			try { modCommon.LogError(e.Exception, "UnhandledException"); }
			catch { }
			if (Interlocked.Exchange(ref _unhandledShown, 1) != 0)
			{
				// For every exception after the first, the application keeps running instead of
				// exiting.
				e.ExitApplication = false;
				return;
			}
			e.ExitApplication = true;
			try
			{
				frmFancyMsgBox.ShowMsg("quamenoEdit encountered an unexpected error:\r\n\r\n" + e.Exception.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "quamenoEdit : Error", null);
			}
			catch { }
			e.ExitApplication = true;
		}
	}
}
