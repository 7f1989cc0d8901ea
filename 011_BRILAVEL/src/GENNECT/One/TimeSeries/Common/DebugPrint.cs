using System;
using System.IO;
using System.Threading;
using BRILAVEL.GENNECT.One.TimeSeries.Model;

namespace BRILAVEL.GENNECT.One.TimeSeries.Common
{
    public static class DebugPrint
    {
        public static void Start(string strMethodName)
        {
            System.Diagnostics.Debug.Print(TimeSeries.Model.AppGlobalVariable.DATE_FORMAT_STR + " " + Thread.CurrentThread.ManagedThreadId.ToString().PadLeft(4, '0') + '-');
            System.Diagnostics.Debug.Print(TimeSeries.Model.AppGlobalVariable.DATE_FORMAT_STR + " " + Thread.CurrentThread.ManagedThreadId.ToString().PadLeft(4, '0') + '|' + strMethodName + "(start)");
            System.Diagnostics.Debug.Print(TimeSeries.Model.AppGlobalVariable.DATE_FORMAT_STR + " " + Thread.CurrentThread.ManagedThreadId.ToString().PadLeft(4, '0') + '-');
        }

        public static void End(string strMethodName)
        {
            System.Diagnostics.Debug.Print(TimeSeries.Model.AppGlobalVariable.DATE_FORMAT_STR + " " + Thread.CurrentThread.ManagedThreadId.ToString().PadLeft(4, '0') + '-');
            System.Diagnostics.Debug.Print(TimeSeries.Model.AppGlobalVariable.DATE_FORMAT_STR + " " + Thread.CurrentThread.ManagedThreadId.ToString().PadLeft(4, '0') + '|' + strMethodName + "(end)");
            System.Diagnostics.Debug.Print(TimeSeries.Model.AppGlobalVariable.DATE_FORMAT_STR + " " + Thread.CurrentThread.ManagedThreadId.ToString().PadLeft(4, '0') + '-');
        }

        public static void Trace(string format, params object[] args)
        {
            string strTraceLog;

            tracelogFilenameGenerate(AppGlobalVariable.TRACELOG_FILENAME,
                                    AppGlobalVariable.TRACELOG_MAX_SIZE,
                                    AppGlobalVariable.TRACELOG_MAX_CNT);

            strTraceLog = TimeSeries.Model.AppGlobalVariable.DATE_FORMAT_STR + " " + Thread.CurrentThread.ManagedThreadId.ToString().PadLeft(4, '0') + '|' + string.Format(format, args);
#if !_DEBUG_DEMO_
            System.Diagnostics.Debug.Print(strTraceLog);
#endif
            writetoTraceLog(strTraceLog);

        }

        public static void ReTrace(string LogPath)
        {
            AppGlobalVariable.TRACELOG_FILENAME = LogPath;
        }

        private static void writetoTraceLog(string strTraceLog)
        {
            try
            {
                using (StreamWriter sw = new StreamWriter(!string.IsNullOrEmpty(Model.CommandArg.GetInstance().CommandDialogPath) ? Model.CommandArg.GetInstance().CommandDialogPath :
                                                          AppGlobalVariable.TRACELOG_FILENAME + ".txt", true))
                {
                    sw.WriteLine(strTraceLog);
                }
            }
            catch (Exception)
            {
            }
        }

        private static void tracelogFilenameGenerate(string filenameBase, long maxSize, int maxCnt)
        {
            try
            {
                FileInfo fInfo;

                if (!Directory.Exists(Path.GetDirectoryName(filenameBase))) return;

                if (!File.Exists(filenameBase + ".txt") || new FileInfo(filenameBase + ".txt").Length < maxSize) return;

                for (int i = maxCnt; i > 1; i--)
                {
                    if (File.Exists(filenameBase + ".txt." + (i - 1).ToString()))
                    {
                        File.Copy(filenameBase + ".txt." + (i - 1).ToString(), filenameBase + ".txt." + i.ToString(), true);
                    }
                }

                if (File.Exists(filenameBase + ".txt"))
                {
                    fInfo = new FileInfo(filenameBase + ".txt");
                    if (fInfo.Length >= maxSize)
                    {
                        if (File.Exists(filenameBase + ".txt." + maxCnt.ToString()))
                            File.Delete(filenameBase + ".txt." + maxCnt.ToString());

                        File.Copy(filenameBase + ".txt", filenameBase + ".txt." + 1.ToString(), true);
                        File.Delete(filenameBase + ".txt");
                    }
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
