/*
 * Hands out reusable OleDb command holders that all share one static connection to an Access
 * database file, opened lazily on first use. MakeNew takes an idle holder from Pool or builds a
 * new one, reopens the shared connection if it is not open, and records the holder in Outstanding
 * under its ID. Release reverses this: it closes any reader and clears the command before
 * returning the holder to Pool. Both steps run under one static mutex. The static Execute helpers
 * wrap a whole checkout, one statement and the release, while callers of GetCommand, GetReader or
 * GetAdapter must call Release themselves.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Data.OleDb;
using System.Threading;
using System.Diagnostics;

namespace quamenoEdit
{

    public class PooledConnection
    {
        /// <summary>
        /// Idle instances; this is a VB Collection, so indexing starts at 1.
        /// </summary>
        private static Microsoft.VisualBasic.Collection Pool = new Microsoft.VisualBasic.Collection();
        /// <summary>
        /// Checked-out instances keyed by their ID as a string, so each ID must be unique or the
        /// keyed add throws.
        /// </summary>
        private static Microsoft.VisualBasic.Collection Outstanding = new Microsoft.VisualBasic.Collection();
        private static int nextID = 1;
        private OleDbCommand command;
        private OleDbDataReader reader;
        private int ID;
        /// <summary>
        /// Call stack captured at each checkout and replaced on every reuse.
        /// </summary>
        private StackTrace st;
        /// <summary>
        /// Single connection shared by every instance; created once, then only closed and reopened.
        /// </summary>
        private static System.Data.IDbConnection DBConn1 = null;
        /// <summary>
        /// Builds and opens the shared connection on the first call only. If the .mdb is absent it
        /// throws before any OleDb work and leaves DBConn1 null, so a later call tries again.
        /// </summary>
        private void OpenDatabase()
        {
            if (DBConn1 == null)
            {
                string AccessFilePath = @"C:\AMPS\database\quameno\quameno2026.mdb"; // Hardcoded to C:\AMPS\database\quameno\ - do not use App.Path
                if (!File.Exists(AccessFilePath))
                {
                    throw new FileNotFoundException($"Critical database missing. Run quamenoEdit to create missing data.", AccessFilePath);
                }
                DBConn1 = new OleDbConnection();
                DBConn1.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + AccessFilePath + ";persist security info=False";
                DBConn1.Open();
            }
        }
        /// <summary>
        /// Private so instances come only through MakeNew; each gets its own command on the shared
        /// connection and the next ID, e.g. the third instance built gets ID 3 and leaves nextID at
        /// 4.
        /// </summary>
        private PooledConnection()
        {
            OpenDatabase();
            command = (OleDbCommand)DBConn1.CreateCommand();
            ID = nextID;
            // checked makes the counter throw OverflowException at int.MaxValue instead of
            // wrapping to a negative ID.
            checked { nextID += 1; }
        }
        // interlocked flag for thread
        private static Mutex mutex = new Mutex();
        public static PooledConnection MakeNew()
        {

            mutex.WaitOne();
            try
            {
                // this must be synchronized to thread
                PooledConnection p;
                if (Pool.Count > 0)
                {
                    // Takes the first idle entry (index 1) and removes it, so idle instances are
                    // reused first-in first-out.
                    p = (PooledConnection)Pool[1];
                    Pool.Remove(1);
                }
                else
                {
                    // all in use so create a new one
                    p = new PooledConnection();
                }
                // Recovers a connection closed by ReleaseAll; the constructor has run by now, so
                // DBConn1 is non-null here.
                if (DBConn1.State != System.Data.ConnectionState.Open)
                {
                    DBConn1.Close();
                    DBConn1.Open();// Reopen it
                }
                p.st = new StackTrace();
                Outstanding.Add(p, p.ID.ToString(), null, null);
                return p;
            }
            finally
            {
                // Released in finally so an exception from construction or reopening does not
                // leave the mutex held and block every later caller.
                mutex.ReleaseMutex();
            }
        }
        /// <summary>
        /// After calling this method you must call Release() on the connection to clean it up
        /// </summary>
        public OleDbCommand GetCommand()
        {
            return command;
        }

        /// <summary>
        /// Keeps the reader in a field so Release can close it; the caller must call Release when
        /// done reading.
        /// </summary>
        public OleDbDataReader GetReader(string Sql)
        {
            command.CommandText = Sql;
            reader = command.ExecuteReader();
            return reader;
        }
        public OleDbDataReader GetReader(string Sql, object Value, OleDbType type)
        {
            command.CommandText = Sql;
            // Adds one parameter; OleDb binds by position, so the SQL needs one ? placeholder, and
            // Release clears the parameter so it does not pile up on the reused command.
            command.Parameters.Add("@p1", type).Value = Value;
            reader = command.ExecuteReader();
            return reader;
        }

        /// <summary>
        /// Checks out an instance, runs a non-query and releases it even if execution throws;
        /// returns the affected row count.
        /// </summary>
        public static int ExecuteUpdate(string sql)
        {
            PooledConnection p = null;
            try
            {
                p = PooledConnection.MakeNew();
                OleDbCommand cmd = p.GetCommand();
                cmd.CommandText = sql;
                return cmd.ExecuteNonQuery();
            }
            finally
            {
                if (p != null)
                {
                    p.Release();
                }
            }
        }
        /// <summary>
        /// Maps a null or DBNull scalar to 0 and converts anything else with VB rules, e.g. a COUNT
        /// of 3 gives 3 and a string "12" gives 12.
        /// </summary>
        public static int ExecuteInteger(string sql)
        {
            {
                object result = PooledConnection.ExecuteScaler(sql);
                if (result == null)
                    return 0;
                return Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(result);
            }
        }
        public static object ExecuteScaler(string sql)
        {

            PooledConnection p = null;
            try
            {
                p = PooledConnection.MakeNew();
                OleDbCommand cmd = p.GetCommand();
                cmd.CommandText = sql;
                // ExecuteScalar gives the first column of the first row, or null when there are no
                // rows; both that and DBNull reach callers as null.
                object result = cmd.ExecuteScalar();
                // If result is not a DBNull object, return it
                if (result == null || result.GetType().Name.Equals("DBNull"))
                    return null;
                return result;
            }
            finally
            {
                if (p != null)
                {
                    p.Release();
                }
            }

        }
        public static int ExecuteInteger(string sql, object Value, OleDbType type)
        {
            {
                object result = PooledConnection.ExecuteScaler(sql, Value, type);
                if (result == null)
                    return 0;
                return Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(result);
            }
        }
        /// <summary>
        /// Same as the plain form, with one typed parameter bound before execution.
        /// </summary>
        public static object ExecuteScaler(string sql, object Value, OleDbType type)
        {
            PooledConnection p = null;
            try
            {
                p = PooledConnection.MakeNew();
                OleDbCommand cmd = p.GetCommand();
                cmd.CommandText = sql;
                cmd.Parameters.Add("@p1", type).Value = Value;
                object result = cmd.ExecuteScalar();
                // If result is not a DBNull object, return it
                if (result == null || result.GetType().Name.Equals("DBNull"))
                    return null;
                return result;
            }
            finally
            {
                if (p != null)
                {
                    p.Release();
                }
            }

        }
        public static int ExecuteUpdate(string sql, object Value, OleDbType type)
        {
            PooledConnection p = null;
            try
            {
                p = PooledConnection.MakeNew();
                OleDbCommand cmd = p.GetCommand();
                cmd.CommandText = sql;
                cmd.Parameters.Add("@p1", type).Value = Value;
                return cmd.ExecuteNonQuery();
            }
            finally
            {
                if (p != null)
                {
                    p.Release();
                }
            }

        }
        /// <summary>
        /// The adapter is built on the shared connection, not on this instance's command, so
        /// Release does not touch it.
        /// </summary>
        public OleDbDataAdapter GetAdapter(string SQL)
        {
            var adapter = new OleDbDataAdapter(SQL, (OleDbConnection)DBConn1);
            return adapter;
        }

        /// <summary>
        /// Releases every checked-out instance and closes the shared connection; any exception is
        /// shown in a message box instead of propagating, and a later MakeNew reopens the
        /// connection.
        /// </summary>
        public static void ReleaseAll()
        {
            try
            {
                foreach (PooledConnection item in Outstanding)
                {
                    item.Release();
                }
                foreach (PooledConnection item in Pool)
                {
                    _ = (PooledConnection)item;
                }
                if (DBConn1 != null)
                {
                    DBConn1.Close();
                }
            }
            catch (Exception ex)
            {
                frmFancyMsgBox.ShowMsg("Database close error: " + ex.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "", null);
            }
        }
        /// <summary>
        /// Returns this instance to Pool under the mutex; the keyed remove throws if the same
        /// checkout is released twice.
        /// </summary>
        public void Release()
        {
            mutex.WaitOne();
            try
            {
            // remove from the outstanding collection
            Outstanding.Remove(ID.ToString());

            // close the reader if it is open
            if (!(reader == null))
            {
                reader.Close();
                reader = null;
            }
            // clear the parameters from the command
            command.Parameters.Clear();
            // Clear the command text
            command.CommandText = "";
            // add it back to the Pool
            Pool.Add(this);
            }
            finally
            {
                mutex.ReleaseMutex();
            }
        }
    }
}
