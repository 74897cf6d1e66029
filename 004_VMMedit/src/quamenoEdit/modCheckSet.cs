/*
 * Makes sure the database folder and the quameno2026.mdb database exist before use.
 * DoPrepareDatabase picks one of three paths: keep an existing quameno2026.mdb, copy and upgrade
 * quameno2020.mdb, or build a new file from blank2010.mdb. Both copy paths work on a ".new" file,
 * rename it into place at the end, and delete it on failure. On failure they log through
 * modCommon.LogError and rethrow as an ApplicationException that wraps the cause.
 * DoCreateVideoList adds the video list table only when DBStuff reports it missing.
 */
using System;
using System.Data.OleDb;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace quamenoEdit
{

    internal static class modCheckSet
    {
        public const string PATH_QUAMENO = @"C:\AMPS\quameno\";
        public const string PATH_XML = @"C:\AMPS\quameno\xml\";
        public const string PATH_DATABASE = @"C:\AMPS\database\quameno\";
        public const string PATH_LOG = @"C:\AMPS\LOG\";
        public const string PATH_VMMPLAY = @"C:\AMPS\vmmplay\";

        public static void DoCheckSetPaths()
        {
            // CreateDirectory also creates missing parent folders and does nothing when the folder
            // is already there. The path is the same as PATH_DATABASE.
            Directory.CreateDirectory(@"C:\AMPS\database\quameno\");
        }

        /// <summary>
        /// An existing quameno2026.mdb always wins; quameno2020.mdb is migrated only when the new file is
        /// absent, and a blank database is made only when neither exists.
        /// </summary>
        public static void DoPrepareDatabase()
        {
            if (File.Exists(@"C:\AMPS\database\quameno\quameno2026.mdb"))
                return;
            if (File.Exists(@"C:\AMPS\database\quameno\quameno2020.mdb"))
            {
                DoMigrateDatabase();
                return;
            }
            DoCreateAccess();
        }

        public static void DoMigrateDatabase()
        {
            string old = @"C:\AMPS\database\quameno\quameno2020.mdb";
            string @new = @"C:\AMPS\database\quameno\quameno2026.mdb";
            // Work happens on a ".new" file and is renamed at the end, so quameno2026.mdb never exists
            // in a half-copied state.
            string tmp = @new + ".new";
            try
            {
                // A leftover .new file from an earlier failed run is removed first. The output
                // stream below uses FileMode.CreateNew, which would throw if that file existed.
                if (File.Exists(tmp))
                    File.Delete(tmp);
                // The source is opened read-only with wide sharing so the copy still succeeds
                // while another program has quameno2020.mdb open.
                using (FileStream inputStream = new FileStream(old, FileMode.Open, FileAccess.Read, FileShare.Read | FileShare.Write | FileShare.Delete))
                using (FileStream outputStream = new FileStream(tmp, FileMode.CreateNew, FileAccess.Write, FileShare.None))
                    inputStream.CopyTo(outputStream);
                // The column change runs on the temporary copy before the rename, so quameno2020.mdb
                // itself is never altered.
                modCheckSet.WidenFileSizeColumn(tmp);
                // File.Move throws if quameno2026.mdb appeared in the meantime. That case ends in
                // the catch, which deletes the temporary copy rather than overwriting the existing
                // file.
                File.Move(tmp, @new);
            }
            catch (Exception ex)
            {
                Exception exception = ex;
                modCommon.LogError(exception, "DoMigrateDatabase");
                // Cleanup errors are swallowed so the exception thrown below always carries the
                // original failure.
                try
                {
                    if (File.Exists(tmp))
                        File.Delete(tmp);
                }
                catch
                {
                }
                throw new ApplicationException("The quamenoEdit database could not be copied from quameno2020.mdb to quameno2026.mdb:\r\n" + exception.Message, exception);
            }
            // Reached only after the rename succeeded, so the message is never shown for a failed
            // migration.
            frmFancyMsgBox.ShowMsg("The media library was copied to a new database, quameno2026.mdb.\r\n\r\nquameno2020.mdb is left unchanged for earlier versions of quamenoEdit and quamenoShow; changes made from now on go to the new database.", MsgBoxStyle.OkOnly, "Access Database");
        }

        private static void WidenFileSizeColumn(string sPath)
        {
            // OLE DB Services=-4 leaves out session pooling. Closing this connection therefore
            // releases the file before File.Move renames it.
            using (OleDbConnection connection = new OleDbConnection("Provider=Microsoft.Jet.OleDb.4.0;data source=" + sPath + ";OLE DB Services=-4"))
            {
                connection.Open();
                bool needs;
                // WHERE 1=0 returns no rows, only the schema, so the reader reports FileSize's
                // type without reading data. The ALTER runs only when the column is not already
                // Double, which makes a second run on an upgraded file change nothing.
                using (OleDbCommand probe = new OleDbCommand("SELECT FileSize FROM quamenoMedia WHERE 1=0", connection))
                using (OleDbDataReader probeReader = probe.ExecuteReader())
                    needs = probeReader.GetFieldType(0) != typeof(double);
                if (needs)
                {
                    using (OleDbCommand alter = new OleDbCommand("ALTER TABLE quamenoMedia ALTER COLUMN FileSize DOUBLE", connection))
                        alter.ExecuteNonQuery();
                }
            }
        }

        public static void DoCreateAccess()
        {
            // bCheck only chooses which message is shown at the end: true when quameno2026.mdb
            // already existed.
            bool bCheck = false;
            string sPathDst = @"C:\AMPS\database\quameno\quameno2026.mdb";
            if (File.Exists(sPathDst))
            {
                bCheck = true;
            }
            else
            {
                string tmp = sPathDst + ".new";
                try
                {
                    // File.Copy without overwrite throws on an existing target, so a leftover .new
                    // file is removed before the template is copied.
                    if (File.Exists(tmp))
                        File.Delete(tmp);
                    // The blank2010.mdb template comes from the application folder. DoMakeTables
                    // builds the tables inside the temporary copy, so the final name only ever
                    // holds a fully prepared database.
                    File.Copy(AppInfo.DirectoryPath + "\\blank2010.mdb", tmp);
                    modDataAccess.DoMakeTables(tmp);
                    File.Move(tmp, sPathDst);
                }
                catch (Exception ex)
                {
                    Exception originalException = ex;
                    modCommon.LogError(originalException, "DoCreateAccess");
                    try
                    {
                        if (File.Exists(tmp))
                            File.Delete(tmp);
                    }
                    catch
                    {
                    }
                    throw new ApplicationException("The quamenoEdit database could not be created:\r\n" + sPathDst + "\r\n" + originalException.Message, originalException);
                }
                bCheck = false;
            }
            if (bCheck)
            {
                frmFancyMsgBox.ShowMsg("Connected to existing default database.", MsgBoxStyle.ApplicationModal, "Access Database");
            }
            else
            {
                frmFancyMsgBox.ShowMsg("Blank database prepared.", MsgBoxStyle.ApplicationModal, "Access Database");
            }
        }

        public static void DoCreateVideoList()
        {
            if (DBStuff.DoQueryVideoListTable() == false)
            {
                DBStuff.DoCreateVideoListTable();
            }
        }
    }
}
