/*
 * Wraps one TCP connection for text commands. Connect opens the socket with a bounded wait, and
 * Send writes encoded text. SendReceive and SendReceiveBytes write a command, then read until a
 * terminator has appeared enough times or a byte count is reached, all within the same timeout.
 * Every public member takes mLock, so calls from several threads run one at a time against the
 * shared mClient and mStream; the private helpers assume the lock is already held. Errors are
 * caught and turned into a false return, with TimeoutEnd or BadConnectionEnd in endStatus.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace BRILAVEL.GENNECT.Communication.HTTP
{
    /// <summary>
    /// TCP通信クライアント（SCPIテキストコマンドの送受信）
    /// </summary>
    public class HTcpClient
    {
        /// <summary>
        /// 通信終了状態
        /// </summary>
        public enum EndStatus
        {
            /// <summary>
            /// Normal, NO_ERROR and SUCCESS are aliases with the same value 0, so comparing against
            /// any of them is the same test as comparing against SuccessEnd.
            /// </summary>
            SuccessEnd = 0,
            Normal = SuccessEnd,
            NO_ERROR = SuccessEnd,
            SUCCESS = SuccessEnd,
            TimeoutEnd = 1,
            BadConnectionEnd = 2,
            /// <summary>
            /// InvalidDataEnd is not produced by this class; callers set it when a reply arrives
            /// but cannot be parsed.
            /// </summary>
            InvalidDataEnd = 3,
        }

        private IPAddress mIpAddress;
        private int mPort;
        /// <summary>
        /// mClient and mStream are set together by a successful Connect and cleared together by
        /// CloseInternal; a null mStream is what the send methods read as "not connected".
        /// </summary>
        private TcpClient mClient;
        private NetworkStream mStream;
        private readonly object mLock = new object();

        public HTcpClient(IPAddress ipAddress, int port)
        {
            this.mIpAddress = ipAddress;
            this.mPort = port;
        }

        /// <summary>
        /// 接続（タイムアウト[msec]）
        /// </summary>
        public bool Connect(int timeout)
        {
            lock (mLock)
            {
                // Any previous connection is dropped first, so calling Connect again reconnects
                // instead of keeping the old socket open.
                CloseInternal();
                if (mIpAddress == null)
                {
                    return false;
                }
                var client = new TcpClient(mIpAddress.AddressFamily);
                try
                {
                    // BeginConnect plus WaitOne limits the wait to timeout milliseconds; if the
                    // handle is not signalled in time, closing the client abandons the pending
                    // attempt.
                    var ar = client.BeginConnect(mIpAddress, mPort, null, null);
                    // The handle is also signalled when the attempt fails, so Connected is checked
                    // as well before the client is kept.
                    if (!ar.AsyncWaitHandle.WaitOne(timeout) || !client.Connected)
                    {
                        client.Close();
                        return false;
                    }
                    // EndConnect rethrows any connection error, which the catch below turns into
                    // false.
                    client.EndConnect(ar);
                    // NoDelay disables Nagle buffering, so a short command line goes out at once
                    // instead of waiting to be coalesced.
                    client.NoDelay = true;
                    mClient = client;
                    mStream = client.GetStream();
                    return true;
                }
                catch (Exception)
                {
                    client.Close();
                    return false;
                }
            }
        }

        public bool IsConnected()
        {
            lock (mLock)
            {
                // Connected only reflects the last socket operation, so it can still be true after
                // the peer has gone; the Poll check below handles that case.
                if (mClient == null || mClient.Client == null || !mClient.Connected)
                {
                    return false;
                }
                try
                {
                    // 相手が切断していれば読めるのに0バイト
                    var socket = mClient.Client;
                    return !(socket.Poll(0, SelectMode.SelectRead) && socket.Available == 0);
                }
                catch (Exception)
                {
                    return false;
                }
            }
        }

        public void Close()
        {
            lock (mLock)
            {
                CloseInternal();
            }
        }

        /// <summary>
        /// Callers must hold mLock. Close errors are swallowed, so teardown always leaves both
        /// fields null.
        /// </summary>
        private void CloseInternal()
        {
            if (mStream != null)
            {
                try { mStream.Close(); } catch (Exception) { }
                mStream = null;
            }
            if (mClient != null)
            {
                try { mClient.Close(); } catch (Exception) { }
                mClient = null;
            }
        }

        /// <summary>
        /// 送信（encodingがnullの場合はUTF8）
        /// </summary>
        public bool Send(string text, out EndStatus endStatus, Encoding encoding, int timeout)
        {
            lock (mLock)
            {
                return SendInternal(text, out endStatus, encoding, timeout);
            }
        }

        /// <summary>
        /// Shared by Send, SendReceive and SendReceiveBytes, which already hold mLock.
        /// </summary>
        private bool SendInternal(string text, out EndStatus endStatus, Encoding encoding, int timeout)
        {
            if (mStream == null)
            {
                endStatus = EndStatus.BadConnectionEnd;
                return false;
            }
            try
            {
                byte[] bytes = (encoding ?? Encoding.UTF8).GetBytes(text);
                // A timeout of 0 or less means the write has no time limit.
                mStream.WriteTimeout = timeout > 0 ? timeout : System.Threading.Timeout.Infinite;
                mStream.Write(bytes, 0, bytes.Length);
                mStream.Flush();
                endStatus = EndStatus.SuccessEnd;
                return true;
            }
            catch (Exception ex)
            {
                // IsTimeout separates a write that ran past WriteTimeout from a broken connection.
                endStatus = IsTimeout(ex) ? EndStatus.TimeoutEnd : EndStatus.BadConnectionEnd;
                return false;
            }
        }

        /// <summary>
        /// 送信して、終端文字列がterminatorCount回現れるまで受信する
        /// </summary>
        /// <param name="discardReceived">trueの場合は送信前に未読の受信データを捨てる</param>
        public bool SendReceive(string text, out string received, out EndStatus endStatus, string terminator, int terminatorCount,
            Encoding encoding, int timeout, bool discardReceived)
        {
            lock (mLock)
            {
                // received is assigned before any early return because out parameters must be set
                // on every path; callers get an empty string when nothing was read.
                received = string.Empty;
                if (mStream == null)
                {
                    endStatus = EndStatus.BadConnectionEnd;
                    return false;
                }
                encoding = encoding ?? Encoding.UTF8;
                try
                {
                    // Draining bytes already waiting in the socket keeps a late reply to an
                    // earlier command from being taken as the answer to this one.
                    if (discardReceived)
                    {
                        var buf = new byte[4096];
                        while (mClient.Client.Available > 0)
                        {
                            mStream.Read(buf, 0, Math.Min(buf.Length, mClient.Client.Available));
                        }
                    }
                }
                catch (Exception)
                {
                    endStatus = EndStatus.BadConnectionEnd;
                    return false;
                }

                if (!SendInternal(text, out endStatus, encoding, timeout))
                {
                    return false;
                }

                var data = new System.IO.MemoryStream();
                // One deadline covers the whole reply, however many reads it takes.
                var deadline = DateTime.Now.AddMilliseconds(timeout);
                var buffer = new byte[4096];
                try
                {
                    while (true)
                    {
                        int remain = (int)(deadline - DateTime.Now).TotalMilliseconds;
                        if (remain <= 0)
                        {
                            received = encoding.GetString(data.ToArray());
                            endStatus = EndStatus.TimeoutEnd;
                            return false;
                        }
                        // Poll takes microseconds and waits at most 100 ms, so the deadline is
                        // rechecked often; with 250 ms left it polls for 100000 µs, and with 40 ms
                        // left for 40000 µs.
                        if (!mClient.Client.Poll(Math.Min(remain, 100) * 1000, SelectMode.SelectRead))
                        {
                            continue;
                        }
                        // After a successful Poll, Read returns 0 only when the peer has closed
                        // the connection.
                        int n = mStream.Read(buffer, 0, buffer.Length);
                        if (n <= 0)
                        {
                            received = encoding.GetString(data.ToArray());
                            endStatus = EndStatus.BadConnectionEnd;
                            return false;
                        }
                        data.Write(buffer, 0, n);
                        // The whole buffer is decoded again after each read, so a multi-byte
                        // character split across two reads is only matched once complete; the
                        // terminator stays in the returned text.
                        string receivedText = encoding.GetString(data.ToArray());
                        // With terminator "\r\n" and terminatorCount 2, "A\r\nB" keeps reading and
                        // "A\r\nB\r\n" ends the loop.
                        if (CountOf(receivedText, terminator) >= terminatorCount)
                        {
                            received = receivedText;
                            endStatus = EndStatus.SuccessEnd;
                            return true;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Whatever arrived before the failure is still handed back in received.
                    received = encoding.GetString(data.ToArray());
                    endStatus = IsTimeout(ex) ? EndStatus.TimeoutEnd : EndStatus.BadConnectionEnd;
                    return false;
                }
            }
        }

        /// <summary>
        /// 送信して、指定バイト数を受信する
        /// </summary>
        public bool SendReceiveBytes(string text, out byte[] received, out EndStatus endStatus, int length, Encoding encoding, int timeout)
        {
            lock (mLock)
            {
                // On any failure received stays an empty array, not null.
                received = new byte[0];
                if (!SendInternal(text, out endStatus, encoding, timeout))
                {
                    return false;
                }
                // Each read lands at offset read, so partial chunks fill the array in order until
                // exactly length bytes are in; a length of 0 succeeds right after the send.
                var data = new byte[length];
                int read = 0;
                var deadline = DateTime.Now.AddMilliseconds(timeout);
                try
                {
                    while (read < length)
                    {
                        int remain = (int)(deadline - DateTime.Now).TotalMilliseconds;
                        if (remain <= 0)
                        {
                            endStatus = EndStatus.TimeoutEnd;
                            return false;
                        }
                        if (!mClient.Client.Poll(Math.Min(remain, 100) * 1000, SelectMode.SelectRead))
                        {
                            continue;
                        }
                        int n = mStream.Read(data, read, length - read);
                        if (n <= 0)
                        {
                            endStatus = EndStatus.BadConnectionEnd;
                            return false;
                        }
                        read += n;
                    }
                    received = data;
                    endStatus = EndStatus.SuccessEnd;
                    return true;
                }
                catch (Exception ex)
                {
                    endStatus = IsTimeout(ex) ? EndStatus.TimeoutEnd : EndStatus.BadConnectionEnd;
                    return false;
                }
            }
        }

        /// <summary>
        /// Counts non-overlapping matches by jumping past each one: "a\r\nb\r\n" gives 2 and
        /// "\r\n\r\n\r\n" gives 3. An empty terminator counts any non-empty text as int.MaxValue,
        /// so the first bytes received end SendReceive.
        /// </summary>
        private static int CountOf(string text, string terminator)
        {
            if (string.IsNullOrEmpty(terminator))
            {
                return text.Length > 0 ? int.MaxValue : 0;
            }
            int count = 0;
            int index = 0;
            while ((index = text.IndexOf(terminator, index, StringComparison.Ordinal)) >= 0)
            {
                count++;
                index += terminator.Length;
            }
            return count;
        }

        private static bool IsTimeout(Exception ex)
        {
            // NetworkStream reports a read or write timeout as an IOException wrapping a
            // SocketException, so both the exception and its inner exception are checked for
            // TimedOut.
            var socketException = (ex as SocketException) ?? (ex.InnerException as SocketException);
            return socketException != null && socketException.SocketErrorCode == SocketError.TimedOut;
        }
    }
}

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// TCP通信クライアント（HTTP.HTcpClientと同じもの）
    /// </summary>
    public class HTcpClient : HTTP.HTcpClient
    {
        /// <summary>
        /// This same-named subclass sits in the parent namespace, so code in
        /// BRILAVEL.GENNECT.Communication, such as PowerProductBase, resolves HTcpClient to it and
        /// still reaches the inherited EndStatus enum.
        /// </summary>
        public HTcpClient(System.Net.IPAddress ipAddress, int port) : base(ipAddress, port)
        {
        }
    }
}
