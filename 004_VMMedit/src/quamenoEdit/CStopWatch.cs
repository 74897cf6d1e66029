/*
 * Measures elapsed time in milliseconds with the Windows multimedia timer. The constructor reads
 * the timer's supported period range, requests a 1 ms timer period and resets the start mark. The
 * finalizer releases that same 1 ms request. Elapsed subtracts the start mark from the current
 * timer reading.
 */
using System;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;

namespace quamenoEdit
{
    internal class CStopWatch
    {
        private int m_StartTime;
        private int m_PeriodMin;
        private int m_PeriodMax;

        [DllImport("winmm.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
        private static extern int timeBeginPeriod(int uPeriod);
        [DllImport("winmm.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
        private static extern int timeEndPeriod(int uPeriod);
        [DllImport("winmm.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
        private static extern int timeGetTime();
        [DllImport("winmm.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
        private static extern int timeGetDevCaps(ref TimeCaps lpTimeCaps, UInt32 uSize);

        private const int MINRES = 1;

        private struct TimeCaps
        {
            public int wPeriodMin;
            public int wPeriodMax;
        }

        private void Class_Init()
        {
            TimeCaps tc = new TimeCaps();
            // Passes the struct's length so timeGetDevCaps can fill wPeriodMin and wPeriodMax,
            // which the resolution properties expose.
            timeGetDevCaps(ref tc, (uint)Strings.Len(tc));
            m_PeriodMin = tc.wPeriodMin;
            m_PeriodMax = tc.wPeriodMax;
            // Paired with timeEndPeriod(1) in Class_Term, and both calls must use the same period
            // value.
            timeBeginPeriod(1);
            clk_Reset();
        }

        public CStopWatch()
        {
            Class_Init();
        }

        private void Class_Term()
        {
            timeEndPeriod(1);
        }

        ~CStopWatch()
        {
            Class_Term();
        }

        public int Elapsed
        {
            // Unchecked subtraction keeps the result right across the 32-bit timer wrap: a start
            // of int.MaxValue-4 and a reading of int.MinValue+5 give 10.
            get { return unchecked(timeGetTime() - m_StartTime); }
        }
        public int MinimumResolution
        {
            get { return m_PeriodMin; }
        }
        public int MaximumResolution
        {
            get { return m_PeriodMax; }
        }
        public void clk_Reset()
        {
            // Spins until the timer value changes, so the start mark falls at the beginning of a
            // tick rather than partway through one.
            m_StartTime = timeGetTime();
            do
            {
            }
            while (m_StartTime == timeGetTime()) ;
            m_StartTime = timeGetTime();
        }
    }
}
