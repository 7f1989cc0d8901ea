/*
 * Shows an FTP server as a lazily loaded WinForms tree and downloads folders or single files from
 * it on background tasks. The constructor builds one root node holding a placeholder child, plus a
 * configured but unconnected FtpClient. Expanding a node, through OnBeforeExpand or
 * GetChildNodeInfo, swaps the placeholder for children built by CreateNodes from a GetFtpListing
 * call. The six download methods each disable the control, connect, download with a progress
 * callback (the two zip variants then pack the result through a temp folder), report outcomes
 * through Reporter as keyed dictionaries, disconnect, and re-enable the control on the UI thread.
 * All operations share the one FtpClient and the tokenSource property, and each connects and
 * disconnects around its own work.
 */
using FluentFTP;
using FluentFTP.Rules;

using BRILAVEL.GENNECT.One.Common;
using BRILAVEL.GENNECT.One.Win32;

using Ionic.Zip;
using Ionic.Zlib;

using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;

using IoDirectory = System.IO.Directory;
using DotNetDirectory = System.IO.Directory;
using Zlib = Ionic.Zlib;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeViewFtp
{
    /// <summary>
    /// 【非同期版】FTPツリービュー表示コントロール
    /// </summary>
    /// <remarks>
    /// ファイル数が多くフォルダ数ずが少ない場合、UIスレッドで実行するより
    /// 非同期版で実行した方がかなり短時間で処理が終了するが
    /// フォルダー数が多いと逆に重くなります。
    /// </remarks>
    public class TreeViewFtp : System.Windows.Forms.TreeView
    {
        /// <summary>
        /// Designer container; Dispose releases it only when it is not null.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// ルートディレクトリ
        /// </summary>
        public string RootDir { get; private set; }
        /// <summary>
        /// アクションの レポーター
        /// </summary>
        public TreeViewFtpReporter Reporter { get; private set; }
        /// <summary>ip</summary>
        public System.Net.IPAddress IpAddress { get; private set; }

        /// <summary>
        /// One client is shared by the tree listing and every download, and each operation calls
        /// Connect at its start and Disconnect in its finally block, so no connection stays open
        /// between operations.
        /// </summary>
        public FtpClient FtpClient { get; private set; }

        /// <summary>
        /// Each download replaces this with a new source. The progress callbacks and the zip
        /// methods read its IsCancellationRequested, and because the property is public, code
        /// outside this class can request cancellation through the instance held here.
        /// </summary>
        public CancellationTokenSource tokenSource { get; set; }

        /// <summary>
        /// Set to true only while GetFtpListing is reading a folder listing; the download methods
        /// never set it, so it reflects tree listing activity only.
        /// </summary>
        public bool FtpCommunicationFlag { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="rootDir">ルートディレクトリ</param>
        public TreeViewFtp(string rootDir, string rootName, IPAddress ip, string user, string pass)
        {
            this.FtpClient = null;

            // RootDir is prefixed to every listed entry's FtpPath to build its FullPath, and
            // GetHostName strips the scheme from it.
            RootDir = rootDir;
            IpAddress = ip;
            Reporter = new TreeViewFtpReporter();

            // The images are added in a fixed order so that their indexes match CreateRootNode (0,
            // FTP root) and GetIcon (1 folder, 2 file); reordering these lines changes every
            // node's icon.
            this.ImageList = new ImageList();
            this.ImageList.Images.Add(Properties.Resources.FTP_ROOT_16);
            this.ImageList.Images.Add(Properties.Resources.FOLDER_16);
            this.ImageList.Images.Add(Properties.Resources.FILE_16);

            // The root item uses FtpPath "/" so the first expansion lists the server root, and
            // IsRoot true makes GetFtpListing use FtpListOption.AllFiles for it.
            var ftpItem = new ItemFtp()
            {
                FileType = FileSystemType.Directory,
                FullPath = rootDir,
                FtpPath = "/",
                Name = rootName,
                Permission = 0,
                IsRoot = true,
                Icon = ItemIconIndex.FtpRoot,
                Created = new DateTime(),
                Size = 0,
                LastModifiedTime = new DateTime()
            };

            // Exactly one root node is added, and its placeholder child gives it an expand arrow
            // before anything has been listed.
            this.Nodes.Clear();
            this.Nodes.Add(CreateRootNode(ftpItem));


            //FtpClient
            this.FtpClient = new FtpClient();
            // Only the host and credentials are set here; no connection is opened until an
            // operation calls Connect.
            this.FtpClient.Host = IpAddress.ToString();
            this.FtpClient.Credentials = new NetworkCredential(user, pass);
            // Passive mode makes the client open the data connections to the server instead of
            // waiting for the server to connect back.
            this.FtpClient.DataConnectionType = FtpDataConnectionType.PASV;
        }

        public string GetHostName()
        {
            return this.RootDir.Replace("ftp://", string.Empty);
        }

        /// <summary>
        /// 指定された  フォルダ直下 を取得するFTP専用メソッド (なかなか使いにくい仕様)
        /// </summary>
        /// <param name="sourceFtpDir"></param>
        /// <param name="targetDir"></param>
        public void DownloadDirectoryToDataList(string sourceFtpDir, string targetDir, string KeyFileName, string uuidFolderPath)
        {
            // Downloads the contents of the remote folder into targetDir and reports the key
            // file's local path for further processing. Disabling the tree here blocks user input
            // on it until the continuation re-enables it.
            Enabled = false; //FTPのため

            // p carries only the ButtonsEnabled signal sent from finally, and para carries the
            // cancel or timeout payload, so the two completion reports never share a dictionary.
            Dictionary<string, object> p = new Dictionary<string, object>();
            Dictionary<string, object> para = new Dictionary<string, object>();

            // 他スレッドへの引き継ぎ用 
            var lang = Thread.CurrentThread.CurrentUICulture;

            // The work runs on a thread-pool task that this method does not return, so outcomes
            // reach the caller only through Reporter events and the continuation below.
            var tasks = Task<bool>.Factory.StartNew(() =>
            {
                try
                {
                    // The pool thread would otherwise run under its own culture, and resource
                    // strings such as Txt_Downloading would be looked up in a different language
                    // than the UI uses.
                    Thread.CurrentThread.CurrentUICulture = lang;


                    // サーバへの接続を開始
                    FtpClient.Connect();

                    // The callback reads tokenSource when FluentFTP invokes it, not when the
                    // lambda is created, so it sees the source assigned just below. Once
                    // cancellation has been requested it reports the archiving message in place of
                    // per-file progress.
                    Action<FtpProgress> progress = pg =>
                    {
                        //Archiving状態でキャンセルが押されたら
                        if (tokenSource.IsCancellationRequested)
                        {
                            Reporter.ReportMessage(new MessageEventArgs(Properties.Resources.Txt_Archiving));
                        }
                        else
                        {
                            // Example: at FileIndex 3 of FileCount 10 the message is
                            // Txt_Downloading followed by "(3 / 10)", and the two numbers also go
                            // to the reporter as raw values.
                            Reporter.ReportProgress(new ProgressMessageEventArgs(
                                pg.FileIndex,
                                pg.FileCount,
                                string.Format($"{Properties.Resources.Txt_Downloading}({pg.FileIndex} / {pg.FileCount})")));
                        }
                    };

                    //キャンセル用のトークンを作成
                    tokenSource = new CancellationTokenSource();
                    // Update mode only adds or refreshes local files and leaves other local files
                    // in place. Append continues a partial local file instead of starting it
                    // again, so a repeated call into the same targetDir picks up where it stopped.
                    FtpClient.DownloadDirectory(
                                targetDir,
                                sourceFtpDir,
                                FtpFolderSyncMode.Update,
                                FtpLocalExists.Append,
                                FtpVerify.None,
                                null,
                                progress);
                    // The reported path is targetDir joined with KeyFileName, e.g. targetDir
                    // "C:\work" and KeyFileName "key.dat" give "C:\work\key.dat", sent under the
                    // "filePath" key.
                    var para2 = new Dictionary<string, object> { { "filePath", Path.Combine(targetDir, KeyFileName) } };
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para2));
                    // A successful run raises ReportCompleted twice: once here with filePath, and
                    // again from finally with ButtonsEnabled.
                    return true;
                }
                catch (OperationCanceledException OCex)
                {
                    //UUIDフォルダ名を返す。
                    para.Add("CancelDownloadDir", uuidFolderPath);
                    // On cancellation the UUID folder path, not targetDir, is handed back under
                    // CancelDownloadDir, so the receiver is given that whole folder.
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (TimeoutException TEEx)
                {
                    //UUIDフォルダ名を返す。
                    para.Add("TimeoutDownloadDir", uuidFolderPath);
                    // A timeout sends the same path under the TimeoutDownloadDir key, so the
                    // receiver can tell the two cases apart.
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (Exception Ex)
                {
                    // Any other failure is reported only as its message text, with no path
                    // payload.
                    Reporter.ReportMessage(new MessageEventArgs(Ex.Message));
                    return false;
                }
                finally
                {
                    //ファイル保存処理のときは、ボタンを解放しない。
                    p.Add("ButtonsEnabled", string.Empty);
                    // Runs on every outcome, so the receiver always gets a ButtonsEnabled report,
                    // and it gets it before Disconnect is called.
                    Reporter.ReportCompleted(new MessageParameterEventArgs(string.Empty, p));
                    FtpClient.Disconnect();
                }
            })
            .ContinueWith(t =>
            {
                // The continuation runs after success and failure alike; if the window handle no
                // longer exists Invoke would throw, so it returns and leaves Enabled unchanged.
                if (!this.IsHandleCreated) return;
                // Invoke runs the re-enable on the thread that owns the control.
                this.Invoke((MethodInvoker)(() =>
                {
                    var ex = t.Exception;
                    // Enabled is restored whatever result the task returned.
                    Enabled = true;
                }));
            }, TaskScheduler.FromCurrentSynchronizationContext());
        }

        /// <summary>
        /// 指定された フォルダー直下のファイルに加えてその直下のフォルダー も取る。
        /// </summary>
        /// <param name="sourceFtpDir"></param>
        /// <param name="targetDir"></param>
        /// <param name="newfolderName"></param>
        /// <param name="zipName"></param>
        public void DownloadDirectoryToLocalIsZIP(string sourceFtpDir, string targetDir, string newfolderName, string zipName)
        {

            // Downloads the remote folder into a uniquely named temp folder, packs it into
            // targetDir joined with zipName, and reports that zip path, so only the zip and not
            // the unpacked files ends up in targetDir.
            Enabled = false; //FTPのため

            Dictionary<string, object> p = new Dictionary<string, object>();
            Dictionary<string, object> para = new Dictionary<string, object>();

            // 一時フォルダ配下にランダムな名前のフォルダのパスを作る
            string tmpDir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString().ToUpperInvariant());
            // Example: newfolderName "LOG" gives <temp>\<GUID>\LOG. The GUID gives each call a
            // fresh location, and the GUID folder (tmpDir) is what the finally block deletes.
            string tmpTargetDir = Path.Combine(tmpDir, newfolderName);

            // 他スレッドへの引き継ぎ用 
            var lang = Thread.CurrentThread.CurrentUICulture;

            // Follows the same task, culture, progress, report and continuation steps as
            // DownloadDirectoryToDataList, with a zip step added after the download.
            var tasks = Task<bool>.Factory.StartNew(() =>
            {
                try
                {
                    Thread.CurrentThread.CurrentUICulture = lang;


                    // サーバへの接続を開始
                    FtpClient.Connect();

                    Action<FtpProgress> progress = pg =>
                    {
                        //Archiving状態でキャンセルが押されたら
                        if (tokenSource.IsCancellationRequested)
                        {
                            Reporter.ReportMessage(new MessageEventArgs(Properties.Resources.Txt_Archiving));
                        }
                        else
                        {
                            Reporter.ReportProgress(new ProgressMessageEventArgs(
                                pg.FileIndex,
                                pg.FileCount,
                                string.Format($"{Properties.Resources.Txt_Downloading}({pg.FileIndex} / {pg.FileCount})")));
                        }
                    };

                    //キャンセル用のトークンを作成
                    tokenSource = new CancellationTokenSource();
                    // The destination is the fresh temp folder, so Overwrite never meets a file
                    // left over from an earlier call.
                    FtpClient.DownloadDirectory(
                                tmpTargetDir,
                                sourceFtpDir,
                                FtpFolderSyncMode.Update,
                                FtpLocalExists.Overwrite,
                                FtpVerify.None,
                                null,
                                progress);

                    // zip化
                    Reporter.ReportMessage(new MessageEventArgs(Properties.Resources.Txt_Archiving));
                    // AddDirectory packs everything under tmpTargetDir, subfolders included,
                    // beneath the folder name newfolderName inside the zip, e.g. LOG\a.txt. Best
                    // compression trades CPU time for a smaller file.
                    using (var zip = new ZipFile())
                    {
                        // 最高圧縮
                        zip.CompressionLevel = CompressionLevel.BestCompression;

                        //第一引数：圧縮したいディレクトリのパス、第二引数：zip内でのフォルダ名
                        zip.AddDirectory(tmpTargetDir, newfolderName); //渡すフォルダ名の配下のフォルダも含めて全部圧縮してくれる
                        // The zip is saved before the cancellation check below, so a cancelled run
                        // still leaves a zip at this path, which is why the cancel payload names
                        // it.
                        zip.Save(Path.Combine(targetDir, zipName));
                    }

                    // ファイル保存ダイアログで上書きするか言われた時のキャンセル処理
                    if (tokenSource.IsCancellationRequested)
                    {
                        // Throwing here sends control into the OperationCanceledException handler,
                        // which reports the saved zip under CancelDownloadFile instead of passing
                        // it on to OpenExplorer.
                        tokenSource.Token.ThrowIfCancellationRequested();
                        return true;
                    }

                    // エクスプローラを開く処理
                    var d = new Dictionary<string, object>();
                    // OpenExplorer carries the zip's full path to the receiver.
                    d.Add("OpenExplorer", Path.Combine(targetDir, zipName));
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, d));
                    return true;
                }
                catch (OperationCanceledException OCex)
                {
                    //ダウンロードが完足しちゃうのでダウンロードしたファイルを消す。
                    para.Add("CancelDownloadFile", Path.Combine(targetDir, zipName));
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (TimeoutException TEEx)
                {
                    //FTP一時フォルダのタイムアウトエラー。
                    //ダウンロードが中断されるので、ダウンロードしたファイルを消す。
                    para.Add("TimeoutDownloadFile", Path.Combine(targetDir, zipName));
                    // TimeoutDownloadFile carries the same zip path; a timeout raised during the
                    // download itself comes before Save, so no zip may exist at that path yet.
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (Exception Ex)
                {
                    Reporter.ReportMessage(new MessageEventArgs(Ex.Message));
                    return false;
                }
                finally
                {
                    // The temp tree is deleted recursively on every outcome, including after a
                    // partial download.
                    if (IoDirectory.Exists(tmpDir))
                    {
                        IoDirectory.Delete(tmpDir, true);
                    }
                    //ファイル保存処理のときは、ボタンを解放しない。
                    p.Add("ButtonsEnabled", string.Empty);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(string.Empty, p));
                    FtpClient.Disconnect();
                }
            })
            .ContinueWith(t =>
            {
                if (!this.IsHandleCreated) return;
                this.Invoke((MethodInvoker)(() =>
                {
                    var ex = t.Exception;
                    Enabled = true;
                }));
            }, TaskScheduler.FromCurrentSynchronizationContext());
        }

        /// <summary>
        /// 指定された フォルダー直下 のみ取る
        /// </summary>
        /// <param name="sourceFtpDir"></param>
        /// <param name="targetDir"></param>
        public void DownloadDirectoryToLocal(string sourceFtpDir, string targetDir)
        {

            // Downloads the remote folder straight into targetDir, replacing files of the same
            // name, and reports targetDir under OpenExplorer.
            Enabled = false; //FTPのため

            Dictionary<string, object> p = new Dictionary<string, object>();
            Dictionary<string, object> para = new Dictionary<string, object>();

            // 他スレッドへの引き継ぎ用 
            var lang = Thread.CurrentThread.CurrentUICulture;

            var tasks = Task<bool>.Factory.StartNew(() =>
            {
                try
                {
                    Thread.CurrentThread.CurrentUICulture = lang;


                    // サーバへの接続を開始
                    FtpClient.Connect();

                    Action<FtpProgress> progress = pg =>
                    {
                        //Archiving状態でキャンセルが押されたら
                        if (tokenSource.IsCancellationRequested)
                        {
                            Reporter.ReportMessage(new MessageEventArgs(Properties.Resources.Txt_Archiving));
                        }
                        else
                        {
                            Reporter.ReportProgress(new ProgressMessageEventArgs(
                                pg.FileIndex,
                                pg.FileCount,
                                string.Format($"{Properties.Resources.Txt_Downloading}({pg.FileIndex} / {pg.FileCount})")));
                        }
                    };

                    //キャンセル用のトークンを作成
                    tokenSource = new CancellationTokenSource();
                    // With Overwrite, local files that already exist are replaced rather than
                    // continued, unlike the Append used by DownloadDirectoryToDataList.
                    FtpClient.DownloadDirectory(
                                targetDir,
                                sourceFtpDir,
                                FtpFolderSyncMode.Update,
                                FtpLocalExists.Overwrite,
                                FtpVerify.None,
                                null,
                                progress);

                    // エクスプローラを開く処理
                    var c = new Dictionary<string, object>();
                    c.Add("OpenExplorer", targetDir);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, c));
                    return true;
                }
                catch (OperationCanceledException OCex)
                {
                    //ダウンロードが完足しちゃうのでダウンロードしたファイルを消す。
                    para.Add("CancelDownloadDir", targetDir);
                    // Both the cancel and the timeout payload name targetDir itself.
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (TimeoutException TEEx)
                {
                    //FTP一時フォルダのタイムアウトエラー。
                    //ダウンロードが中断されるので、ダウンロードしたファイルを消す。
                    para.Add("TimeoutDownloadDir", targetDir);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (Exception Ex)
                {
                    Reporter.ReportMessage(new MessageEventArgs(Ex.Message));
                    return false;
                }
                finally
                {
                    // This method disconnects before raising the ButtonsEnabled report, while the
                    // other download methods report first and disconnect after.
                    FtpClient.Disconnect();
                    //ファイル保存処理のときは、ボタンを解放しない。
                    p.Add("ButtonsEnabled", string.Empty);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(string.Empty, p));
                }
            })
            .ContinueWith(t =>
            {
                if (!this.IsHandleCreated) return;
                this.Invoke((MethodInvoker)(() =>
                {
                    var ex = t.Exception;
                    Enabled = true;
                }));
            }, TaskScheduler.FromCurrentSynchronizationContext());
        }

        /// <summary>
        /// キーファイルと対のファイルを「一時フォルダ」にダウンロードする。
        /// </summary>
        /// <param name="sourceFtpDir">ftp上のフォルダ</param>
        /// <param name="targetDir">保存先</param>
        /// <param name="fileName">ダウンロードするファイル名</param>
        public void DownloadFileToDataList(string sourceFtpDir, string targetDir, string fileName)
        {
            // Downloads one file into targetDir under its remote name, continuing a partial local
            // copy, and reports the local path under filePath for further processing.
            Enabled = false; //FTPのため

            // Local file name and remote file name are the same here. Append below continues a
            // partially downloaded file at this path.
            string targetFilePath = Path.Combine(targetDir, fileName);

            Dictionary<string, object> p = new Dictionary<string, object>();
            Dictionary<string, object> para = new Dictionary<string, object>();

            // 他スレッドへの引き継ぎ用 
            var lang = Thread.CurrentThread.CurrentUICulture;

            var tasks = Task<bool>.Factory.StartNew(() =>
            {
                try
                {
                    Thread.CurrentThread.CurrentUICulture = lang;

                    //キャンセル用のトークンを作成
                    tokenSource = new CancellationTokenSource();

                    // The file methods replace tokenSource before Connect, so a cancel request
                    // made while connecting already goes to this operation's source, and they
                    // raise ReportStarted only once connected.
                    FtpClient.Connect();

                    //ダウンロード開始
                    Reporter.ReportStarted(new MessageEventArgs(Properties.Resources.Txt_Downloading_start));

                    Action<FtpProgress> progress = pg =>
                    {
                        //Archiving状態でキャンセルが押されたら
                        if (tokenSource.IsCancellationRequested)
                        {
                            Reporter.ReportMessage(new MessageEventArgs(Properties.Resources.Txt_Archiving));
                        }
                        else
                        {
                            Reporter.ReportProgress(new ProgressMessageEventArgs(
                                pg.FileIndex, pg.FileCount,
                                string.Format($"{Properties.Resources.Txt_Downloading}({pg.FileIndex} / {pg.FileCount})")));
                        }
                    };

                    // 指定したファイルを targetDir配下にダウンロードしてくる
                    FtpClient.DownloadFile(
                                targetFilePath, //ダウンロード先（保存するパスを指定）
                                Path.Combine(sourceFtpDir, fileName),//ダウンロード対象のファイルのパス
                                FtpLocalExists.Append,
                                FtpVerify.None,
                                progress
                                );

                    // Example: targetDir "C:\work" and fileName "a.dat" give "C:\work\a.dat", the
                    // same path the download wrote to.
                    var para2 = new Dictionary<string, object> { { "filePath", targetFilePath } };
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para2));
                    return true;
                }
                catch (OperationCanceledException OCex)
                {
                    //ダウンロードが完足しちゃうのでダウンロードしたファイルを消す。
                    para.Add("CancelDownloadDir", targetDir);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (TimeoutException TEEx)
                {
                    //FTP一時フォルダのタイムアウトエラー。
                    //ダウンロードが中断されるので、ダウンロードしたファイルを消す。
                    para.Add("TimeoutDownloadDir", targetDir);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (Exception Ex)
                {
                    Reporter.ReportMessage(new MessageEventArgs(Ex.Message));
                    return false;
                }
                finally
                {
                    //ファイル保存処理のときは、ボタンを解放しない。
                    p.Add("ButtonsEnabled", string.Empty);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(string.Empty, p));
                    FtpClient.Disconnect();
                }
            })
            .ContinueWith(t =>
            {
                if (!this.IsHandleCreated) return;
                this.Invoke((MethodInvoker)(() =>
                {
                    var ex = t.Exception;
                    Enabled = true;
                }));
            }, TaskScheduler.FromCurrentSynchronizationContext());
        }

        /// <summary>
        /// 1ファイルをFTPからダウンロードしてzip化
        /// </summary>
        /// <param name="sourceFtpFilePath">ftp上のファイルのパス</param>
        /// <param name="targetDir">ダウンロード先のパス</param>
        /// <param name="newfileName">ダウンロードしたファイルを置く際に変更したいファイル名</param>
        /// <param name="zipName">出力するzipファイル名</param>
        public void DownloadFileToLocalIsZIP(string sourceFtpFilePath, string targetDir, string newfileName, string zipName)
        {
            // Downloads one file into a fresh temp folder under newfileName, zips that folder into
            // targetDir joined with zipName, and reports the zip path; the temp folder is removed
            // on every outcome.
            Enabled = false; //FTPのため

            Dictionary<string, object> p = new Dictionary<string, object>();
            Dictionary<string, object> para = new Dictionary<string, object>();

            // Only the path is built before the task starts; finally deletes the folder only when
            // it exists.
            string tmpDir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString().ToUpperInvariant());

            // 他スレッドへの引き継ぎ用 
            var lang = Thread.CurrentThread.CurrentUICulture;

            var tasks = Task<bool>.Factory.StartNew(() =>
            {
                try
                {
                    Thread.CurrentThread.CurrentUICulture = lang;

                    //キャンセル用のトークンを作成
                    tokenSource = new CancellationTokenSource();

                    FtpClient.Connect();

                    //ダウンロード開始
                    Reporter.ReportStarted(new MessageEventArgs(Properties.Resources.Txt_Downloading_start));

                    Action<FtpProgress> progress = pg =>
                    {
                        //Archiving状態でキャンセルが押されたら
                        if (tokenSource.IsCancellationRequested)
                        {
                            Reporter.ReportMessage(new MessageEventArgs(Properties.Resources.Txt_Archiving));
                        }
                        else
                        {
                            Reporter.ReportProgress(new ProgressMessageEventArgs(
                                pg.FileIndex,
                                pg.FileCount,
                                string.Format($"{Properties.Resources.Txt_Downloading}({pg.FileIndex} / {pg.FileCount})")));
                        }
                    };

                    // 指定したファイルを一時フォルダにダウンロードしてくる
                    FtpClient.DownloadFile(
                                Path.Combine(tmpDir, newfileName), //ダウンロード先（保存するパスを指定）
                                sourceFtpFilePath,//ダウンロード対象のファイルのパス
                                FtpLocalExists.Overwrite,
                                FtpVerify.None,
                                progress
                                );

                    // zip化
                    Reporter.ReportMessage(new MessageEventArgs(Properties.Resources.Txt_Archiving));
                    using (var zip = new ZipFile())
                    {
                        // 最高圧縮
                        zip.CompressionLevel = CompressionLevel.BestCompression;

                        // Path.Combine with a single argument returns tmpDir unchanged. The folder
                        // name inside the zip is newfileName without its extension, e.g. "log.txt"
                        // becomes the entry "log\log.txt".
                        zip.AddDirectory(Path.Combine(tmpDir), Path.GetFileNameWithoutExtension(newfileName));

                        //newfileNameでzip化した後はzipNameでファイル出力
                        zip.Save(Path.Combine(targetDir, zipName));
                    }

                    // ファイル保存ダイアログで上書きするか言われた時のキャンセル処理
                    if (tokenSource.IsCancellationRequested)
                    {
                        // As in the folder variant, throwing here sends control to the cancel
                        // handler, which reports the zip that was already saved.
                        tokenSource.Token.ThrowIfCancellationRequested();
                        return true;
                    }

                    // エクスプローラを開く処理
                    var d = new Dictionary<string, object>();
                    d.Add("OpenExplorer", Path.Combine(targetDir, zipName));
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, d));
                    return true;
                }
                catch (OperationCanceledException OCex)
                {
                    //ダウンロードが完足しちゃうのでダウンロードしたファイルを消す。
                    para.Add("CancelDownloadFile", Path.Combine(targetDir, zipName));
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (TimeoutException TEEx)
                {
                    //FTP一時フォルダのタイムアウトエラー。
                    //ダウンロードが中断されるので、ダウンロードしたファイルを消す。
                    para.Add("TimeoutDownloadFile", Path.Combine(targetDir, zipName));
                    // A timeout raised during the download comes before the zip is saved, so the
                    // reported path may not exist yet.
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (Exception Ex)
                {
                    Reporter.ReportMessage(new MessageEventArgs(Ex.Message));
                    return false;
                }
                finally
                {
                    if (IoDirectory.Exists(tmpDir))
                    {
                        IoDirectory.Delete(tmpDir, true);
                    }
                    //ファイル保存処理のときは、ボタンを解放しない。
                    p.Add("ButtonsEnabled", string.Empty);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(string.Empty, p));
                    FtpClient.Disconnect();
                }
            })
            .ContinueWith(t =>
            {
                if (!this.IsHandleCreated) return;
                this.Invoke((MethodInvoker)(() =>
                {
                    var ex = t.Exception;
                    Enabled = true;
                }));
            }, TaskScheduler.FromCurrentSynchronizationContext());
        }

        /// <summary>
        /// 1ファイルをFTPからダウンロード
        /// </summary>
        /// <param name="sourceFtpDir">ftp上のパス</param>
        /// <param name="targetDir">ダウンロード先のパス</param>
        /// <param name="fileName">ダウンロード対象のファイル名</param>
        /// <param name="newfileName">ダウンロードしたファイルを置く際に変更したいファイル名</param>
        public void DownloadFileToLocal(string sourceFtpDir, string targetDir, string fileName, string newfileName)
        {
            // Downloads one remote file, sourceFtpDir joined with fileName, into targetDir under
            // newfileName, replacing any existing file, and reports the saved file's path under
            // OpenExplorer.
            Enabled = false; //FTPのため

            // Example: targetDir "C:\out" and newfileName "b.txt" give "C:\out\b.txt"; the same
            // path is used for the download, OpenExplorer and the cancel and timeout payloads.
            string targetFilePath = Path.Combine(targetDir, newfileName);

            Dictionary<string, object> p = new Dictionary<string, object>();
            Dictionary<string, object> para = new Dictionary<string, object>();

            // 他スレッドへの引き継ぎ用 
            var lang = Thread.CurrentThread.CurrentUICulture;

            var tasks = Task<bool>.Factory.StartNew(() =>
            {
                try
                {
                    Thread.CurrentThread.CurrentUICulture = lang;

                    //キャンセル用のトークンを作成
                    tokenSource = new CancellationTokenSource();

                    FtpClient.Connect();

                    //ダウンロード開始
                    Reporter.ReportStarted(new MessageEventArgs(Properties.Resources.Txt_Downloading_start));

                    Action<FtpProgress> progress = pg =>
                    {
                        //Archiving状態でキャンセルが押されたら
                        if (tokenSource.IsCancellationRequested)
                        {
                            Reporter.ReportMessage(new MessageEventArgs(Properties.Resources.Txt_Archiving));
                        }
                        else
                        {
                            Reporter.ReportProgress(new ProgressMessageEventArgs(
                                pg.FileIndex,
                                pg.FileCount,
                                string.Format($"{Properties.Resources.Txt_Downloading}({pg.FileIndex} / {pg.FileCount})")));
                        }
                    };

                    // 指定したファイルを targetDir配下にダウンロードしてくる
                    FtpClient.DownloadFile(
                                targetFilePath, //ダウンロード先（保存するパスを指定）
                                Path.Combine(sourceFtpDir, fileName),//ダウンロード対象のファイルのパス
                                FtpLocalExists.Overwrite,
                                FtpVerify.None,
                                progress
                                );

                    // エクスプローラを開く処理
                    var c = new Dictionary<string, object>();
                    c.Add("OpenExplorer", targetFilePath);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, c));
                    return true;
                }
                catch (OperationCanceledException OCex)
                {
                    //ダウンロードが完足しちゃうのでダウンロードしたファイルを消す。
                    para.Add("CancelDownloadFile", targetFilePath);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (TimeoutException TEEx)
                {
                    //FTP一時フォルダのタイムアウトエラー。
                    //ダウンロードが中断されるので、ダウンロードしたファイルを消す。
                    para.Add("TimeoutDownloadFile", targetFilePath);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(Properties.Resources.Txt_Archiving, para));
                    return false;
                }
                catch (Exception Ex)
                {
                    Reporter.ReportMessage(new MessageEventArgs(Ex.Message));
                    return false;
                }
                finally
                {
                    //ファイル保存処理のときは、ボタンを解放しない。
                    p.Add("ButtonsEnabled", string.Empty);
                    Reporter.ReportCompleted(new MessageParameterEventArgs(string.Empty, p));
                    FtpClient.Disconnect();
                }
            })
            .ContinueWith(t =>
            {
                if (!this.IsHandleCreated) return;
                this.Invoke((MethodInvoker)(() =>
                {
                    var ex = t.Exception;
                    Enabled = true;
                }));
            }, TaskScheduler.FromCurrentSynchronizationContext());
        }

        /// <summary>
        /// ノードの前にダミーノードが存在するのなら子ノードを作成する
        /// </summary>
        /// <param name="node"></param>
        public bool GetChildNodeInfo(TreeNode selectedNode)
        {
            // Loads a node's children on demand. It returns true when the node holds no
            // placeholder (already loaded, or nothing to load) and false when it has started a
            // background load, whose result arrives later through the continuation.
            ItemBase item;
            List<TreeNode> nodeBackup;

            bool ret = false;

            // 他スレッドへの引き継ぎ用 
            var lang = Thread.CurrentThread.CurrentUICulture;

            if (IsContainPlaceHolder(selectedNode))
            {
                // The current children, placeholder included, are kept so they can be put back if
                // listing fails and the node can be tried again.
                item = selectedNode.Tag as ItemBase; nodeBackup = new List<TreeNode>(); foreach (TreeNode nd in selectedNode.Nodes) nodeBackup.Add(nd);
                // Clearing right away means a second call before the load finishes finds no
                // placeholder and returns true instead of starting another listing.
                selectedNode.Nodes.Clear();
                // Disabling the tree blocks further expands and selections while the listing runs.
                Enabled = false;

                // ツリーの下位ノードアップデート
                Task.Factory.StartNew<List<TreeNode>>(() =>
                {
                    // Gives the pool thread the UI culture so the Txt_Loading resource matches the
                    // UI language.
                    Thread.CurrentThread.CurrentUICulture = lang;
                    Reporter.ReportStarted(new MessageEventArgs(Properties.Resources.Txt_Loading));
                    // 子ノードをリストに格納
                    return CreateNodes(item);
                })
                .ContinueWith(t =>
                {
                    // If the handle is gone nothing is added and Enabled stays false.
                    if (!this.IsHandleCreated) return;
                    this.Invoke((MethodInvoker)(() =>
                    {
                        // The node is sent with the completion report before the exception and
                        // result checks, so the receiver hears about it even when loading failed.
                        var para = new Dictionary<string, object> { { "selectedNode", selectedNode } };
                        Reporter.ReportCompleted(new MessageParameterEventArgs(string.Empty, para));
                        // When the task faulted, the method returns before Enabled is reset and
                        // before any nodes are added.
                        if (t.Exception != null) return;
                        Enabled = true;
                        // A null result means CreateNodes could not list the folder; the backed-up
                        // placeholder is restored so a later expand tries again. Enabled has
                        // already been reset, so the tree is usable.
                        if (t.Result == null) { selectedNode.Nodes.AddRange(nodeBackup.ToArray()); return; }
                        selectedNode.Nodes.AddRange(t.Result.ToArray());
                        // Expand enters OnBeforeExpand again, but the placeholder is gone, so no
                        // second load starts.
                        selectedNode.Expand();
                    }));
                }, TaskScheduler.FromCurrentSynchronizationContext());
            }
            else
            {
                //子ノードを持っていない or 取得済み
                ret = true;
            }

            // ret stays false whenever a load was started.
            return ret;
        }

        /// <summary>
        /// ノードを展開した時の処理
        /// ※以下ならOnBeforeExpandされないので、必要であれば別の処理で上書きしてください。
        /// ・子フォルダが未取得の時、親フォルダを展開しフォーカスした後に、子フォルダを選択⇒もう一度子フォルダを選択
        /// ・ダミーノード⇒矢印クリックでツリー展開⇒再度ツリーの矢印クリック(collapse)⇒再再度ツリーの矢印をクリック(expand)
        /// </summary>
        /// <param name="e"></param>
        protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
        {
            // The base call raises BeforeExpand first, so a handler that sets Cancel stops both
            // the expansion and the load.
            base.OnBeforeExpand(e);
            if (e.Cancel) return;

            // Only a node that still holds its placeholder is loaded; a loaded node expands with
            // the children it already has.
            if (IsContainPlaceHolder(e.Node))
            {
                var lang = Thread.CurrentThread.CurrentUICulture;
                var item = e.Node.Tag as ItemBase;
                // As in GetChildNodeInfo, the children are backed up so a failed listing can
                // restore them.
                var nodeBackup = new List<TreeNode>(); foreach (TreeNode nd in e.Node.Nodes) nodeBackup.Add(nd);
                // The expansion itself is not cancelled, so the node opens empty now and is filled
                // and expanded again by the continuation.
                e.Node.Nodes.Clear(); // ダミーノードを削除
                Enabled = false;

                // ツリーの下位ノードアップデート
                Task.Factory.StartNew<List<TreeNode>>(() =>
                {
                    Thread.CurrentThread.CurrentUICulture = lang;
                    Reporter.ReportStarted(new MessageEventArgs(Properties.Resources.Txt_Loading));
                    return CreateNodes(item);
                })
                .ContinueWith(t =>
                {
                    if (!this.IsHandleCreated) return;
                    this.Invoke((MethodInvoker)(() =>
                    {
                        // Unlike GetChildNodeInfo, this completion report carries no node payload.
                        Reporter.ReportCompleted(new MessageEventArgs(string.Empty));
                        if (t.Exception != null) return;
                        Enabled = true;
                        if (t.Result == null) { e.Node.Nodes.AddRange(nodeBackup.ToArray()); return; }
                        e.Node.Nodes.AddRange(t.Result.ToArray());
                        // This Expand call passes through OnBeforeExpand again, which finds no
                        // placeholder and only raises the base event.
                        e.Node.Expand();
                    }));
                }, TaskScheduler.FromCurrentSynchronizationContext());
            }
        }

        /// <summary>
        /// 指定したノードにダミーのノードが含まれているかどうか
        /// </summary>
        /// <param name="node"></param>
        /// <returns></returns>

        private bool IsContainPlaceHolder(TreeNode node)
        {
            // Every child is scanned, and a single child with the text "PH" is enough to return
            // true; a node with no children returns false.
            bool ret = false;

            //指定したノードにダミーのノードが含まれているかどうか
            foreach (TreeNode nd in node.Nodes) { if (nd.Text == "PH") ret = true; }
            return ret;
        }

        // ルートノードを作成する
        private TreeNode CreateRootNode(ItemBase item)
        {
            // Index 0 is the FTP root image, the first one added to ImageList in the constructor.
            var icon = 0;
            // The root always gets a placeholder, while folder nodes in CreateNodes get one only
            // when IsGroup is true.
            return new TreeNode(item.Name, icon, icon)
            {
                Tag = item,
                // ダミーノードを作っておかないと展開記号が付かない
                Nodes = { new TreeNode("PH") }
            };
        }

        // ディレクトリの下位ノードを作成する
        private List<TreeNode> CreateNodes(ItemBase item)
        {
            // Turns one listing into tree nodes, folders first and then files, and returns null
            // instead of throwing when listing fails; the callers treat null as a signal to
            // restore the placeholder.
            List<TreeNode> ret = new List<TreeNode>();
            IEnumerable<ItemBase> items = null;
            try
            {
                items = GetFtpListing(item.FtpPath, item.IsRoot);
            }
            catch (FtpCommandException cex)
            {
                var para = new Dictionary<string, object> { };
                // Only FTP reply codes 450 and 550 are reported, under BusyMessage and NoMemory;
                // any other command error returns null without a report.
                switch (cex.CompletionCode)
                {
                    case "450":
                        // BUSY
                        para.Add("BusyMessage", string.Empty);
                        break;
                    case "550":
                        // NO MEMORY
                        para.Add("NoMemory", string.Empty);
                        break;
                    default:
                        return null;
                }
                // Both reported codes go through this one ReportCompleted call and then return
                // null.
                Reporter.ReportCompleted(new MessageParameterEventArgs(string.Empty, para));
                return null;
            }
            catch (TimeoutException tex)
            {
                //FTP タイムアウト
                var para = new Dictionary<string, object> { { "TimeoutMessage", string.Empty } };
                // A timeout is reported under TimeoutMessage and also returns null.
                Reporter.ReportCompleted(new MessageParameterEventArgs(string.Empty, para));
                return null;
            }
            catch (Exception exx)
            {
                // Any other exception returns null without a report.
                return null;
            }

            // Both queries run over items, which GetFtpListing returns as a filled list, so
            // enumerating it twice does not list the server twice.
            var dirs = items.Where(d => d.IsDirectory);
            var files = items.Where(f => f.IsDirectory == false);
            // ディレクトリを先に格納する
            foreach (ItemBase d in dirs)
            {
                // Node icons come from GetIcon, so they follow IsDirectory rather than the item's
                // Icon property.
                TreeNode node = new TreeNode(d.Name, GetIcon(d), GetIcon(d));
                node.Tag = d;
                // ダミーノードを作っておかないと展開記号が付かない
                if (d.IsGroup) node.Nodes.Add(new TreeNode("PH"));
                // Within each group the server's listing order is kept.
                ret.Add(node);
            }
            // ファイルを後に格納する
            foreach (ItemBase f in files)
            {
                TreeNode node = new TreeNode(f.Name, GetIcon(f), GetIcon(f));
                node.Tag = f;
                ret.Add(node);
            }
            // An empty listing gives an empty list, not null, so the node ends up with no children
            // and loses its expand arrow.
            return ret;
        }

        /// <summary>
        /// 指定したFTPフォルダ直下のアイテム一覧を取得する。
        /// </summary>
        /// <param name="ftpDir">対象のFTPフォルダ</param>
        /// <param name="isRoot">ルートフォルダかどうか</param>
        /// <returns>取得したアイテムのリスト</returns>
        private IEnumerable<ItemBase> GetFtpListing(string ftpDir, bool isRoot)
        {
            // Opens a connection, lists one remote folder, maps each entry to an ItemFtp, and
            // disconnects on every outcome; failures pass up to CreateNodes, which turns them into
            // null.
            List<ItemBase> ret = new List<ItemBase>();
            try
            {
                FtpClient.Connect();
                // The working directory is set to ftpDir first, and GetListing is also given the
                // path explicitly.
                FtpClient.SetWorkingDirectory(ftpDir);

                //TreeViewFtpで通信中かどうかを判定する目的
                FtpCommunicationFlag = true;
                // The root is listed with AllFiles and every other folder with Auto.
                foreach (var tar in this.FtpClient.GetListing(ftpDir,
                            isRoot == false ? FtpListOption.Auto : FtpListOption.AllFiles))
                {
                    ItemFtp tmp = new ItemFtp()
                    {
                        FileType = (FileSystemType)tar.Type,
                        FullPath = this.RootDir + tar.FullName,
                        Name = tar.Name,
                        Permission = tar.Chmod,
                        IsRoot = false,
                        FtpPath = tar.FullName,
                        Created = tar.Created,
                        Size = tar.Size,
                        LastModifiedTime = tar.Modified
                    };
                    // Icon is set only after the object exists because it depends on
                    // tmp.IsDirectory.
                    tmp.Icon = tmp.IsDirectory ? ItemIconIndex.Folder : ItemIconIndex.File;
                    ret.Add(tmp);
                }
            }
            catch (Exception exx)
            {
                // Exceptions are passed on so that CreateNodes can sort them by type.
                throw exx;
            }
            finally
            {
                //TreeViewFtpで通信中かどうかを判定する目的
                FtpCommunicationFlag = false;
                // The flag is cleared and the connection closed on success and failure alike.
                FtpClient.Disconnect();
            }
            return ret;
        }

        /// <summary>
        /// Returns image index 1 for directories and 2 for everything else, matching the order of
        /// the constructor's ImageList.
        /// </summary>
        public int GetIcon(ItemBase item)
        {
            if (item.IsDirectory) return 1;
            return 2;
        }

        /// <summary>
        /// ITVファイルのバイナリサイズが０かどうか調査している
        /// </summary>
        /// <param name="di"></param>
        /// <returns></returns>
        private bool SearchEmptyFileITV(DirectoryInfo di)
        {
            // Searches the folder and every subfolder for *.ITV files and returns true at the
            // first one of length zero; no matches, or only non-empty files, give false.
            foreach (var fiItv in di.GetFiles("*.ITV", SearchOption.AllDirectories))
            {
                if (fiItv.Length == 0) return true; //空のITVファイルが見つかったらtrue
            }
            return false;
        }

        /// <summary>
        /// 現在のコンポーネントで使っているリソースをすべてクリーンアップする。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            // The designer container is disposed only during an explicit Dispose call and only
            // when it exists.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
    }
}
