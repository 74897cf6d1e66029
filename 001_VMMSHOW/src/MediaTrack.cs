/*
 * MediaTrack holds the state of one media item: its path parts, timing values and playback flags.
 * Callers set Duration and then assign Tick; the setter stores Duration minus Tick, rounded, in
 * TickTime. TimeRemaining, TimeElapsed and TimePercent are all derived from TickTime and Duration,
 * so Duration must be set before Tick for them to agree.
 */
using System;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Data;

namespace VMMSHOW
{
    public class MediaTrack
    {
        /// <summary>
        /// Resets path, timing and flag fields to empty or zero; ClipStart, ClipEnd, IsClip,
        /// DurationAnalyze and Resolution keep their values. TickTime ends up 0 because Duration
        /// has just been zeroed.
        /// </summary>
        public void Clear()
        {
            this.mTitle         = "";
            this.mFullPath      = "";
            this.mFolder        = "";
            this.mFileName      = "";
            this.CurPosition    = 0.0;
            this.CurPositionMs  = 0.0;
            this.Duration       = 0.0;
            this.VideoWidth     = 0;
            this.VideoHeight    = 0;
            this.SoundVolume    = 0;
            this.IsPlaying      = false;
            this.IsPaused       = false;
            this.IsVideo        = false;
            this.IsPrep         = false;
            this.mTick          = 0.0;
            this.TickTime       = checked((int)Math.Round(this.Duration));
        }

        public string Title
        {
            get
            {
                return this.mTitle;
            }
            set
            {
                this.mTitle = value;
            }
        }

        public object FileName
        {
            get
            {
                return this.mFileName;
            }
        }

        public object FullPath
        {
            get
            {
                return this.mFullPath;
            }
            set
            {
                // Assigning a path also resets Title to the file name, replacing any Title set
                // earlier.
                this.mFullPath = Conversions.ToString(value);
                try
                {
                    // Splits the path into folder and name without requiring the file to exist; if
                    // the path cannot be parsed, the folder is empty and the whole string becomes
                    // the file name.
                    FileInfo fileInfo = Microsoft.VisualBasic.FileIO.FileSystem.GetFileInfo(this.mFullPath);
                    this.mFolder   = fileInfo.DirectoryName;
                    this.mFileName = fileInfo.Name;
                }
                catch (Exception ex)
                {
                    this.mFolder  = "";
                    this.mFileName = this.mFullPath;
                }
                this.mTitle = this.mFileName;
            }
        }

        public int TimeElapsed
        {
            get
            {
                // Example: Duration 200 and Tick 50 give TickTime 150, so TimeElapsed is 50.
                return checked((int)Math.Round(this.Duration - this.TickTime));
            }
        }

        public int TimeRemaining
        {
            get
            {
                return this.TickTime;
            }
        }
        public int TimePercent
        {
            get
            {
                int result;
                try
                {
                    // With Duration 200 and TickTime 150: 150/200*100 = 75, and 100 - 75 = 25. A
                    // zero Duration gives NaN or infinity, whose checked cast throws
                    // OverflowException, so the result is 0.
                    result = checked((int)Math.Round(Math.Floor(100.0 - this.TickTime / this.Duration * 100.0)));
                }
                catch (OverflowException ex)
                {
                    result = 0;
                }
                return result;
            }
        }

        public double CurPosition;
        public double CurPositionMs;
        public double Duration;
        public int VideoWidth, VideoHeight;
        public int SoundVolume;
        public bool IsPlaying, IsPaused, IsVideo, IsClip, IsPrep;
        public TimeSpan ClipStart, ClipEnd;
        public double DurationAnalyze;
        /// <summary>
        /// Remaining time after the last Tick assignment, as a rounded whole number.
        /// </summary>
        protected int TickTime = 0;
        private  double mTick  = 0.0;
        private  string mTitle, mFullPath, mFolder, mFileName;
        public  MediaTrack() { mTitle = ""; mFullPath = ""; mFolder = ""; mFileName = ""; }
        public  object Tick
        {
            get
            {
                return 0;
            }
            // Math.Round uses banker's rounding, so Duration 200 and Tick 50.5 give 149.5, stored
            // as 150; the checked cast throws if the difference is outside the int range.
            set
            {
                this.mTick = Conversions.ToDouble(value);
                this.TickTime = checked((int)Math.Round(this.Duration - this.mTick));
            }
        }
        public  string Resolution = "";
    }
    public class VideoRulesData
    {
        private void Load()
        {
            string sConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\\AMPS\\database\\quameno\\data2020.mdb";
            DataTable dataTable = new DataTable();
            DataSet dataSet = new DataSet();
            System.Data.OleDb.OleDbDataAdapter oleDbDataAdapter = new System.Data.OleDb.OleDbDataAdapter();
            System.Data.OleDb.OleDbDataAdapter daMedia = new System.Data.OleDb.OleDbDataAdapter("Select ID, Valid, FilePath, FileName, FileExt, Created, Modified, FileSize, video_length, video_start, video_duration, rule FROM quamenoMedia ORDER BY FileName", sConnection);
            dataSet.Tables.Add(dataTable);
            int rowCount = daMedia.Fill(dataTable);
        }
    }
}
