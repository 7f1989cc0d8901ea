/*
 * Talks to an instrument over a serial port set to 8 data bits, no parity and one stop bit.
 * Connect opens the port and clears pending input. The SendReceive overloads write a command, then
 * read one byte at a time through ReadByte, either until a terminator has appeared count times or
 * until a fixed number of bytes has arrived. Each call has a single deadline, and a failure,
 * including a timeout, gives false and leaves resp null.
 */
using System;
using System.Collections.Generic;
using System.IO.Ports;
using System.Text;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// USB(仮想COMポート)通信クライアント
    /// </summary>
    public class HUsbClient
    {
        private readonly SerialPort mSerialPort;

        public SerialPort SerialPort
        {
            get { return mSerialPort; }
        }

        public HUsbClient(string com, int baudRate)
        {
            mSerialPort = new SerialPort(com, baudRate, Parity.None, 8, StopBits.One);
        }

        public bool Connect()
        {
            try
            {
                if (!mSerialPort.IsOpen)
                {
                    mSerialPort.Open();
                }
                // Clearing the input buffer drops leftover bytes, so the first reply read belongs
                // to the next command.
                mSerialPort.DiscardInBuffer();
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public void Close()
        {
            try
            {
                if (mSerialPort.IsOpen)
                {
                    mSerialPort.Close();
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// 送信して、終端文字列がcount回現れるまで受信する(応答は終端を除く)
        /// </summary>
        public bool SendReceive(string cmd, out string resp, string term = "\r\n", int count = 1, Encoding enc = null, int timeout = 1000, bool send = true)
        {
            // With send false the write is skipped and the method only reads.
            resp = null;
            enc = enc ?? Encoding.ASCII;
            try
            {
                if (send && !Write(enc.GetBytes(cmd)))
                {
                    return false;
                }
                var data = new List<byte>();
                var deadline = DateTime.Now.AddMilliseconds(timeout);
                while (true)
                {
                    // All bytes are decoded again after each single-byte read, so a multi-byte
                    // character is only matched once all its bytes are in.
                    string text = enc.GetString(data.ToArray());
                    if (Count(text, term) >= count)
                    {
                        // resp is cut at the last terminator, so with count 2 the reply
                        // "A\r\nB\r\n" gives "A\r\nB": earlier terminators stay in.
                        resp = text.Substring(0, text.LastIndexOf(term, StringComparison.Ordinal));
                        return true;
                    }
                    if (!ReadByte(deadline, data))
                    {
                        return false;
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// 送信して、sizeバイトを受信する
        /// </summary>
        public bool SendReceive(string cmd, out List<byte> resp, int size, string term = "\r\n", int count = 1, Encoding enc = null, int timeout = 1000)
        {
            resp = null;
            enc = enc ?? Encoding.ASCII;
            // The reply is read as exactly size raw bytes and is not decoded.
            if (!Write(enc.GetBytes(cmd)))
            {
                return false;
            }
            return ReadBytes(size, timeout, out resp);
        }

        /// <summary>
        /// バイト列を送信して、sizeバイトを受信する
        /// </summary>
        public bool SendReceive(List<byte> data, out List<byte> resp, int size, int timeout)
        {
            resp = null;
            if (!Write(data.ToArray()))
            {
                return false;
            }
            return ReadBytes(size, timeout, out resp);
        }

        /// <summary>
        /// Returns false instead of throwing, so a closed or missing port shows up as a failed
        /// SendReceive.
        /// </summary>
        private bool Write(byte[] bytes)
        {
            try
            {
                mSerialPort.Write(bytes, 0, bytes.Length);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        private bool ReadBytes(int size, int timeout, out List<byte> resp)
        {
            resp = null;
            var data = new List<byte>();
            var deadline = DateTime.Now.AddMilliseconds(timeout);
            try
            {
                // A size of 0 or less returns an empty list at once.
                while (data.Count < size)
                {
                    if (!ReadByte(deadline, data))
                    {
                        return false;
                    }
                }
                resp = data;
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        private bool ReadByte(DateTime deadline, List<byte> data)
        {
            int remain = (int)(deadline - DateTime.Now).TotalMilliseconds;
            if (remain <= 0)
            {
                return false;
            }
            // ReadTimeout is set to the time left before each byte, so every byte of one reply
            // shares the deadline: with timeout 1000 and 600 ms already spent, the next byte may
            // wait only 400 ms.
            mSerialPort.ReadTimeout = remain;
            try
            {
                // Only TimeoutException becomes false here; other errors, such as a closed port,
                // go to the caller's catch.
                data.Add((byte)mSerialPort.ReadByte());
                return true;
            }
            catch (TimeoutException)
            {
                return false;
            }
        }

        /// <summary>
        /// Counts non-overlapping occurrences; "x\r\ny\r\n" gives 2.
        /// </summary>
        private static int Count(string text, string term)
        {
            int n = 0;
            int index = 0;
            while ((index = text.IndexOf(term, index, StringComparison.Ordinal)) >= 0)
            {
                n++;
                index += term.Length;
            }
            return n;
        }
    }
}
