/*
 * Holds the playback state of one media file: position, duration, video size, volume, play flags
 * and clip marks. The remaining time is kept in TickTime, which the Tick setter derives from
 * Duration minus the position written to it. TimeElapsed, TimeRemaining and TimePercent all read
 * TickTime, so Duration must be set before Tick is written. Setting FullPath splits the path into
 * folder, file name and title.
 */
using System;
using Microsoft.VisualBasic; using Microsoft.VisualBasic.CompilerServices;

namespace quamenoEdit
{
    public class MediaTrack
    {
        public double CurPosition;
        public double CurPositionMs;
        public double Duration;
        public int VideoWidth;
        public int VideoHeight;
        public int SoundVolume;
        public bool IsPlaying;
        public bool IsPaused;
        public bool IsVideo;
        public bool IsClip;
        public TimeSpan ClipStart;
        public TimeSpan ClipEnd;
        public double DurationAnalyze;
        public bool IsPrep;
        protected int TickTime;
        private double mTick;
        private string mTitle = "";
        private string mFullPath = "";
        private string mFolder = "";
        private string mFileName = "";
        public string Resolution = "";

        public void Clear()
        {
            mTitle = "";
            mFullPath = "";
            mFolder = "";
            mFileName = "";
            CurPosition = 0.0d;
            CurPositionMs = 0.0d;
            Duration = 0.0d;
            VideoWidth = 0;
            VideoHeight = 0;
            SoundVolume = 0;
            IsPlaying = false;
            IsPaused = false;
            IsVideo = false;
            IsPrep = false;
            mTick = 0.0d;
            // Duration has just been zeroed, so TickTime ends up 0.
            TickTime = checked((int)Math.Round(Duration));
        }

        public string Title
        {
            get
            {
                return mTitle;
            }
            set
            {
                mTitle = value;
            }
        }

        public object FileName
        {
            get
            {
                return mFileName;
            }
        }

        public Object FullPath
        {
            get
            {
                return mFullPath;
            }

            set
            {
                mFullPath = Conversions.ToString(value);
                // Folder, file name and Title all come from this path, so Title is overwritten
                // each time FullPath is set.
                var PFInfo = Microsoft.VisualBasic.FileIO.FileSystem.GetFileInfo(Conversions.ToString(value));
                mFolder = PFInfo.DirectoryName;
                mFileName = PFInfo.Name;
                mTitle = mFileName;
            }
        }

        public int TimeElapsed
        {
            get
            {
                return checked((int)Math.Round(Duration - TickTime));
            }
        }

        public int TimeRemaining
        {
            get
            {
                return TickTime;
            }
        }

        public int TimePercent
        {
            get
            {
                try
                {
                    // Floor of the share of Duration already played: TickTime 90 of Duration 120
                    // gives 100 - 75 = 25. With Duration 0 the division yields NaN or infinity,
                    // the checked cast throws OverflowException, and 0 is returned.
                    return checked((int)Math.Round(Math.Floor(100d - TickTime / Duration * 100d)));
                }
                catch (System.OverflowException)
                {
                    return 0;
                }
            }
        }

        public object Tick
        {
            get
            {
                return 0;
            }

            set
            {
                mTick = Conversions.ToDouble(value);
                // Stores the remaining time. Example: Duration 120 and Tick 30 give TickTime 90,
                // TimeElapsed 30 and TimePercent 25.
                TickTime = checked((int)Math.Round(Duration - mTick));
            }
        }
    }
}
