/*
 * Reads and writes the two tables of an Access (Jet SQL) database through OleDb. quamenoMedia
 * holds one row per media file with file info, tags, clip marks and a Valid flag. VideoList is
 * mirrored in memory as modCommon.myVideos. Each method either borrows a connection from
 * PooledConnection.MakeNew and returns it with Release in a finally block, or runs a one-off
 * statement through PooledConnection.ExecuteUpdate. ReadVideoList fills myVideos from VideoList,
 * and FlushVideoList writes back only entries marked Dirty, learning the IDs of new rows through
 * @@IDENTITY. Values travel as OleDb parameters, which are bound by position, while row IDs are
 * joined into the SQL text as integers.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Collections.Generic;
using Microsoft.VisualBasic; using Microsoft.VisualBasic.CompilerServices;

namespace quamenoEdit
{
    static class DBStuff
    {
        /// <summary>
        /// ColumnName is joined straight into the SQL text, so it must be a real quamenoMedia column
        /// name. Only the value is passed as a parameter.
        /// </summary>
        public static void UpdateDB(int ID, string ColumnName, string Value)
        {
            // ID is an int, so joining it into the text cannot add quotes. Value is always bound
            // as long Unicode text (LongVarWChar), whatever the column's type.
            PooledConnection.ExecuteUpdate("Update quamenoMedia set " + ColumnName + "=@p1 where ID=" + ID.ToString(),
                Value, System.Data.OleDb.OleDbType.LongVarWChar);
        }

        public static void DoPurgeData()
        {
            // Removes every row of quamenoMedia. The VideoList table is left as it is.
            PooledConnection.ExecuteUpdate("DELETE From quamenoMedia");
            // The delete has already run when this reset is tried, so a failed reset is only
            // logged: the table stays empty, but the autonumber is not restarted.
            try
            {
                // COUNTER(1,1) reseeds the autonumber, so the next inserted row gets ID 1 and
                // later ones step by 1.
                PooledConnection.ExecuteUpdate("ALTER TABLE quamenoMedia ALTER COLUMN id COUNTER(1,1)");
            }
            catch (System.Exception ex)
            {
                modCommon.LogError(ex, "DoPurgeData: ID numbering not reset");
            }
        }

        /// <summary>
        /// Probes whether VideoList exists. The count itself is thrown away and only whether the
        /// query ran matters, so any failure, not just a missing table, is logged and yields false.
        /// </summary>
        public static bool DoQueryVideoListTable()
        {
            bool queryVideoListTableRet = false;
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                OleDbCommand cmd = conn.GetCommand();
                cmd.CommandText = "Select count(ID) FROM VideoList";
                cmd.ExecuteScalar();
                queryVideoListTableRet = true;
            }
            catch (System.Exception ex)
            {
                modCommon.LogError(ex, "DoQueryVideoListTable");
                queryVideoListTableRet = false;
            }
            finally
            {
                conn.Release();
            }
            return queryVideoListTableRet;
        }

        /// <summary>
        /// Creates VideoList with the columns that ReadVideoList reads and UpdateVideoListRow
        /// writes. id is an autonumber primary key, so inserts leave it out and read it back
        /// afterwards. Failure is logged and reported in a message box, not thrown.
        /// </summary>
        public static void DoCreateVideoListTable()
        {
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                OleDbCommand cmd = conn.GetCommand();
                cmd.CommandText = "CREATE TABLE VideoList ([id] COUNTER IDENTITY(1,1) PRIMARY KEY, [Valid] SMALLINT, [fullpath] LONGTEXT, [FileCreated] DATETIME, [FileModified] DATETIME, [FileSize] DECIMAL(18,0), [video_length] DECIMAL(18,0), [video_resolution] CHAR , [clip_start] CHAR , [clip_end] CHAR )";
                cmd.ExecuteScalar();
            }
            catch (System.Exception ex)
            {
                modCommon.LogError(ex, "DoCreateVideoListTable");
                frmFancyMsgBox.ShowMsg("Error creating Video List table", MsgBoxStyle.OkOnly, "DB Error");
            }
            finally
            {
                conn.Release();
            }
        }

        /// <summary>
        /// Loads every VideoList row as a clsVideo and appends it to modCommon.myVideos, keeping
        /// whatever the list already holds. Errors are handled at two levels: a row that fails to
        /// convert is logged, counted and skipped while reading goes on, whereas a failure of the
        /// query itself is logged and shown with its message.
        /// </summary>
        public static void ReadVideoList()
        {
            PooledConnection conn = PooledConnection.MakeNew();
            IDataReader rs = null;
            try
            {
                var cmd = conn.GetCommand();
                cmd.CommandText = "SELECT * from VideoList";
                rs = cmd.ExecuteReader();
                int skipped = 0;
                while (rs.Read())
                {
                    try
                    {
                        // The clsVideo is added only after every field has converted, so a failing
                        // row leaves nothing half-filled in myVideos.
                        var v = new clsVideo();
                        v.ID = Conversions.ToInteger(rs["ID"]);
                        // NULL columns become defaults instead of errors: Valid becomes false,
                        // FileSize 0 and video_length 0. Dates become DateTime.MinValue via
                        // DbDate, and text columns an empty string, since DBNull.ToString returns
                        // "".
                        v.Valid = !(rs["Valid"] is DBNull) && Conversions.ToBoolean(rs["Valid"]);
                        v.FullPath = rs["fullpath"].ToString();
                        v.dtCreated = DbDate(rs["filecreated"]);
                        v.dtModified = DbDate(rs["filemodified"]);
                        v.Bytes = rs["filesize"] is DBNull ? 0L : Conversions.ToLong(rs["filesize"]);
                        v.video_length = rs["video_length"] is DBNull ? 0m : Conversions.ToDecimal(rs["video_length"]);
                        v.Resolution = rs["video_resolution"].ToString();
                        v.clip_start = rs["clip_start"].ToString();
                        v.clip_end = rs["clip_end"].ToString();
                        modCommon.myVideos.Add(v);
                    }
                    catch (System.Exception exRow)
                    {
                        // This catch sits inside the loop, so the reader is still on the failing
                        // row and its ID can be read for the log text.
                        modCommon.LogError(exRow, "ReadVideoList row " + rs["ID"].ToString());
                        skipped += 1;
                    }
                }
                if (skipped > 0)
                {
                    frmFancyMsgBox.ShowMsg(skipped.ToString() + " Video List row(s) could not be read and were skipped.\r\nSee the error log for details.", MsgBoxStyle.OkOnly, "Video List");
                }
            }
            catch (System.Exception ex)
            {
                modCommon.LogError(ex, "ReadVideoList");
                frmFancyMsgBox.ShowMsg("Error reading Video List: " + ex.Message, MsgBoxStyle.OkOnly, "DB Error");
            }
            finally
            {
                // rs stays null if ExecuteReader threw, hence the check. The reader is closed
                // before its connection goes back to the pool.
                if (rs != null)
                {
                    rs.Close();
                }
                conn.Release();
            }
        }

        public static void RemoveVideoListItem(int index)
        {
            PooledConnection.ExecuteUpdate("DELETE From VideoList where ID=" + index.ToString());
        }

        /// <summary>
        /// Maps null or DBNull to default(DateTime), which DbValue turns back into DBNull on write.
        /// An empty date therefore survives a read-and-flush round trip as NULL.
        /// </summary>
        private static DateTime DbDate(object o)
        {
            if (o == null || o is DBNull)
            {
                return default(DateTime);
            }
            return Conversions.ToDate(o);
        }

        /// <summary>
        /// Inverse of DbDate: default(DateTime) is written as DBNull, and any other date as itself.
        /// </summary>
        private static object DbValue(DateTime d)
        {
            return d == default(DateTime) ? (object)DBNull.Value : d;
        }

        /// <summary>
        /// Saves only the clsVideo entries marked Dirty. Dirty is cleared only after
        /// UpdateVideoListRow succeeds, so a failed entry stays dirty and is tried again on the
        /// next flush. Failures are logged per path and reported together in one message. Returns
        /// true when nothing failed, including when nothing was dirty.
        /// </summary>
        public static bool FlushVideoList()
        {
            int failed = 0;
            foreach (var v in modCommon.myVideos)
            {
                if (v.Dirty)
                {
                    try
                    {
                        UpdateVideoListRow(v);
                        v.Dirty = false;
                    }
                    catch (System.Exception ex)
                    {
                        modCommon.LogError(ex, "FlushVideoList " + v.FullPath);
                        failed += 1;
                    }
                }
            }
            if (failed > 0)
            {
                frmFancyMsgBox.ShowMsg(failed.ToString() + " video(s) could not be saved to the Video List.\r\nSee the error log for details.", MsgBoxStyle.OkOnly, "DB Error");
            }
            return failed == 0;
        }

        /// <summary>
        /// Picks UPDATE for a video that already has a positive ID and INSERT, with Valid 0, for
        /// one that does not. Exceptions are not caught here; they reach FlushVideoList, which
        /// counts them.
        /// </summary>
        private static void UpdateVideoListRow(clsVideo v)
        {
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                var cmd = conn.GetCommand();
                if (v.ID > 0)
                {
                    cmd.CommandText = "update VideoList set Fullpath=@p1, FileCreated=@p2, FileModified=@p3, FileSize=@p4, video_length=@p5, video_resolution=@p6, clip_start=@p7, clip_end=@p8 where ID=@p9";
                }
                else
                {
                    cmd.CommandText = "insert into VideoList (Fullpath, FileCreated, FileModified, FileSize, video_length, video_Resolution, clip_start, clip_end, Valid ) Values (@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,0)";
                }
                // OleDb binds parameters by position, not by name, so these Add calls must follow
                // the order of the placeholders in the SQL: @p1 to @p8 in both statements, then
                // @p9 for the update's WHERE.
                cmd.Parameters.Add("@p1", OleDbType.LongVarWChar).Value = v.FullPath;
                cmd.Parameters.Add("@p2", OleDbType.Date).Value = DbValue(v.dtCreated);
                cmd.Parameters.Add("@p3", OleDbType.Date).Value = DbValue(v.dtModified);
                cmd.Parameters.Add("@p4", OleDbType.Decimal).Value = v.Bytes;
                cmd.Parameters.Add("@p5", OleDbType.Decimal).Value = v.video_length;
                cmd.Parameters.Add("@p6", OleDbType.VarChar).Value = v.Resolution;
                cmd.Parameters.Add("@p7", OleDbType.VarChar).Value = v.clip_start;
                cmd.Parameters.Add("@p8", OleDbType.VarChar).Value = v.clip_end;
                cmd.Parameters.Add("@p9", OleDbType.Integer).Value = v.ID;
                // After an insert the new ID is read back on the same connection, so a later flush
                // updates that row instead of inserting it again.
                Conversions.ToInteger(cmd.ExecuteScalar());
                // The insert leaves v.ID unchanged, so this test still picks out the insert
                // branch.
                if (v.ID <= 0)
                {
                    var idCmd = new OleDbCommand("select @@IDENTITY", cmd.Connection, cmd.Transaction);
                    v.ID = Conversions.ToInteger(idCmd.ExecuteScalar());
                }
            }
            finally
            {
                conn.Release();
            }
        }

        /// <summary>
        /// Writes myTrack's clip marks to quamenoMedia row index, with video_start and
        /// video_duration in milliseconds and the duration taken as ClipEnd minus ClipStart.
        /// Example: ClipStart 00:00:10 and ClipEnd 00:00:25 store 10000 and 15000.
        /// </summary>
        public static bool dbSaveVideoMarks(int index, MediaTrack myTrack)
        {
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                string sSQL = "UPDATE quamenoMedia SET video_length=@p1, video_start=@p2, video_duration=@p3 WHERE ID=" + index.ToString();
                var cmd = conn.GetCommand();
                cmd.CommandText = sSQL;
                cmd.Parameters.Add("@p1", OleDbType.BigInt).Value = myTrack.DurationAnalyze;
                cmd.Parameters.Add("@p2", OleDbType.Double).Value = myTrack.ClipStart.TotalMilliseconds;
                cmd.Parameters.Add("@p3", OleDbType.Double).Value = myTrack.ClipEnd.TotalMilliseconds - myTrack.ClipStart.TotalMilliseconds;
                // ExecuteNonQuery counts changed rows, so an ID with no row gives false, as does a
                // logged error.
                return cmd.ExecuteNonQuery() > 0;
            }
            catch (System.Exception ex)
            {
                modCommon.LogError(ex, "dbSaveVideoMarks");
                return false;
            }
            finally
            {
                conn.Release();
            }
        }

        public static void DoPurgeInvalidTracks()
        {
            // Deletes rows whose Valid is above 0. Both quamenoMedia inserts in this class write
            // Valid 0, so newly added rows stay until their flag is raised.
            PooledConnection.ExecuteUpdate("DELETE From quamenoMedia WHERE Valid > 0");
        }

        /// <summary>
        /// Hands the open command to the grid, which runs it, and the rows come sorted by FileName.
        /// The connection is released only after FillWithData returns, and errors go to the caller.
        /// </summary>
        public static void FillGridFromDB(TenTec.Windows.iGridLib.iGrid grid)
        {
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                var cmd = conn.GetCommand();
                cmd.CommandText = "Select ID, Valid, FilePath, FileName, FileExt, Created, Modified, FileSize, video_length, video_start, video_duration, rule FROM quamenoMedia ORDER BY FileName";
                grid.FillWithData(cmd, true);
            }
            finally
            {
                conn.Release();
            }
        }

        public static int AddRow(clsFile myFile)
        {
            return AddRowAccess(myFile);
        }

        public static bool MediaExists(clsFile myFile)
        {
            return ExistsAccess(myFile);
        }

        public static void UpdateMediaFileInfo(clsFile myFSO)
        {
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                var cmd = conn.GetCommand();
                cmd.CommandText = "update quamenoMedia set Created=@p3, Modified=@p4, FileSize=@p5 where FilePath=@p1 and FileName=@p2 and FileExt=@p6";
                cmd.Parameters.Add("@p3", OleDbType.Date).Value = myFSO.dtCreated;
                cmd.Parameters.Add("@p4", OleDbType.Date).Value = myFSO.dtModified;
                cmd.Parameters.Add("@p5", OleDbType.Double).Value = (double)myFSO.Bytes;
                cmd.Parameters.Add("@p1", OleDbType.VarWChar).Value = myFSO.Path;
                cmd.Parameters.Add("@p2", OleDbType.VarWChar).Value = myFSO.Name;
                cmd.Parameters.Add("@p6", OleDbType.VarWChar).Value = myFSO.ext?.ToLower();
                cmd.ExecuteNonQuery();
            }
            finally
            {
                conn.Release();
            }
        }

        public static int GetTotalRowCount()
        {
            return GetTotalRowsAccess();
        }

        private static int GetTotalRowsAccess()
        {
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                var cmd = conn.GetCommand();
                cmd.CommandText = "select count(*) from quamenoMedia";
                // Counts the whole table with no Valid filter, so rows flagged for
                // DoPurgeInvalidTracks are included.
                return Conversions.ToInteger(cmd.ExecuteScalar());
            }
            finally
            {
                conn.Release();
            }
        }

        public static int GetLastAccessIndex()
        {
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                OleDbCommand cmd = conn.GetCommand();
                cmd.CommandText = "select @@IDENTITY";
                var o = cmd.ExecuteScalar();
                if (o == null || o is DBNull)
                {
                    return -1;
                }
                return Conversions.ToInteger(o);
            }
            finally
            {
                conn.Release();
            }
        }

        /// <summary>
        /// True when at least one row has this path, name and extension. The extension is passed as
        /// given, without lower-casing. Exceptions reach the caller.
        /// </summary>
        private static bool ExistsAccess(clsFile myFSO)
        {
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                var cmd = conn.GetCommand();
                cmd.CommandText = "select count(*) from quamenoMedia where FilePath=@p1 and FileName=@p2 and FileExt=@p3";
                cmd.Parameters.Add("@p1", OleDbType.VarWChar).Value = myFSO.Path;
                cmd.Parameters.Add("@p2", OleDbType.VarWChar).Value = myFSO.Name;
                cmd.Parameters.Add("@p3", OleDbType.VarWChar).Value = myFSO.ext;
                return 0 < Conversions.ToInteger(cmd.ExecuteScalar());
            }
            finally
            {
                conn.Release();
            }
        }

        /// <summary>
        /// Inserts one quamenoMedia row with Valid 0 and returns ExecuteNonQuery's affected-row
        /// count, not the new ID; GetLastAccessIndex is what reads an identity back. Exceptions
        /// reach the caller.
        /// </summary>
        public static int AddRowAccess(clsFile myFSO)
        {
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                var cmd = conn.GetCommand();
                cmd.CommandText = "insert into quamenoMedia (FilePath, FileName, Created, Modified, FileSize, FileExt, rule, Valid) Values (@p1,@p2,@p3,@p4,@p5,@p6,@p7,0)";
                cmd.Parameters.Add("@p1", OleDbType.VarWChar).Value = myFSO.Path;
                cmd.Parameters.Add("@p2", OleDbType.VarWChar).Value = myFSO.Name;
                cmd.Parameters.Add("@p3", OleDbType.Date).Value = myFSO.dtCreated;
                cmd.Parameters.Add("@p4", OleDbType.Date).Value = myFSO.dtModified;
                cmd.Parameters.Add("@p5", OleDbType.Double).Value = (double)myFSO.Bytes;
                cmd.Parameters.Add("@p6", OleDbType.VarWChar).Value = myFSO.ext?.ToLower();
                cmd.Parameters.Add("@p7", OleDbType.LongVarWChar).Value = myFSO.RuleXML;
                return cmd.ExecuteNonQuery();
            }
            finally
            {
                conn.Release();
            }
        }

        /// <summary>
        /// Same insert as AddRowAccess, plus the MediaClip's length, start and duration sent as
        /// Decimal parameters.
        /// </summary>
        public static int AddVideoRowAccess(clsFile myFSO, MediaClip myMediaClip)
        {
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                var cmd = conn.GetCommand();
                cmd.CommandText = "insert into quamenoMedia (FilePath, FileName, Created, Modified, FileSize, FileExt, rule, video_length, video_start, video_duration, Valid) Values (@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,0)";
                cmd.Parameters.Add("@p1", OleDbType.VarWChar).Value = myFSO.Path;
                cmd.Parameters.Add("@p2", OleDbType.VarWChar).Value = myFSO.Name;
                cmd.Parameters.Add("@p3", OleDbType.Date).Value = myFSO.dtCreated;
                cmd.Parameters.Add("@p4", OleDbType.Date).Value = myFSO.dtModified;
                cmd.Parameters.Add("@p5", OleDbType.Double).Value = (double)myFSO.Bytes;
                cmd.Parameters.Add("@p6", OleDbType.VarWChar).Value = myFSO.ext?.ToLower();
                cmd.Parameters.Add("@p7", OleDbType.LongVarWChar).Value = myFSO.RuleXML;
                cmd.Parameters.Add("@p8", OleDbType.Decimal).Value = myMediaClip._video_length;
                cmd.Parameters.Add("@p9", OleDbType.Decimal).Value = myMediaClip._video_start;
                cmd.Parameters.Add("@p10", OleDbType.Decimal).Value = myMediaClip._video_duration;
                return cmd.ExecuteNonQuery();
            }
            finally
            {
                conn.Release();
            }
        }

        public static void dbRemoveTrack(int index)
        {
            PooledConnection.ExecuteUpdate("DELETE From quamenoMedia where ID=" + index.ToString());
        }

        public static bool dbSaveFileInfo(int index, clsFile myFSO)
        {
            return dbSaveFileInfoAccess(index, myFSO);
        }

        /// <summary>
        /// Moves the row keyed by the old path, name and extension to the values in myFile,
        /// refreshing Valid, dates and size as well. Returns the number of rows changed, which is 0
        /// when the old key matches nothing, or -1 after a logged error. A null old key part is
        /// sent as an empty string, so every parameter has a value.
        /// </summary>
        public static int RenameMediaFile(string sOldPath, string sOldName, string sOldExt, clsFile myFile)
        {
            PooledConnection conn = null;
            try
            {
                // MakeNew is inside the try, so failing to get a connection also returns -1. conn
                // is then null, which the finally checks.
                conn = PooledConnection.MakeNew();
                var cmd = conn.GetCommand();
                cmd.CommandText = "UPDATE quamenoMedia SET valid=@p1, filepath=@p2, filename=@p3, fileext=@p4, Created=@p5, modified=@p6, FileSize=@p7 WHERE FilePath=@p8 AND FileName=@p9 AND FileExt=@p10";
                cmd.Parameters.Add("@p1", OleDbType.Integer).Value = myFile.Valid;
                cmd.Parameters.Add("@p2", OleDbType.WChar).Value = myFile.Path;
                cmd.Parameters.Add("@p3", OleDbType.WChar).Value = myFile.Name;
                cmd.Parameters.Add("@p4", OleDbType.WChar).Value = myFile.ext;
                cmd.Parameters.Add("@p5", OleDbType.Date).Value = myFile.dtCreated;
                cmd.Parameters.Add("@p6", OleDbType.Date).Value = myFile.dtModified;
                cmd.Parameters.Add("@p7", OleDbType.Double).Value = (double)myFile.Bytes;
                cmd.Parameters.Add("@p8", OleDbType.VarWChar).Value = sOldPath ?? "";
                cmd.Parameters.Add("@p9", OleDbType.VarWChar).Value = sOldName ?? "";
                cmd.Parameters.Add("@p10", OleDbType.VarWChar).Value = sOldExt ?? "";
                return cmd.ExecuteNonQuery();
            }
            catch (System.Exception ex)
            {
                modCommon.LogError(ex, "RenameMediaFile");
                return -1;
            }
            finally
            {
                if (conn != null)
                {
                    conn.Release();
                }
            }
        }

        /// <summary>
        /// Points VideoList rows at a new full path. Only the table changes; any clsVideo in
        /// modCommon.myVideos keeps its old FullPath. Returns rows changed, or -1 after a logged
        /// error.
        /// </summary>
        public static int RenameVideoListPath(string sOldFullPath, string sNewFullPath)
        {
            PooledConnection conn = null;
            try
            {
                conn = PooledConnection.MakeNew();
                var cmd = conn.GetCommand();
                cmd.CommandText = "UPDATE VideoList SET fullpath=@p1 WHERE fullpath=@p2";
                cmd.Parameters.Add("@p1", OleDbType.VarWChar).Value = sNewFullPath ?? "";
                cmd.Parameters.Add("@p2", OleDbType.VarWChar).Value = sOldFullPath ?? "";
                return cmd.ExecuteNonQuery();
            }
            catch (System.Exception ex)
            {
                modCommon.LogError(ex, "RenameVideoListPath");
                return -1;
            }
            finally
            {
                if (conn != null)
                {
                    conn.Release();
                }
            }
        }

        public static void dbSaveFileLength(int index, modCommon.MediaFileTag myTag)
        {
            dbSaveFileLengthAccess(index, myTag);
        }

        public static void dbSaveFileTag(int index, modCommon.MediaFileTag myTag)
        {
            dbSaveFileTagAccess(index, myTag);
        }

        /// <summary>
        /// Writes filelength for row index. Errors are logged and not passed on, so the caller
        /// cannot tell whether it saved.
        /// </summary>
        private static void dbSaveFileLengthAccess(int index, modCommon.MediaFileTag myTag)
        {
            PooledConnection conn = null;
            try
            {
                conn = PooledConnection.MakeNew();
                string sSQL = "UPDATE quamenoMedia SET filelength=@p1 WHERE ID=" + index.ToString();
                var cmd = conn.GetCommand();
                cmd.CommandText = sSQL;
                cmd.Parameters.Add("@p1", OleDbType.Decimal).Value = myTag.FileLength;
                cmd.ExecuteNonQuery();
            }
            catch (System.Exception ex)
            {
                modCommon.LogError(ex, "dbSaveFileLengthAccess");
            }
            finally
            {
                if (conn != null)
                {
                    conn.Release();
                }
            }
        }

        /// <summary>
        /// Writes the fourteen tag and format columns of row index, all as Unicode text except
        /// tag_Stamp, which is a date. Parameters are added in placeholder order because OleDb
        /// binds by position.
        /// </summary>
        private static void dbSaveFileTagAccess(int index, modCommon.MediaFileTag myTag)
        {
            PooledConnection conn = null;
            string sSQL = "UPDATE quamenoMedia SET tag_Type=@p1,tag_Stamp=@p2,tag_Artist=@p3,tag_Title=@p4,tag_Album=@p5,tag_Year=@p6,tag_Genre=@p7,tag_Track=@p8,tag_Comment=@p9,tag_BPM=@p10,bitrate=@p11,channels=@p12,tag_encoder=@p13,fileformat=@p14 " + " WHERE ID=" + index.ToString();
            OleDbType OleChar = OleDbType.WChar, OleDate = OleDbType.Date;
            try
            {
                conn = PooledConnection.MakeNew();
                var cmd = conn.GetCommand();
                cmd.CommandText = sSQL;
                cmd.Parameters.Add("@p1", OleChar).Value = myTag.Tag;
                cmd.Parameters.Add("@p2", OleDate).Value = myTag.Stamp;
                cmd.Parameters.Add("@p3", OleChar).Value = myTag.Artist;
                cmd.Parameters.Add("@p4", OleChar).Value = myTag.Title;
                cmd.Parameters.Add("@p5", OleChar).Value = myTag.Album;
                cmd.Parameters.Add("@p6", OleChar).Value = myTag.Year;
                cmd.Parameters.Add("@p7", OleChar).Value = myTag.Genre;
                cmd.Parameters.Add("@p8", OleChar).Value = myTag.Track;
                cmd.Parameters.Add("@p9", OleChar).Value = myTag.Comment;
                cmd.Parameters.Add("@p10", OleChar).Value = FormatBPMValue(myTag.BPM);
                cmd.Parameters.Add("@p11", OleChar).Value = myTag.BitRate;
                cmd.Parameters.Add("@p12", OleChar).Value = myTag.Channels;
                cmd.Parameters.Add("@p13", OleChar).Value = myTag.Encoder;
                cmd.Parameters.Add("@p14", OleChar).Value = myTag.FileFormat;
                cmd.ExecuteNonQuery();
            }
            catch (System.Exception ex)
            {
                modCommon.LogError(ex, "dbSaveFileTagAccess");
                frmFancyMsgBox.ShowMsg(sSQL, MsgBoxStyle.OkCancel, "Update Text");
            }
            finally
            {
                if (conn != null)
                {
                    conn.Release();
                }
            }
        }

        private static string FormatBPMValue(string sBPM)
        {
            string dblBPM = "0";
            double dblValue = Conversion.Val(sBPM);
            return dblBPM;
        }

        public static void dbSaveFileValid(int index, int Val)
        {
            dbSaveFileValidAccess(index, Val);
        }

        /// <summary>
        /// Returns true whenever the update ran, even if no row has that ID, and false after a
        /// logged error.
        /// </summary>
        private static bool dbSaveFileInfoAccess(int index, clsFile myFile)
        {
            PooledConnection conn = null;
            try
            {
                conn = PooledConnection.MakeNew();
                string sSQL = "UPDATE quamenoMedia SET valid=@p1,filepath=@p2,filename=@p3,fileext=@p4,Created=@p5,modified=@p6,FileSize=@p7 " + " WHERE ID=" + index.ToString();
                var cmd = conn.GetCommand();
                OleDbType OleChar = OleDbType.WChar, OleDate = OleDbType.Date, OleInt = OleDbType.Integer;
                cmd.CommandText = sSQL;
                cmd.Parameters.Add("@p1", OleInt).Value = myFile.Valid;
                cmd.Parameters.Add("@p2", OleChar).Value = myFile.Path;
                cmd.Parameters.Add("@p3", OleChar).Value = myFile.Name;
                cmd.Parameters.Add("@p4", OleChar).Value = myFile.ext;
                cmd.Parameters.Add("@p5", OleDate).Value = myFile.dtCreated;
                cmd.Parameters.Add("@p6", OleDate).Value = myFile.dtModified;
                cmd.Parameters.Add("@p7", OleDbType.Double).Value = (double)myFile.Bytes;
                cmd.ExecuteNonQuery();
                return true;
            }
            catch (System.Exception ex)
            {
                modCommon.LogError(ex, "dbSaveFileInfoAccess");
                return false;
            }
            finally
            {
                if (conn != null)
                {
                    conn.Release();
                }
            }
        }

        /// <summary>
        /// Sets only the Valid flag; a value above 0 marks the row for DoPurgeInvalidTracks. Errors
        /// are logged and swallowed.
        /// </summary>
        private static void dbSaveFileValidAccess(int index, int val)
        {
            PooledConnection conn = null;
            try
            {
                conn = PooledConnection.MakeNew();
                string sSQL = "UPDATE quamenoMedia SET valid=@p1 WHERE ID=" + index.ToString();
                var cmd = conn.GetCommand();
                OleDbType OleInt = OleDbType.Integer;
                cmd.CommandText = sSQL;
                cmd.Parameters.Add("@p1", OleInt).Value = val;
                cmd.ExecuteNonQuery();
            }
            catch (System.Exception ex)
            {
                modCommon.LogError(ex, "dbSaveFileValidAccess");
            }
            finally
            {
                if (conn != null)
                {
                    conn.Release();
                }
            }
        }
    }
}
