/*
 * Writes formatted text to a file in the background. Open creates a uniquely named file in the
 * system temp folder with Shift_JIS encoding and starts a task that moves queued strings into it.
 * Write and WriteLine format on the calling thread and only enqueue; they do nothing unless Open
 * succeeded. Close must come last: it ends the queue, waits for the task, closes the writer, then
 * copies the temp file to the target name and to an optional backup.
 */
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Text;
using System.Threading.Tasks;

namespace Brilavel.SmartSite.Lib
{
    public class AsnycFileWriting
    {
        private StreamWriter writeFile = null;
        private Task writeTask = null;
        private BlockingCollection<string> textQue = null;

        private string fileNameOrg;
        private string fileNameTmp;

        public bool Open(string fileName)
        {
            try
            {
                fileNameOrg = fileName;
                fileNameTmp = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
                writeFile = new StreamWriter(fileNameTmp, false, Encoding.GetEncoding("Shift_JIS"));
                textQue = new BlockingCollection<string>();
                writeTask = Task.Factory.StartNew(() => WatchWriteFile());
                return true;

            }
            catch (Exception)
            {
                writeFile = null;
                return false;

            }
        }

        /// <summary>
        /// Take blocks until a string arrives. Once Close calls CompleteAdding and the queue is
        /// empty, Take throws InvalidOperationException, and this catch absorbs it to end the task.
        /// </summary>
        private void WatchWriteFile()
        {
            try
            {
                while (true)
                {

                    writeFile.Write(textQue.Take());

                }

            }
            catch (Exception)
            {
            }
        }

        public void Write(string format, params object[] args)
        {

            if (writeFile != null)
            {
                textQue.Add(String.Format(format, args));
            }
        }

        public void WriteLine(string format, params object[] args)
        {

            if (writeFile != null)
            {
                textQue.Add(String.Format(format, args) + Environment.NewLine);
            }
        }

        public bool Close(bool fileDelete, string backupFileName)
        {
            bool copied = true;

            if (writeFile != null)
            {

                textQue.CompleteAdding();
                // Waits at most 5000 ms; Close goes on to close the writer even if the task has
                // not finished by then.
                writeTask.Wait(5 * 1000);
                writeFile.Close();

                // A failed copy to the target keeps the temporary file and makes Close return
                // false.
                try
                {
                    File.Copy(fileNameTmp, fileNameOrg, true);
                }
                catch (Exception)
                {
                    copied = false;
                }

                try
                {
                    if (!String.IsNullOrEmpty(backupFileName))
                    {
                        File.Copy(fileNameTmp, backupFileName, true);
                    }
                }
                catch (Exception)
                {
                }

                // The temp file is deleted only when the copy to the target succeeded; whether the
                // backup copy worked plays no part.
                if (copied)
                {
                    File.Delete(fileNameTmp);
                }
            }

            // With the fields cleared, later Write and WriteLine calls are ignored until Open runs
            // again.
            textQue = null;
            writeTask = null;
            writeFile = null;
            return copied;
        }
    }
}
