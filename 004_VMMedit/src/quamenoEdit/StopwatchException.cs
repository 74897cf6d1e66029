/*
 * Exception whose fixed message reports that QueryPerformanceCounter in Kernel32 returned zero.
 */
using System;

namespace quamenoEdit
{
    public class StopwatchException : ApplicationException
    {
        public override string Message
        {
            get
            {
                return "Stopwatch: QueryPerformanceCounter[Kernel32] returned 0";
            }
        }
    }
}
