using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace VMMSHOWTests
{
    /// <summary>
    /// Runs test steps on one long-lived UI thread, as the program does. While a step runs, a
    /// timer hands every modal dialog that opens to the step's answer (which inspects it and
    /// clicks or closes it), so no test waits on a dialog.
    /// </summary>
    internal static class Ui
    {
        private static readonly Control marshal;

        static Ui()
        {
            // Nothing the show writes may land in the test project's folder.
            string scratch = Drive.NewDrive();
            // The runner puts its own folder back before the transmitter's threads end at unload.
            AppDomain.CurrentDomain.DomainUnload += (s, e) => Environment.CurrentDirectory = scratch;
            ManualResetEvent ready = new ManualResetEvent(false);
            Control c = null;
            Thread t = new Thread(() =>
            {
                c = new Control();
                IntPtr h = c.Handle;
                ready.Set();
                Application.Run();
            }) { IsBackground = true };
            t.SetApartmentState(ApartmentState.STA);
            t.Start();
            ready.WaitOne();
            marshal = c;
        }

        public static void Run(Action body, Func<Form, bool> answer = null)
        {
            Exception err = null;
            ManualResetEvent done = new ManualResetEvent(false);
            marshal.BeginInvoke((Action)(() =>
            {
                System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 150 };
                HashSet<Form> seen = new HashSet<Form>();
                timer.Tick += (s, e) =>
                {
                    foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                    {
                        if (!f.Modal || !f.Visible || seen.Contains(f))
                            continue;
                        seen.Add(f);
                        if (answer == null || !answer(f))
                            f.Close();
                    }
                };
                timer.Start();
                try { body(); }
                catch (Exception ex) { err = ex; }
                finally { timer.Dispose(); done.Set(); }
            }));
            Assert.True(done.WaitOne(120000), "UI step timed out");
            if (err != null)
                throw new Exception("UI step failed", err);
        }

        /// <summary>Lets queued window messages and timers run for a while.</summary>
        public static void Pump(int ms)
        {
            DateTime until = DateTime.Now.AddMilliseconds(ms);
            while (DateTime.Now < until)
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
        }

        public static object Call(object target, string method, params object[] args)
        {
            MethodInfo mi = target.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
            try { return mi.Invoke(target, args); }
            catch (TargetInvocationException ex) { throw ex.InnerException; }
        }

        public static T Field<T>(object target, string name)
        {
            return (T)target.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(target);
        }
    }

    /// <summary>
    /// A fresh working folder that stands for drive C: (under Mono a C:\AMPS\... path is a name
    /// in it), with image rules (one picture present, one missing), field metadata and a banner.
    /// </summary>
    internal static class Drive
    {
        public const string XML = "C:\\AMPS\\quameno\\xml\\";

        public static string NewDrive()
        {
            string dir = Path.Combine(Path.GetTempPath(), "vmmshow-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            Environment.CurrentDirectory = dir;
            File.WriteAllText(XML + "Rules.xml",
                "<QUAMENO><Rule File=\"C:\\AMPS\\vmmart\\pics\\here.png\"><Field><Name>Artist</Name><Value>Band</Value><RE>^Band$</RE></Field></Rule>" +
                "<Rule File=\"C:\\AMPS\\vmmart\\pics\\gone.png\"><Field><Name>Title</Name><Value>Song</Value><RE>^Song$</RE></Field></Rule></QUAMENO>");
            File.WriteAllText(XML + "MetaData.xml",
                "<QUAMENO><Field><Name>Artist</Name><Type>Text</Type></Field><Field><Name>Title</Name><Type>Text</Type></Field><Field><Name>Year</Name><Type>Number</Type></Field></QUAMENO>");
            File.WriteAllText("C:\\AMPS\\vmmart\\pics\\here.png", "");
            string banners = Path.Combine(dir, VMMSHOW.Module1.PATH_BANNERS);
            Directory.CreateDirectory(banners);
            using (System.Drawing.Bitmap b = new System.Drawing.Bitmap(60, 8))
                b.Save(Path.Combine(banners, "banner1.bmp"), System.Drawing.Imaging.ImageFormat.Bmp);
            // A transmitter started by a test sends to this machine only.
            File.WriteAllText(XML + "display.ini", "[System]\r\nSendAddress=127.0.0.1\r\n");
            VMMSHOW.ModuleSend.sUDPSendAddress = "127.0.0.1";
            return dir;
        }

        /// <summary>A fresh reader of display.ini as it stands on disk.</summary>
        public static VMMSHOW.clsIni Ini()
        {
            VMMSHOW.clsIni ini = new VMMSHOW.clsIni(XML + "display.ini");
            ini.Load();
            return ini;
        }
    }
}
