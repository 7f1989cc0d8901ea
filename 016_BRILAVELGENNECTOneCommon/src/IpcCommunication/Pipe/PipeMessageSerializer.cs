/*
 * Reads and writes one JSON message at a time over a byte stream. Write serializes the value with
 * DataContractJsonSerializer and puts its byte count in front as four big-endian bytes. Read does
 * the reverse: it takes the four length bytes, then exactly that many body bytes, and deserializes
 * them. ReadExactly loops because a single Stream.Read may return fewer bytes than asked for. If
 * the stream ends before a header or body is complete, Read returns null instead of a partial
 * message.
 */
using System;
using System.IO;
using System.Runtime.Serialization.Json;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe
{
    /// <summary>
    /// パイプで送るメッセージの形式: 4 バイトの長さ（ビッグエンディアン）+ UTF-8 の JSON。
    /// パイプはバイトモードで使います（Mono ではメッセージモードが使えません）。
    /// </summary>
    internal static class PipeMessageSerializer
    {
        /// <summary>
        /// Write and Read both pass this same list, so identifier objects of these two types can be
        /// carried inside a message on either side.
        /// </summary>
        private static readonly Type[] KnownTypes = { typeof(IpcGuidDispatcher), typeof(IpcGuidReceiver) };

        /// <summary>
        /// メッセージを1つ書きます。
        /// </summary>
        public static void Write<T>(Stream stream, T message)
        {
            byte[] body;
            using (var ms = new MemoryStream())
            {
                new DataContractJsonSerializer(typeof(T), KnownTypes).WriteObject(ms, message);
                body = ms.ToArray();
            }
            // The body length is split most significant byte first; for example, a 300-byte body
            // (0x0000012C) gives the header 0, 0, 1, 44.
            byte[] header =
            {
                (byte)(body.Length >> 24), (byte)(body.Length >> 16), (byte)(body.Length >> 8), (byte)body.Length
            };
            stream.Write(header, 0, header.Length);
            stream.Write(body, 0, body.Length);
            // Flush so the whole framed message leaves this side before the method returns.
            stream.Flush();
        }

        /// <summary>
        /// メッセージを1つ読みます。相手が切断した場合は null です。
        /// </summary>
        public static T Read<T>(Stream stream) where T : class
        {
            byte[] header = ReadExactly(stream, 4);
            if (header == null)
            {
                return null;
            }
            // This reassembles the big-endian header; bytes 0, 0, 1, 44 give 300. A first byte of
            // 0x80 or more sets the sign bit, which the check below rejects.
            int length = (header[0] << 24) | (header[1] << 16) | (header[2] << 8) | header[3];
            if (length < 0)
            {
                throw new InvalidDataException("Invalid message length: " + length);
            }
            byte[] body = ReadExactly(stream, length);
            if (body == null)
            {
                return null;
            }
            using (var ms = new MemoryStream(body))
            {
                return (T)new DataContractJsonSerializer(typeof(T), KnownTypes).ReadObject(ms);
            }
        }

        private static byte[] ReadExactly(Stream stream, int count)
        {
            var buffer = new byte[count];
            int offset = 0;
            while (offset < count)
            {
                int read = stream.Read(buffer, offset, count - offset);
                // A read of zero means the stream has ended, so any bytes already collected are
                // dropped.
                if (read <= 0)
                {
                    return null;
                }
                offset += read;
            }
            return buffer;
        }
    }
}
