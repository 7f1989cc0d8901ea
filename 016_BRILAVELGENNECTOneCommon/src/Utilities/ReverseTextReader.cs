/*
 * Reads a seekable stream's text one line at a time from the end toward the start, so the last
 * line comes back first. ReadLine walks back from position in chunks, collecting bytes until the
 * newline before the current line, then decodes them. The fields position, lineEndSkipped and
 * isFirstLine carry the state from one call to the next. Dispose closes the stream only when the
 * reader opened it from a path.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// テキストファイルを末尾から1行ずつ読みます（最後の行が最初に返ります）。
    /// 改行は LF（CR LF も可）で、ファイル末尾の改行の後ろの空行は返しません。
    /// </summary>
    public class ReverseTextReader : IDisposable
    {
        /// <summary>
        /// Bytes read per backward step; a longer line spans several chunks, whose bytes are
        /// gathered before decoding so a character split at a chunk edge still decodes whole.
        /// </summary>
        private const int BufferSize = 4096;

        private readonly Stream stream;

        private readonly Encoding encoding;

        /// <summary>
        /// True only for the path constructors, which open the file themselves; a caller's stream
        /// is left open by Dispose.
        /// </summary>
        private readonly bool ownsStream;

        /// <summary> まだ読んでいない部分の終わり（バイト位置） </summary>
        private long position;

        /// <summary>
        /// Lets ReadLine tell a stream with no lines at all from an empty line met later.
        /// </summary>
        private bool isFirstLine = true;

        public ReverseTextReader(string path) : this(path, Encoding.UTF8)
        {
        }

        /// <summary>
        /// FileShare.ReadWrite lets other handles keep writing the file while it is read.
        /// </summary>
        public ReverseTextReader(string path, Encoding encoding)
            : this(new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), encoding, true)
        {
        }

        public ReverseTextReader(Stream stream) : this(stream, Encoding.UTF8)
        {
        }

        public ReverseTextReader(Stream stream, Encoding encoding) : this(stream, encoding, false)
        {
        }

        private ReverseTextReader(Stream stream, Encoding encoding, bool ownsStream)
        {
            if (!stream.CanSeek)
            {
                throw new ArgumentException("The stream must be seekable.", nameof(stream));
            }
            this.stream = stream;
            this.encoding = encoding;
            this.ownsStream = ownsStream;
            // Reading starts at the length seen now; bytes appended later lie past position and
            // are never returned.
            this.position = stream.Length;
        }

        /// <summary>
        /// 前の行を読みます。先頭まで読み終えたら null です。
        /// </summary>
        public string ReadLine()
        {
            while (true)
            {
                if (this.position <= 0)
                {
                    return null;
                }
                var bytes = new List<byte>();
                bool foundNewLine = false;
                while (this.position > 0 && !foundNewLine)
                {
                    // Reads the smaller of BufferSize and the bytes left, e.g. with 10000 bytes
                    // unread it reads 4096 bytes from offset 5904.
                    int count = (int)Math.Min(BufferSize, this.position);
                    var buffer = new byte[count];
                    this.stream.Seek(this.position - count, SeekOrigin.Begin);
                    int read = 0;
                    // Read may return fewer bytes than asked, so this loops until the chunk is
                    // full or the stream ends.
                    while (read < count)
                    {
                        int n = this.stream.Read(buffer, read, count - read);
                        if (n <= 0) break;
                        read += n;
                    }
                    int i = count - 1;
                    // 末尾の改行（この行の終わり）は、まだ何も集めていないときだけ読み飛ばします。
                    for (; i >= 0; i--)
                    {
                        if (buffer[i] == (byte)'\n')
                        {
                            // lineEndSkipped keeps a run of newlines from being skipped twice:
                            // "a\n\nb\n" gives "b", "", "a", then null.
                            if (bytes.Count == 0 && !this.lineEndSkipped)
                            {
                                this.lineEndSkipped = true;
                                continue;
                            }
                            foundNewLine = true;
                            break;
                        }
                        bytes.Add(buffer[i]);
                    }
                    if (foundNewLine)
                    {
                        // 改行そのものは次の行の終わりとして残します。
                        this.position = this.position - count + i + 1;
                    }
                    else
                    {
                        this.position -= count;
                    }
                }
                this.lineEndSkipped = false;
                bytes.Reverse();
                // TrimEnd drops the CR of a CR LF ending, which was collected with the line's
                // bytes.
                string line = this.encoding.GetString(bytes.ToArray()).TrimEnd('\r');
                // A stream holding only one newline (LF or CR LF) yields an empty line here, which
                // is dropped so the first call returns null.
                if (this.isFirstLine && line.Length == 0 && !foundNewLine && this.position <= 0)
                {
                    return null;
                }
                this.isFirstLine = false;
                return line;
            }
        }

        /// <summary>
        /// Set once the newline ending the current line has been passed over; cleared after each
        /// line so the next line's ending can be skipped too.
        /// </summary>
        private bool lineEndSkipped;

        public void Dispose()
        {
            if (this.ownsStream)
            {
                this.stream.Dispose();
            }
        }
    }
}
