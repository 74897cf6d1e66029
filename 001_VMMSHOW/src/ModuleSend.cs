/*
 * Sends a UTF-8 text message as UDP datagrams to a configured address and port, which is the
 * broadcast address by default. Failures are reported on the transmit form's error label and in
 * the log. UDPBlast sends one datagram from each local IPv4 address that LocalAddresses finds, or
 * through one default socket when none is known. LocalAddresses keeps a 30-second cache under a
 * lock; once the cache has been filled, it serves the stale list while a background task refreshes
 * it. A failure is shown and logged only when its type and message change, and the first success
 * after failures clears it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;

namespace VMMSHOW
{
    internal static class ModuleSend
    {
        public static int iLanguage = 0;
        public static String sDisplayID = "1";
        public static String sScroll = "0";
        public static int iUDPSendPort = 8081;
        // Where UDPBlast sends: display.ini [System] SendAddress, the broadcast address by default.
        public static String sUDPSendAddress = "255.255.255.255";
        /// <summary>
        /// The form whose lblError shows send failures; when it is null, disposed or has no handle,
        /// failures are only logged.
        /// </summary>
        public static frmTransmitMain fTransmitMain;
        public static String sRegID;
        public static String sSystemSendID;

        /// <summary>
        /// Marshals the text to the form's UI thread with BeginInvoke, so a send on any thread can
        /// update the label. Any exception is swallowed, so reporting a failure never breaks a
        /// send.
        /// </summary>
        private static void DisplayError(string serrmsg)
        {
            try
            {
                if (fTransmitMain == null || fTransmitMain.IsDisposed || !fTransmitMain.IsHandleCreated) return;
                fTransmitMain.BeginInvoke(new Action<string>(ShowError), new object[] { serrmsg });
            }
            catch { }
        }
        /// <summary>
        /// Runs on the UI thread: an empty message hides the label, and any other text shows it.
        /// </summary>
        private static void ShowError(string sErrMsg)
        {
            fTransmitMain.lblError.Text = sErrMsg;
            fTransmitMain.lblError.Visible = !String.IsNullOrEmpty(sErrMsg);
        }

        // Last failure summary; the error shows once per streak instead of every flip.
        static string sLastSendError = "";

        /// <summary>
        /// MinValue in _localsUtc marks a cache that has never been filled; _localsRefreshing, read
        /// and set under the lock, allows one background refresh at a time.
        /// </summary>
        static IPAddress[] _locals = new IPAddress[0];
        static DateTime _localsUtc = DateTime.MinValue;
        static readonly object _localsLock = new object();
        static bool _localsRefreshing = false;

        // Host's non-loopback IPv4 addresses, cached for 30 seconds.
        static IPAddress[] LocalAddresses()
        {
            lock (_localsLock)
            {
                if ((DateTime.UtcNow - _localsUtc).TotalSeconds < 30)
                    return _locals;
                // Never block the caller: with a list in hand it serves stale and a
                // background task refreshes; the first-ever call (list already empty)
                // still computes inline.
                if (_localsUtc != DateTime.MinValue)
                {
                    if (!_localsRefreshing)
                    {
                        _localsRefreshing = true;
                        Task.Run(() => RefreshLocalAddresses());
                    }
                    return _locals;
                }
            }
            // Reached only while the cache has never been filled; the scan runs outside the lock,
            // so network queries never hold it.
            return RefreshLocalAddresses();
        }

        /// <summary>
        /// Collects the distinct IPv4 unicast addresses of interfaces that are up and not loopback;
        /// an exception ends the scan but keeps what was found. The store stamps the time and
        /// clears the flag, so an empty result is also cached for 30 seconds.
        /// </summary>
        static IPAddress[] RefreshLocalAddresses()
        {
            List<IPAddress> list = new List<IPAddress>();
            try
            {
                foreach (NetworkInterface nic in NetworkInterface.GetAllNetworkInterfaces())
                {
                    if (nic.OperationalStatus == OperationalStatus.Up &&
                        nic.NetworkInterfaceType != NetworkInterfaceType.Loopback)
                    {
                        foreach (UnicastIPAddressInformation addr in nic.GetIPProperties().UnicastAddresses)
                        {
                            if (addr.Address.AddressFamily == AddressFamily.InterNetwork &&
                                !IPAddress.IsLoopback(addr.Address) && !list.Contains(addr.Address))
                                list.Add(addr.Address);
                        }
                    }
                }
            }
            catch (Exception) { }
            lock (_localsLock)
            {
                _locals = list.ToArray();
                _localsUtc = DateTime.UtcNow;
                _localsRefreshing = false;
                return _locals;
            }
        }

        public static bool UDPBlast(int Port, string smessage)
        {
            // Broadcast from every local IPv4 address; each send uses its own
            // short-lived socket.
            string sDestinationAddress = sUDPSendAddress;
            UdpClient uClient = null;

            try
            {
                // A malformed SendAddress makes IPAddress.Parse throw, and that reaches the catch
                // below like any send failure.
                IPEndPoint ipEnd = new IPEndPoint(IPAddress.Parse(sDestinationAddress), Port);
                byte[] body = Encoding.UTF8.GetBytes(smessage);
                IPAddress[] locals = LocalAddresses();
                if (locals.Length > 0)
                {
                    // Each address gets its own broadcast-enabled socket bound with port 0, so the
                    // system picks the port. One success is enough: with addresses A and B, if A
                    // throws and B sends, the call succeeds and A's error is dropped. Only when
                    // all of them fail is the last error rethrown, or a SocketException with code
                    // 10051 if none was kept.
                    Exception last = null; bool anySent = false;
                    foreach (IPAddress local in locals)
                    {
                        try
                        {
                            using (UdpClient probe = new UdpClient(new IPEndPoint(local, 0)))
                            {
                                probe.EnableBroadcast = true;
                                probe.Send(body, body.Length, ipEnd);
                            }
                            anySent = true;
                        }
                        catch (Exception ex) { last = ex; }
                    }
                    if (!anySent) throw last ?? new SocketException(10051);
                }
                else
                {
                    // With no local IPv4 address known, one unbound socket sends without broadcast
                    // enabled; finally closes it.
                    uClient = new UdpClient();
                    uClient.Send(body, body.Length, ipEnd);
                }

                // The first success after a failure streak clears the remembered error, hides
                // its label and logs the recovery once.
                if (!String.IsNullOrEmpty(sLastSendError))
                {
                    sLastSendError = "";
                    DisplayError("");
                    Module1.LogQuietly("Network sends work again", Module1.LogLevels.Information);
                }
                return true;

            }
            catch (Exception e)
            {
                // The signature is the exception type name plus its message. Two identical
                // timeouts in a row report once, while a timeout followed by a parse error reports
                // twice; every failure still returns false.
                string sig = e.GetType().Name + ": " + e.Message;
                if ((sig ?? "") != (sLastSendError ?? ""))
                {
                    sLastSendError = sig;
                    DisplayError(e.Message);
                    Module1.LogQuietly(e);
                }
                return false;
            }
            finally
            {
                if (uClient != null)
                {
                    uClient.Close();
                }
            }
        }
    }
}
