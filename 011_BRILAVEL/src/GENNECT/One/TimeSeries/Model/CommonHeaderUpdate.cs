/*
 * Holds the common header list exchanged with GennectOne and sends it back over IPC through one
 * shared instance. SetCommonHeader loads the same source twice, into CommonHeaders and
 * SendCommonHeaders. Title writes go to the send list only, so in Viewer mode SendCommonHeader
 * sends only when the two lists differ. InitializeIpcService creates the dispatcher; until it
 * runs, the null-conditional call skips the send even though SendCommonHeader still returns true.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.MemoryMappedFiles;
using System.Text;
using System.Threading;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Dispatchers;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Messages;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// GennectOneの共通ヘッダ情報を管理するクラス
    /// </summary>
    public class CommonHeaderUpdate
    {
        #region Fields

        private const string GennectOneName = "GennectOne";

        private const string DispatcherName = "TimeSeriesViewer";

        /// <summary>
        /// The constructor is private, so this is the only instance.
        /// </summary>
        private static CommonHeaderUpdate gennectOneCommonHeader = new CommonHeaderUpdate();

        #endregion

        #region Properties

        public List<CommonHeader> CommonHeaders
        {
            get;
            set;
        }
        public List<CommonHeader> SendCommonHeaders
        {
            get;
            set;
        }

        /// <summary>
        /// ヘッダ情報を保存しているタイトル
        /// </summary>
        public string Title
        {
            // Reads or writes only the first header of SendCommonHeaders; reads give an empty
            // string and writes are dropped when that list is null or empty.
            get
            {
                if (this.SendCommonHeaders != null && this.SendCommonHeaders.Count != 0)
                {
                    return this.SendCommonHeaders[0].Title;
                }

                return string.Empty;
            }
            set
            {
                if (this.SendCommonHeaders != null && this.SendCommonHeaders.Count != 0)
                {
                    this.SendCommonHeaders[0].Title = value;
                }
            }
        }

        /// <summary>
        /// 取り込んだデータがロギングしたデータであるか
        /// </summary>
        public bool IsLoggingData
        {
            // True only if every header's Type is "logging_v2": ["logging_v2","logging_v2"] gives
            // true and ["logging_v2","x"] gives false. A null list gives false, but an empty list
            // gives true because the loop never runs.
            get
            {
                if (this.CommonHeaders == null)
                {
                    return false;
                }
                bool result = true;
                foreach (CommonHeader header in this.CommonHeaders)
                {
                    if (header.Type != "logging_v2")
                    {
                        result = false;
                        break;
                    }
                }
                return result;
            }
        }

        /// <summary>
        /// Dispatcher側見つめるgennectのid
        /// </summary>
        private IpcGuidDispatcher dispatcherId;
        /// <summary>
        /// Dispatcher
        /// </summary>
        private Dispatcher dispatcher;

        #endregion

        #region Methods

        public static CommonHeaderUpdate GetInstance()
        {
            return gennectOneCommonHeader;
        }

        /// <summary>
        /// コンストラクタ。
        /// </summary>
        private CommonHeaderUpdate()
        {
            this.CommonHeaders = null;
        }

        /// <summary>
        /// IPC通信用のサービスを初期化する
        /// </summary>
        public void InitializeIpcService(int processId)
        {
            // The receiver is identified by the given process id together with GennectOneName, and
            // the dispatcher starts at once.
            IpcGuidReceiver receiver = new IpcGuidReceiver(processId, GennectOneName);
            this.dispatcherId = new IpcGuidDispatcher(DispatcherName);
            this.dispatcher = new Dispatcher(DispatcherName, receiver);
            this.dispatcher.Start();
        }

        /// <summary>
        /// 共通ヘッダ情報を取得してインスタンスに設定する
        /// </summary>
        /// <param name="gennectHeaderMmf"></param>
        /// <returns></returns>
        public bool SetCommonHeader(string gennectHeaderMmf)
        {
            // Any exception makes this return false; a list already assigned before the throw is
            // kept.
            try
            {
                this.CommonHeaders = CommonUtility.LoadFromTmp<List<CommonHeader>>(gennectHeaderMmf);
                this.SendCommonHeaders = CommonUtility.LoadFromTmp<List<CommonHeader>>(gennectHeaderMmf);
                if (this.CommonHeaders != null && this.CommonHeaders.Count > 0)
                {
                    for (int i = 0; i < this.CommonHeaders.Count; i++)
                    {
                        // Each header's Uuid is overwritten with its Folder value, in both lists
                        // alike.
                        this.CommonHeaders[i].Uuid = this.CommonHeaders[i].Folder;
                    }
                }

                if (this.SendCommonHeaders != null && this.SendCommonHeaders.Count > 0)
                {
                    for (int i = 0; i < this.SendCommonHeaders.Count; i++)
                    {
                        this.SendCommonHeaders[i].Uuid = this.SendCommonHeaders[i].Folder;
                    }
                }
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// データインポートにおける、チャネル情報を代入する
        /// </summary>
        /// <param name="commonHeaders"></param>
        public void SetCommonHeaderForImport(List<CommonHeader> commonHeaders)
        {
            // Only the send list is replaced; CommonHeaders is left as it was.
            this.SendCommonHeaders = commonHeaders;
        }

        /// <summary>
        /// GennectOneに共通ヘッダを送信する
        /// </summary>
        /// <param name="mode"></param>
        /// <returns></returns>
        public bool SendCommonHeader(CommandMode mode)
        {
            // Without a send list nothing is sent and the result is false.
            if (this.SendCommonHeaders == null)
            {
                return false;
            }

            try
            {
                switch (mode)
                {
                    case CommandMode.Viewer: // ビューアを開いた時は、共通ヘッダ情報に変化があった事のみ送信する
                        // If CommonHeaders is null, IsSameHeader throws and the catch returns
                        // false.
                        if (!IsSameHeader(this.CommonHeaders, this.SendCommonHeaders))
                        {
                            var ipcCommonMessage = new IpcCommonHeaderMessage(this.dispatcherId, this.SendCommonHeaders);
                            this.dispatcher?.SendMessage(ipcCommonMessage);

                            Thread.Sleep(100);
                        }
                        break;
                    // Import, Logging and any other mode always send. Each send is followed by a
                    // 100 ms block of the calling thread.
                    case CommandMode.Import: // データインポートの時は、共通ヘッダ情報を必ず送信する
                    default:
                        var ipcMessage = new IpcCommonHeaderMessage(this.dispatcherId, this.SendCommonHeaders);
                        this.dispatcher?.SendMessage(ipcMessage);

                        Thread.Sleep(100);
                        break;
                }
            }
            catch
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// TMPファイルからJsonデータを読み込む
        /// </summary>
        /// <param name="uuidName"></param>
        /// <returns></returns>
        private static List<CommonHeader> LoadFromTmp(string uuidName)
        {
            string json = string.Empty;
            try
            {
                string tmp = Path.Combine(Path.GetTempPath(), $"{uuidName}.tmp");
                if (!File.Exists(tmp))
                {
                    return null;
                }
                using (StreamReader sr = new StreamReader(tmp, Encoding.UTF8))
                {
                    json = sr.ReadToEnd();
                }
                var headers = JsonSerializer.Deserialize<List<CommonHeader>>(json, Encoding.UTF8);
                return headers;
            }
            catch (Exception)
            { }
            return null;
        }
        /// <summary>
        /// m_mmf名でMMFにあるJsonデータを読み込む
        /// </summary>
        /// <param name="mmfName"></param>
        /// <returns></returns>
        private static List<CommonHeader> LoadFromMmf(string mmfName)
        {
            string json = string.Empty;
            try
            {
                using (var mmf = MemoryMappedFile.OpenExisting(mmfName))
                {
                    using (var view = mmf.CreateViewStream())
                    {
                        using (var buff = new MemoryStream())
                        {
                            view.CopyTo(buff);

                            byte[] stb = buff.ToArray();

                            // Json文字列からNullの部分（文字列の文尾）をカット
                            json = Encoding.UTF8.GetString(stb).TrimEnd('\0');
                        }
                    }
                }
            }
            catch (Exception)
            {
                return null;
            }

            return JsonSerializer.Deserialize<List<CommonHeader>>(json, Encoding.UTF8);
        }

        /// <summary>
        /// 2つの共通ヘッダが同じかを判断する
        /// </summary>
        /// <param name="headers1"></param>
        /// <param name="headers2"></param>
        /// <returns></returns>
        private bool IsSameHeader(List<CommonHeader> headers1, List<CommonHeader> headers2)
        {
            // Compares count first, then headers pairwise by position, so equal headers in a
            // different order are reported as different.
            if (headers1.Count != headers2.Count)
            {
                return false;
            }

            for (int i = 0; i < headers1.Count; i++)
            {
                if (!headers1[i].Equals(headers2[i]))
                {
                    return false;
                }
            }

            return true;
        }
        #endregion
    }
}
