/*
 * Helpers for the media grid and options. They check that a grid row's file still exists and
 * update its Valid flag, size grid rows and set scroll bar opacity, and read and save 0/1 options
 * through modReg. They also build paths and load images without keeping the file open.
 */
using System;
using System.Data.OleDb;
using System.IO;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;


namespace quamenoEdit
{
    internal static class modTasks
    {
        public enum ScanResult
        {
            OK,
            Skipped,
            Broken
        }

        public static ScanResult TaskValidateRow(TenTec.Windows.iGridLib.iGRow row)
        {
            clsFile File = new clsFile();
            File.Path = (string)row.Cells["FilePath"].Text;
            File.Name = (string)row.Cells["FileName"].Text;
            FileInfo fi = new FileInfo(File.FullPath);
            File.Found = fi.Exists;
            // A missing file on a drive whose root cannot be reached is Skipped with no database
            // change. That way an unavailable drive does not mark all of its files.
            if (!File.Found && !DriveAvailable(File.FullPath))
                return ScanResult.Skipped;
            if (File.Found)
            {
                // Valid here marks missing files. A found file with a positive Valid is reset to
                // 0, and a missing file whose Valid is "0" is set to 1. Rows that already match
                // are not written.
                if (Conversion.Val((string)row.Cells["Valid"].Text) > 0.0)
                    DBStuff.dbSaveFileValid(Conversions.ToInteger(row.Cells["ID"].Text), 0);
            }
            else if ((string)row.Cells["Valid"].Text == "0")
            {
                DBStuff.dbSaveFileValid(Conversions.ToInteger(row.Cells["ID"].Text), 1);
            }
            if (File.Found)
                return ScanResult.OK;
            return ScanResult.Broken;
        }

        private static bool DriveAvailable(string sFullPath)
        {
            try
            {
                // GetPathRoot returns a root such as "D:\" or "\\server\share\". Invalid path
                // characters can make it throw, which counts as unavailable.
                string driveRoot = Path.GetPathRoot(sFullPath);
                return !string.IsNullOrEmpty(driveRoot) && Directory.Exists(driveRoot);
            }
            catch (Exception)
            {
                return false;
            }
        }

        public static void FixGridFont(TenTec.Windows.iGridLib.iGrid myGrid)
        {
            myGrid.SuspendLayout();
            try
            {
                // Row height follows the grid's preferred height for its current font. The loop
                // applies the same height to rows already present.
                myGrid.DefaultRow.Height = myGrid.GetPreferredRowHeight(true, true);
                myGrid.DefaultAutoGroupRow.Height = myGrid.DefaultRow.Height;
                foreach (TenTec.Windows.iGridLib.iGRow row in myGrid.Rows)
                    row.Height = myGrid.DefaultRow.Height;
            }
            finally
            {
                myGrid.ResumeLayout();
                // Column widths are recalculated after layout resumes, so they reflect the new row
                // sizes.
                myGrid.Cols.AutoWidth();
            }
            modTasks.FixGridAlpha(myGrid);
        }

        public static void FixGridAlpha(TenTec.Windows.iGridLib.iGrid myGrid)
        {
            // ScrollAlpha is a transparency percentage, so 0 gives opacity 1.0 and 30 gives 0.7.
            myGrid.ScrollBarSettings.Opacity = (double)(checked(100 - modTasks.GetScrollAlpha())) / 100.0;
        }

        public static int GetScrollAlpha()
        {
            // Val reads the leading number, so "30%" gives 30 and non-numeric text gives 0. Values
            // outside 0–100 fall back to 0, not to the nearest bound.
            int iRet = checked((int)Math.Round(Conversion.Val(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "ScrollAlpha", "0"))));
            if (iRet > 100)
                iRet = 0;
            if (iRet < 0)
                iRet = 0;
            return iRet;
        }

        public static string BuildFullPath(string sPath, string sFile)
        {
            // Adds a backslash only when one is missing, so "C:\a" and "b.mp3" give "C:\a\b.mp3".
            if (!sPath.EndsWith(@"\"))
                sPath += @"\";
            return sPath + sFile;
        }

        public static void SaveOption(string sOption, bool bValue)
        {
            if (bValue)
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", sOption, "1");
            else
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", sOption, "0");
        }

        /// <summary>
        /// Both AMPS4 and AMPSvmm keys end in "Options", and modReg keeps only that last segment.
        /// These options therefore land in the same section as those saved by SaveOption.
        /// </summary>
        public static void SaveOptionQUAMENO(string sOption, bool bValue)
        {
            if (bValue)
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPSvmm\Options", sOption, "1");
            else
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPSvmm\Options", sOption, "0");
        }

        public static void CheckMakePath(string sPath)
        {
            if (!Directory.Exists(sPath))
                FileSystem.MkDir(sPath);
        }

        public static System.Drawing.Image SafeImageLoad(string sPath)
        {
            System.Drawing.Image pic = null;
            if (File.Exists(sPath))
            {
                try
                {
                    // The image is copied into a new Bitmap so the stream can close. An Image from
                    // FromStream needs its stream kept open, so loading this way leaves the file
                    // free.
                    using (FileStream file = new FileStream(sPath, FileMode.Open, FileAccess.Read))
                    using (System.Drawing.Image src = System.Drawing.Image.FromStream(file))
                        pic = new System.Drawing.Bitmap(src);
                    return pic;
                }
                catch (Exception)
                {
                }
            }
            // Returns null when the file is missing or cannot be read as an image.
            return pic;
        }

        public static System.Drawing.Image LoadQUAMENOImage(string sPath, int width, int height)
        {
            return modTasks.SafeImageLoad(sPath);
        }
    }
}
