/*
 * Five custom formatters turn raw values into display text: byte counts into sized units, BPM
 * numbers, integer flags into Yes/No, and play lengths in seconds or milliseconds into clock-style
 * times. Each class implements both IFormatProvider and ICustomFormatter, so passing an instance
 * to String.Format routes every argument through its Format method. The fmt and provider
 * parameters are ignored throughout. No class holds state, and each formats one argument on its
 * own.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace quamenoEdit
{
    public class MsgSizeFormatProvider : IFormatProvider, ICustomFormatter
    {
        /// <summary>
        /// Returning itself only for ICustomFormatter is what makes String.Format call Format; any
        /// other service request gets null and the framework falls back to its defaults.
        /// </summary>
        public object GetFormat(Type service)
        {
            if (service == typeof(ICustomFormatter))
            {
                return this;
            }
            else
            {
                return null;
            }
        }

        public string Format(string fmt, object arg, IFormatProvider provider)
        {
            if (arg == null)
            {
                return "";
            }

            // The unit is chosen by range, with each band ending one below the next power of 1024;
            // for example, 1536 falls in the KB band and gives 1536/1024 = 1.5, shown as "1.50
            // KB".
            long n = Conversions.ToLong(arg);

            try
            {
                switch (n)
                {
                    case var case1 when 1099511627776L <= case1:
                        {
                            return Strings.FormatNumber(n / 1099511627776d, 2) + " TB";
                        }

                    case var case2 when 1073741824L <= case2 && case2 <= 1099511627775L:
                        {
                            return Strings.FormatNumber(n / 1073741824d, 2) + " GB";
                        }

                    case var case3 when 1048576L <= case3 && case3 <= 1073741823L:
                        {
                            return Strings.FormatNumber(n / 1048576d, 2) + " MB";
                        }

                    case var case4 when 1024L <= case4 && case4 <= 1048575L:
                        {
                            return Strings.FormatNumber(n / 1024d, 2) + " KB";
                        }

                    case var case5 when 0L <= case5 && case5 <= 1023L:
                        {
                            return Strings.FormatNumber((double)n, 2) + " bytes";
                        }

                    // Only negative counts reach this branch, so they display as empty text.
                    default:
                        {
                            return "";
                        }
                }
            }
            catch
            {
                return "";
            }
        }
    }

    public class BPMFormatProvider : IFormatProvider, ICustomFormatter
    {
        public object GetFormat(Type service)
        {
            if (service == typeof(ICustomFormatter))
            {
                return this;
            }
            else
            {
                return null;
            }
        }

        public string Format(string fmt, object arg, IFormatProvider provider)
        {
            if (arg is DBNull)
            {
                return "";
            }

            if (string.IsNullOrEmpty(Conversions.ToString(arg)))
            {
                return "";
            }

            // Val reads only leading numeric text, so a value such as "abc" gives 0 and is
            // returned unchanged; "0" also comes back as "0" here rather than reaching the zero
            // check below.
            if (Conversion.Val(arg) == 0d)
            {
                return Conversions.ToString(arg);
            }

            try
            {
                decimal bpm = Conversions.ToDecimal(arg);
                if (bpm == 0m)
                {
                    return "";
                }
                else
                {
                    // Always two decimals; for example, 120 becomes "120.00".
                    return bpm.ToString("0.00");
                }
            }
            catch (Exception)
            {
                return "";
            }
        }
    }

    public class VideoFormatProvider : IFormatProvider, ICustomFormatter
    {
        public object GetFormat(Type service)
        {
            if (service == typeof(ICustomFormatter))
            {
                return this;
            }
            else
            {
                return null;
            }
        }

        public string Format(string fmt, object arg, IFormatProvider provider)
        {
            if (arg is DBNull)
            {
                return "No";
            }

            if (arg is null)
            {
                return "No";
            }

            // Any positive integer counts as Yes, while zero and negatives count as No.
            if (Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(arg) > 0)
            {
                return "Yes";
            }
            else
            {
                return "No";
            }
        }
    }

    public class PlayLengthFormatProvider : IFormatProvider, ICustomFormatter
    {
        public object GetFormat(Type service)
        {
            if (service == typeof(ICustomFormatter))
            {
                return this;
            }
            else
            {
                return null;
            }
        }

        public string Format(string fmt, object arg, IFormatProvider provider)
        {
            if (arg is DBNull)
            {
                return "";
            }

            if (ReferenceEquals(arg, null))
            {
                return "";
            }

            // The value is whole seconds.
            int t = Conversions.ToInteger(arg);
            if (t == 0)
            {
                return "0:00";
            }

            // Hours appear only from 3600 seconds up; for example, 3725 gives 1 hour, 2 minutes
            // (125 % 60 of the remaining 725 seconds) and 5 seconds, shown as "1:02:05".
            if (t > 3599)
            {
                return $"{Math.Floor(t / (double)3600):0}:{Math.Floor(t % 3600 / (double)60):00}:{t % 60:00}";
            }
            else
            {
                // Below an hour, minutes are not padded; for example, 125 gives "2:05".
                return $"{Math.Floor(t / (double)60):0}:{t % 60:00}";
            }
        }
    }

    public class PlayLengthFormatProviderMs : IFormatProvider, ICustomFormatter
    {
        public object GetFormat(Type service)
        {
            if (service == typeof(ICustomFormatter))
            {
                return this;
            }
            else
            {
                return null;
            }
        }

        public string Format(string fmt, object arg, IFormatProvider provider)
        {
            if (arg is DBNull)
            {
                return "";
            }

            if (arg is null)
            {
                return "";
            }

            if (string.IsNullOrWhiteSpace(Conversions.ToString(arg)))
            {
                return "";
            }

            // Dividing the object by 1000 yields a double, and ToInteger rounds it to the nearest
            // whole second; for example, 61999 ms becomes 62 seconds and displays as "1:02".
            int t = Conversions.ToInteger(Operators.DivideObject(arg, 1000));

            // Anything under half a second rounds to 0 and shows "0:00".
            if (t == 0)
            {
                return "0:00";
            }

            if (t > 3599)
            {
                return $"{Math.Floor(t / (double)3600):0}:{Math.Floor(t % 3600 / (double)60):00}:{t % 60:00}";
            }
            else
            {
                return $"{Math.Floor(t / (double)60):0}:{t % 60:00}";
            }
        }
    }
}
