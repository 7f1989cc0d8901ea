/*
 * Exports time-series channel data to a single CSV file, either straight from an existing data
 * directory or after first importing source files into a temporary one. All of the work runs
 * inside the constructor. With import, the order is ExecPreImport, then ExecImport, then
 * ExecCSVOutput, then ExecDeleteImportFile. The first step creates the static
 * AppGlobalVariable.Manager and the source item tree. The second step uses them to select
 * channels, import them and build TimeSeriesDataDir and ImportedCommonHeader. ExecCSVOutput reads
 * those two values, computes the time range in GetRange, and hands a parameter dictionary to
 * ChannelCSVOutput. The outcome is reported through the out parameter rather than by exception,
 * except when an exception that is not a cancellation is rethrown.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.Gui.Winforms.TreeView;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Manager;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Import.View;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.Communication;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using AppGlobalVariable = BRILAVEL.GENNECT.One.TimeSeries.Import.Model.AppGlobalVariable;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import
{
    /// <summary>
    /// Nothing is left to call after construction: the public properties only expose the directory,
    /// header and path that were used.
    /// </summary>
    public class ExportCSVOutputWithImport
    {
        /// <summary>
        /// On success, res is the CSV output result. It is false when pre-import is cancelled, or
        /// when import is cancelled or yields no channels. Exceptions other than
        /// OperationCanceledException propagate out of the constructor.
        /// </summary>
        public ExportCSVOutputWithImport(string gennectDataRootDir, string gennectHeaderMmf, string saveFilePath, CommonHeader commonHeader, Dictionary<string, object> args, bool withImport, out bool res)
        {
            // 設定値を読み込む
            GennectOneCommonUserSetting userSettings = GennectOneCommonUserSetting.LoadSetting();

            // ------ 共通設定項目
            // 時間軸モード
            axisMode = (AxisMode)userSettings.TimeSeries.CsvTimeAxisMode;
            // 相対時間モードモード
            axisRelativeMode = (AxisRelativeMode)userSettings.TimeSeries.CsvRalativeTimeMode;
            // 始点モード
            axisRelativeZeroPos = (TimeRelativeZeroPos)userSettings.TimeSeries.CsvRelativeZeroPos;
            // CSV ch名
            axisCommonCsvChName = (CsvChNameType)userSettings.Common.CsvChName;

            // CSVファイル保存先のフルパスを格納する
            CsvFilePath = saveFilePath;

            // UIカルチャを保持
            this.uiCulture = Thread.CurrentThread.CurrentUICulture;

            //ProgressBarWindow用
            if (args.ContainsKey("backgroundWorker")) backgroundW = args["backgroundWorker"] as BackgroundWorker;
            // Values are unboxed with direct casts, so "completed" and "total" must hold int and
            // the message entries must hold string. A missing key keeps the String.Empty or 0
            // default set on the field.
            if (args.ContainsKey("status")) messageStatus = (string)args["status"];
            if (args.ContainsKey("completed")) messageCompleted = (int)args["completed"];
            if (args.ContainsKey("total")) messageTotal = (int)args["total"];
            if (args.ContainsKey("parsing")) messageParsing = (string)args["parsing"];
            if (args.ContainsKey("saving")) messageSaving = (string)args["saving"];

            // Gennect One.Timeseriesから出力する場合の処理
            if (withImport == true)
            {
                // GennectData/常設及びGennectData/保存済み/*
                // にTimeseriesのmmfを登録し
                // 再度ここから出力を経由してしまうとファイルの循環参照が発生するので
                // Gennect One.Timeseriesから出力コントロールを呼び出す時のみ
                // 常設及び保存済みにあるmmfはインポートしないように実装する

                viewModel = new ImportViewModel(gennectDataRootDir, gennectHeaderMmf);

                // 初期化、取り込みファイル準備
                if (ExecPreImport() == false)
                {
                    // Returning here skips ExecDeleteImportFile and the "completed" increment at
                    // the end.
                    res = false;
                    return;
                }

                // インポート（取込みファイルをー時領域に出力)
                if (ExecImport() == false)
                {
                    // 一時領域削除
                    ExecDeleteImportFile();

                    // The temporary directory is removed, but this return also skips the
                    // "completed" increment below.
                    res = false;
                    return;
                }

                // CSV出力
                // CSV出力後に一時領域の削除をしないといけないので
                // CSVのboolと対象ファイル・ディレクトリ削除のboolは分ける
                res = ExecCSVOutput();

                // 一時領域削除
                ExecDeleteImportFile();
            }
            else
            {
                // Gennect Oneのファイル保存ディレクトリにあるヘッダファイルと環境オブジェクト
                TimeSeriesDataDir = Path.Combine(gennectDataRootDir, gennectHeaderMmf);
                // Without import, the caller's header is used as-is and the data directory is
                // built from the root and header name.
                ImportedCommonHeader = commonHeader;

                // CSV出力
                res = ExecCSVOutput();
            }

            //ProgressBarのカウントアップ
            if (args.ContainsKey("completed"))
            {
                // The count is read back from args rather than from messageCompleted, so the
                // caller's own dictionary sees the change; for example 3 becomes 4. Only paths
                // without an early return reach this point.
                int currentCount2 = (int)args["completed"];
                currentCount2++;
                args["completed"] = currentCount2;
            }
        }

        // 選択された時間の最短値を求める
        private double GetIntervalMinDouble(List<ChannelMetaData> channelMetas)
        {
            // Seeds with the first channel's interval and scans the rest, so an empty list throws
            // on index 0. Each element must be a ChannelMeta for the casts to succeed. For
            // intervals 0.01, 0.0005 and 0.1 the result is 0.0005.
            double ret = ((ChannelMeta)channelMetas[0])._Time._Interval._Interval;
         
            for (int i = 1; i < channelMetas.Count; i++)
            {
                if (((ChannelMeta)channelMetas[i])._Time._Interval._Interval < ret) ret = ((ChannelMeta)channelMetas[i])._Time._Interval._Interval;
            }
            return ret;
        }

        /// <summary>
        /// インポール時の初期化、及びファイルの読み込み有効・無効ファイル分けをする
        /// </summary>
        private bool ExecPreImport()
        {
            // The static manager is replaced on every run. Import_DoWork, GetRange's input and
            // ExecDeleteImportFile all read this same instance, so it must exist before they run.
            AppGlobalVariable.Manager = new FilterManager(viewModel.GennectRootDir, false, string.Empty, false);

            // イベント購読を追加
            SubscribeImportEvent();
            // Only "inDirs" is read by PreImport_DoWork; "outDir" is passed along but not read
            // there.
            Dictionary<string, object> args = new Dictionary<string, object>
            {
                { "inDirs", viewModel.GennectImportTargets },
                { "outDir", viewModel.GennectRootDir }
            };

            // 初期化
            return PreImport_DoWork(args);
        }

        /// <summary>
        /// イベント購読
        /// ※重複購読を防ぐため、購読解除した上で、購読する
        /// </summary>
        private void SubscribeImportEvent()
        {
            // Removing a handler that was never attached does nothing, so the remove-then-add
            // pattern leaves exactly one subscription per event even if this method is called
            // twice.
            AppGlobalVariable.Manager.MessageChanged -= new ApiBase.MessageChangedEventHandler(Manager_MessageChanged);
            AppGlobalVariable.Manager.ProgressChanged -= new ApiBase.ProgressChangedEventHandler(Manager_ProgressChanged);
            AppGlobalVariable.Manager.Cancelled -= new ApiBase.ProgressCancelledEventHandler(Manager_Cancelled);
            AppGlobalVariable.Manager.Completed -= new ApiBase.ProgressCompletedEventHandler(Manager_Completed);
            AppGlobalVariable.Manager.Started -= new ApiBase.ProgressStartedEventHandler(Manager_Started);

            AppGlobalVariable.Manager.MessageChanged += new ApiBase.MessageChangedEventHandler(Manager_MessageChanged);
            AppGlobalVariable.Manager.ProgressChanged += new ApiBase.ProgressChangedEventHandler(Manager_ProgressChanged);
            AppGlobalVariable.Manager.Cancelled += new ApiBase.ProgressCancelledEventHandler(Manager_Cancelled);
            AppGlobalVariable.Manager.Completed += new ApiBase.ProgressCompletedEventHandler(Manager_Completed);
            AppGlobalVariable.Manager.Started += new ApiBase.ProgressStartedEventHandler(Manager_Started);
        }

        /// <summary>
        /// 取込み処理前の前処理
        /// </summary>
        private bool PreImport_DoWork(Dictionary<string, object> e)
        {
            // The current thread's UI culture and culture are changed here and remain changed
            // after return. Import_DoWork sets them the same way.
            try
            {
                //UIカルチャを反映する
                Thread.CurrentThread.CurrentUICulture = this.uiCulture;
                //引数を変換
                Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;

                Dictionary<string, object> arg = e as Dictionary<string, object>;
                // If "inDirs" is missing or not a List<string>, the indexer throws or inDirs
                // becomes null. A null value is passed to StartInit unchanged.
                List<string> inDirs = arg["inDirs"] as List<string>;

                // 初期化処理
                AppGlobalVariable.Manager.StartInit(inDirs, false, false);

                /////////////////////// ファイルリポジトリからSourceItemリストを作成
                List<SourceItemBase> sourceItems = ChannelSourceItemFactory.Create(ChannelSourceItemFactory.FactoryName.Loaded)
                    .GetChannelSourceItems(AppGlobalVariable.Manager.FileGroupRepository);

                // Kept for GetFileGroupSelectedChannelsDictionaryDirect, which ExecImport calls
                // next.
                this.importSourceItem = sourceItems;

                return true;
            }
            catch (OperationCanceledException)
            {
                // Cancellation is reported as false. Any other exception reaches the constructor's
                // caller.
                return false;
            }
            catch (Exception)
            {
                // UnauthorizedAccessException
                throw;
            }
        }

        /// <summary>
        /// 取込み処理
        /// </summary>
        private bool ExecImport()
        {
            // FileGroupとChannelのDictionaryの生成
            Dictionary<string, List<FileGroupData.ChannelData>> fileGroupSelectedChannelsDictionary
                = GetFileGroupSelectedChannelsDictionaryDirect();

            // The selection dictionary is built from importSourceItem, so ExecPreImport must have
            // succeeded first.
            return Import_DoWork(fileGroupSelectedChannelsDictionary);
        }

        /// <summary>
        /// 取込み処理本体
        /// </summary>
        private bool Import_DoWork(Dictionary<string, List<FileGroupData.ChannelData>> e)
        {
            // Every file group in the repository has its selection replaced. Groups found in the
            // source tree get exactly their listed channels, and all other groups are cleared. A
            // group found with no channels also ends up empty.
            try
            {
                //UIカルチャを取得/設定
                Thread.CurrentThread.CurrentUICulture = this.uiCulture;
                //IDの一致を保証する用にカルチャを変換。parse,toString実行時に指定する必要がなくなる。
                Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture;

                /// FileGroupとChannelのDictionary
                /// key = FileGroup.ID
                /// value = FileGroup
                Dictionary<string, List<FileGroupData.ChannelData>> fileGroupSelectedChannelsDictionary = e as Dictionary<string, List<FileGroupData.ChannelData>>;

                // FileGroupDataに選択状態をy設定する
                foreach (FileGroupData data in AppGlobalVariable.Manager.FileGroupRepository)
                {
                    // ファイルグループIDに一致するファイルグループデータが存在する場合、
                    if (fileGroupSelectedChannelsDictionary.ContainsKey(data.FileGroupID))
                    {
                        // フィルターの反映対象のチャネルのリストをクリアして
                        data.SelectChannelList.Clear();
                        // フィルターで選ばれたチャネルを追加する
                        data.SelectChannelList.AddRange(fileGroupSelectedChannelsDictionary[data.FileGroupID]);
                    }
                    // 該当するファイルグループが存在しない場合
                    else
                    {
                        // フィルターの反映対象のチャネルのリストをクリアする
                        data.SelectChannelList.Clear();
                    }
                }

                // カレント取込プロセス実行
                List<ChannelMeta> channelMetas = AppGlobalVariable.Manager.StartImport(false, false);

                // With no imported channels, aggregation and header creation are skipped; the
                // constructor then deletes the temporary directory and reports false.
                if (channelMetas == null || channelMetas.Count == 0) return false;

                // 集計プロセス実行
                AppGlobalVariable.Manager.StartAggregate(channelMetas);

                // (取り込み後の)出力Mmfパス
                TimeSeriesDataDir = AppGlobalVariable.Manager.TimeSeriesDataRootDir;

                // 出力情報を生成 (インポート用一時ファイル用のヘッダファイル)
                ImportedCommonHeader = CommonModelUtility.GetCommonHeader(Path.GetFileName(TimeSeriesDataDir), "TimeSeries", channelMetas);

                // At this point TimeSeriesDataDir and ImportedCommonHeader are set for
                // ExecCSVOutput. The header title is the last segment of the data directory path.
                return true;
            }
            catch (OperationCanceledException)
            {
                // Cancellation anywhere in selection, import or aggregation ends here.
                return false;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// チャネルフィルター設定UIで状態を更新し参照時
        /// </summary>
        private Dictionary<string, List<FileGroupData.ChannelData>> GetFileGroupSelectedChannelsDictionaryDirect()
        {
            // Returns an empty dictionary when there are no source items, which makes
            // Import_DoWork clear every group's selection.
            Dictionary<string, List<FileGroupData.ChannelData>> ret
                = new Dictionary<string, List<FileGroupData.ChannelData>>();

            List<SourceItemBase> cItemList = importSourceItem;
            if (cItemList == null || cItemList.Count == 0) return ret;

            foreach (SourceItemBase item in cItemList)
            {
                if (item == null) continue;

                // The top-level items themselves are never inspected; the overload only looks at
                // their SubItems and deeper.
                GetFileGroupSelectedChannelsDictionaryDirect(item, ret);
            }

            return ret;
        }

        /// <summary>
        /// チャネルフィルター設定UIで状態を更新し参照時(GetFileGroupSelectedChannelsDictionaryDirect特殊処理) 
        /// </summary>
        private void GetFileGroupSelectedChannelsDictionaryDirect(SourceItemBase sub, Dictionary<string, List<FileGroupData.ChannelData>> dict)
        {
            // The walk is depth-first, and each group's own children are visited right after it. A
            // channel is added to the entry that enumerates last in the dictionary. For example,
            // the items [G1, a, b, G2, c] give G1:[a,b] and G2:[c]. A group ID seen again is not
            // re-added. Channels met before any group are skipped.
            foreach (SourceItemBase item in sub.SubItems)
            {
                if (item == null) continue;

                // 中身のオブジェクト
                object sourceObj = item.SourceObject;

                // ファイルグループの場合
                if (sourceObj is FileGroupData)
                {
                    // FileGroupDataにキャスト
                    FileGroupData fgd = sourceObj as FileGroupData;

                    // ファイルグループを辞書型で管理する
                    if (!dict.ContainsKey(fgd.FileGroupID)) dict[fgd.FileGroupID] = new List<FileGroupData.ChannelData>();
                }
                // チャネルデータの場合
                else if (sourceObj is FileGroupData.ChannelData)
                {
                    // チャネルデータにキャスト
                    FileGroupData.ChannelData channelData = sourceObj as FileGroupData.ChannelData;

                    // 上に入てるFileGroupのKeyを取得してそこに対してチャネルの情報格納する
                    KeyValuePair<string, List<FileGroupData.ChannelData>> lastKey = dict.LastOrDefault();

                    // デファオルトと同じ場合
                    if (lastKey.Equals(default(KeyValuePair<string, List<FileGroupData.ChannelData>>))) continue;

                    // The same ChannelData object can be added more than once if it appears
                    // several times in the tree.
                    dict[lastKey.Key].Add(channelData);
                }

                // 再帰呼び出し
                GetFileGroupSelectedChannelsDictionaryDirect(item, dict);
            }
        }

        /// <summary>
        /// イベント 取り込み処理中発生したイベント
        /// </summary>
        /// <param name="sender">AppMainViewModel</param>
        /// <param name="args">MessageChangedEventArgs</param>
        private void Manager_MessageChanged(object sender, MessageEventArgs args)
        {

        }

        /// <summary>
        /// イベント 処理開始時発生したイベント
        /// </summary>
        /// <param name="sender">AppMainViewModel</param>
        /// <param name="args">MessageStartedEventArgs</param>
        private void Manager_Started(object sender, MessageEventArgs args)
        {
        }

        /// <summary>
        /// イベント 処理の進捗状況が変更時発生したイベント
        /// ※最大値、現在値を生成し渡す
        /// </summary>
        /// <param name="sender">AppMainViewModel</param>
        /// <param name="args">ProgressWithIdentifierEventArgs</param>
        private void Manager_ProgressChanged(object sender, ProgressWithIdentifierEventArgs args)
        {
            // messageStatus is used as a format string with {0} completed and {1} total.
            // Progress events are ignored if no worker was passed in args.
            if (backgroundW == null) return;
            // For example, messageStatus "{0}/{1}" with completed 2 and total 5 yields "2/5",
            // followed by a space and the parsing message. The counts are the values captured at
            // construction and do not change during import.
            if (messageStatus != string.Empty)
            {
                string tempWorkMessage = string.Format(messageStatus, messageCompleted, messageTotal);
                tempWorkMessage = tempWorkMessage + " " + messageParsing;
                backgroundW.ReportProgress(args.Progress.Percent, tempWorkMessage);
            }
            else backgroundW.ReportProgress(args.Progress.Percent);
        }

        /// <summary>
        /// イベント 処理がキャンセルされた時発生したイベント
        /// </summary>
        /// <param name="sender">AppMainViewModel</param>
        /// <param name="args">ProgressMessageWithIdentifierEventArgs</param>
        private void Manager_Cancelled(object sender, MessageWithIdentifierEventArgs args)
        {

        }

        /// <summary>
        /// イベント 処理の完了時発生したイベント
        /// </summary>
        /// <param name="sender">AppMainViewModel</param>
        /// <param name="args">ProgressMessageWithIdentifierEventArgs</param>
        private void Manager_Completed(object sender, ProgressMessageWithIdentifierEventArgs args)
        {

        }


        //////////////// Export

        private List<ChannelMetaData> channelMetaList = new List<ChannelMetaData>();

        /// <summary>
        /// These four values are filled by ParameterCheck through GetRange and then copied into the
        /// parameter dictionary passed to ChannelCSVOutput. Each start and stop is a pair: an
        /// integer part plus the value named by the *_100ps_999999900ps suffix.
        /// </summary>
        private long rangeStart = 0;
        private long rangeStop = 0;
        private long rangeStart_100ps_999999900ps = 0;
        private long rangeStop_100ps_999999900ps = 0;
   
        /// <summary>
        /// Set either by the constructor, when not importing, or by Import_DoWork. ExecCSVOutput
        /// loads the channel structure from it.
        /// </summary>
        public string TimeSeriesDataDir { get; private set; }

        /// <summary>
        /// ExecCSVOutput reads its Title, so it must be non-null by the time output runs.
        /// </summary>
        public CommonHeader ImportedCommonHeader { get; private set; }

        /// <summary>
        /// Only the directory and the file name without extension are passed on, as TargetDir and
        /// FileNameBody; the extension is dropped.
        /// </summary>
        public string CsvFilePath { get; set; }

        /// <summary>
        /// Cast from integer user settings in the constructor. ExecCSVOutput may overwrite axisMode
        /// with Raw, and GetRange reads both axisMode and axisRelativeZeroPos.
        /// </summary>
        private AxisMode axisMode;
        private AxisRelativeMode axisRelativeMode;
        private TimeRelativeZeroPos axisRelativeZeroPos;
        private CsvChNameType axisCommonCsvChName;

        /// <summary>
        /// Created only on the import path; the other path leaves it null.
        /// </summary>
        private ImportViewModel viewModel;
        /// <summary>
        /// Null until PreImport_DoWork succeeds; the lookup method treats null as empty.
        /// </summary>
        private List<SourceItemBase> importSourceItem;

        /// <summary>
        /// Captured on the constructing thread and reapplied by PreImport_DoWork and Import_DoWork.
        /// </summary>
        private CultureInfo uiCulture;

        // ProgressBarWindow用
        private string messageStatus = String.Empty;
        private string messageParsing = String.Empty;
        private string messageSaving = String.Empty;
        /// <summary>
        /// Stays null when args has no "backgroundWorker"; the progress handler then returns
        /// immediately, and null is passed on in the CSV parameters.
        /// </summary>
        private BackgroundWorker backgroundW;
        private int messageCompleted = 0;
        private int messageTotal = 0;

        /// <summary>
        /// Ch解析開始
        /// </summary>
        /// <returns></returns>
        private bool ExecCSVOutput()
        {
            // Gennect One内では、最新のMMFのみを取り扱う
            ChannelStructure commandStructure = ChannelStructure.LoadChannelStructure(this.TimeSeriesDataDir, CommandMode.Export);
            // Replaces the list on every call; GetIntervalMinDouble and GetRange both read it.
            channelMetaList = commandStructure.ChannelMetaData;

            // 選択された時間設定で一番短い時間を格納
            if (GetIntervalMinDouble(channelMetaList) < 0.001) { axisMode = AxisMode.Raw; }

            // パラメータチェック
            if (!this.ParameterCheck()) { return false; }

            // 設定値を読み込む
            GennectOneCommonUserSetting userSettings = GennectOneCommonUserSetting.LoadSetting();

            // ------ 間引き数
            int intervalCount = 1;

            // 間引き数を取得
            if (userSettings.TimeSeries.CsvDataThining != (int)DataThining.None)
            {
                // Only a setting that is not DataThining.None and is greater than 1 is used. For
                // example, 10 gives intervalCount 10, while 0, 1 or negative values keep 1.
                int value = userSettings.TimeSeries.CsvDataThining;
                if (value > 1)
                {
                    intervalCount = value;
                }
            }

            // The output goes directly to the chosen directory as one file containing the selected
            // channels. Its time settings come from the stored axis fields, which are cast to the
            // matching AutoGenerateCsv enums.
            AutoGenerateCsv autoGenerateCsv = new AutoGenerateCsv();
            autoGenerateCsv.IsEnabled = true;

            // 出力する小数点以下の桁数を設定
            autoGenerateCsv.DecimalDigits = userSettings.TimeSeries.CsvDecimalPointNumber;
            // 出力する数値表記方法を指定
            autoGenerateCsv.ValueFormat = AutoGenerateCsv.ValueFormatType.DecimalMode;
            // ファイル名
            autoGenerateCsv.FileNameBody = Path.GetFileNameWithoutExtension(CsvFilePath);
            // 記録インジケータを表示
            autoGenerateCsv.IsLogging = false;
            // 出力チャネル範囲を選択チャネルのみに設定
            autoGenerateCsv.OutputChannelRange = AutoGenerateCsv.OutputChannelRangeType.SelectedChannels;
            // 保存先選択を直接入力モードに設定
            autoGenerateCsv.TargetType = AutoGenerateCsv.OutputLocationType.Direct;
            // 保存先ディレクトリ
            autoGenerateCsv.TargetDir = Path.GetDirectoryName(CsvFilePath);
            // 出力先選択を1ファイルに出力
            autoGenerateCsv.TargetSaveMethod = AutoGenerateCsv.OutputSaveMethod.OneFile;

            // TimeSeries_Series
            // 時刻軸(絶対時刻・相対時刻)
            autoGenerateCsv.TimeFormat = (AutoGenerateCsv.TimeFormatType)axisMode;
            // 時刻表示形式(数値・hh:mm:ss)
            autoGenerateCsv.TimeRelativeFormat = (AutoGenerateCsv.TimeRelativeFormatType)axisRelativeMode;
            // ファイル名の付加情報
            autoGenerateCsv.FileNamePostfix = AutoGenerateCsv.FileNamePostfixType.None;
            // 起点（開始）
            autoGenerateCsv.TimeRelativeZeroPos = (AutoGenerateCsv.TimeRelativeZeroPosType)axisRelativeZeroPos;

            // ------ 共通設定項目
            // チャンネル名
            autoGenerateCsv.CsvChName = (AutoGenerateCsv.CsvChNameType)axisCommonCsvChName;

            // On the non-import path this is the caller's header. A null header throws when Title
            // is read below.
            CommonHeader commonHeader = ImportedCommonHeader;

            // Gillie用ハッシュマップ
            Dictionary<string, object> param = new Dictionary<string, object>
            {
                // Commonヘッダ
                { "commonHeader", commonHeader },
                // GenNect CSV自動出力ラッパー
                { "autoGenerateCsv", autoGenerateCsv },
                // チャネル情報リスト
                { "channelList", channelMetaList },
                // チャンネルデータ補完有無
                { "Complement", userSettings.TimeSeries.CsvDataCompletion == (int)CsvDataCompletion.CsvOff ? false : true },
                // 時刻情報 int Min
                { "rangeStart", rangeStart },
                // 時刻情報 int Max
                { "rangeStop", rangeStop },
                // 時刻情報 int Sub Min
                { "rangeStart_100ps_999999900ps", rangeStart_100ps_999999900ps },
                // 時刻情報 int Sub Max
                { "rangeStop_100ps_999999900ps", rangeStop_100ps_999999900ps },
                // 出力間隔
                { "intervalCount", intervalCount },
                // コメント
                { "comment", string.Empty },
                // タイトル(Gillieではファイルネームとして扱われる)
                { "title", commonHeader.Title },
                // 結果画面でのモードを指定
                { "type", "timeseries" },

                // Progres BarDialog用
                // Thread
                { "backgroundWorker", backgroundW },
                // ファイル取り込み処理フェイズ：data for parse progression
                { "status", messageStatus },
                // ファイル取り込み処理フェイズ：Completed
                { "completed", messageCompleted },
                // ファイル取り込み処理フェイズ：Total
                { "total", messageTotal },
                // ファイル取り込み処理フェイズ：File parsing_MessagetagParsing
                { "parsing", messageParsing },
                // ファイル取り込み処理フェイズ：Compressing and saving
                { "saving", messageSaving }
               };

            // The save path returned by CSVOutput is discarded; only its boolean result decides
            // the return value.
            ChannelCSVOutput channelCSVOutput = new ChannelCSVOutput();

            string savePath = null;
            if (!channelCSVOutput.CSVOutput(param, out savePath))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// GetRange as shown always returns true, so this returns false only if GetRange is changed
        /// to fail. An empty channel list throws instead.
        /// </summary>
        private bool ParameterCheck()
        {
            // 時刻情報 int Min
            // 時刻情報 int Max
            // 時刻情報 int Sub Min
            // 時刻情報 int Sub Max
            if (GetRange(channelMetaList, out rangeStart, out rangeStop, out rangeStart_100ps_999999900ps, out rangeStop_100ps_999999900ps))
            {
                // 「rangeStart」「rangeStop」「rangeStart_100ps_999999900ps」「rangeStop_100ps_999999900ps」計算ＯＫ
            }
            else
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 時刻情報 最小値＆最大値を求める
        /// </summary>
        /// <param name="channelMeta"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <param name="start_100ps_999999900ps"></param>
        /// <param name="end_100ps_999999900ps"></param>
        /// <returns></returns>
        private bool GetRange(List<ChannelMetaData> channelMeta, out long start, out long end, out long start_100ps_999999900ps, out long end_100ps_999999900ps)
        {
            // Seeds all four outputs from channel 0, then widens them to the earliest start and
            // latest stop across every channel. Each value is compared by its integer part first
            // and its sub part second. When the zero position is StartTime, the latest trigger
            // offset among channels whose trigger _IsStart is set is also kept. In Raw mode the
            // range is then rebased to start at zero.
            start = 0;
            end = 0;
            start_100ps_999999900ps = 0;
            end_100ps_999999900ps = 0;

            start = ((ChannelMeta)channelMeta[0])._Time._Start;
            end = ((ChannelMeta)channelMeta[0])._Time._Stop;
            start_100ps_999999900ps = ((ChannelMeta)channelMeta[0])._Time._Start_100ps_999999900ps;
            end_100ps_999999900ps = ((ChannelMeta)channelMeta[0])._Time._Stop_100ps_999999900ps;

            // 相対時間調整用変数
            bool isTriggerAdjust = false;
            long adjustTriggerTick_Int = 0;
            long adjustTriggerTick_Sub = 0;
            bool isRelativeTime = this.axisRelativeZeroPos == TimeRelativeZeroPos.StartTime;
            if (((ChannelMeta)channelMeta[0])._Time._Trigger._IsStart && isRelativeTime)
            {
                isTriggerAdjust = true;
                // Offset ticks = trigger start × interval × 10,000,000; for 5 and 0.001 that gives
                // 50,000. The sub part is ticks × 1000 truncated mod 1000: for 1.2345 ticks, 1234
                // mod 1000 gives 234.
                double ticks = ((ChannelMeta)channelMeta[0])._Time._Trigger._Start * ((ChannelMeta)channelMeta[0])._Time._Interval._Interval * 10000000;
                long tempTicksInt = (long)ticks;
                long tempTicksSub = (long)((ticks * 10000000000) / 10000000) % 1000;
                adjustTriggerTick_Int = tempTicksInt;
                adjustTriggerTick_Sub = tempTicksSub;
            }

            // Starts at 1 because channel 0 already seeded the values.
            for (int i = 1; i < channelMeta.Count; i++)
            {
                //【開始時間】選択解析データの最小値(1041万年)
                //【Start】 HH:mm:ss.mmm			
                if (((ChannelMeta)channelMeta[i])._Time._Start < start)
                {
                    //【Start】
                    start = ((ChannelMeta)channelMeta[i])._Time._Start;
                    start_100ps_999999900ps = ((ChannelMeta)channelMeta[i])._Time._Start_100ps_999999900ps;
                }
                // Breaks ties on an equal integer start by taking the smaller sub part. After the
                // previous branch replaced start, this compares the same channel with itself and
                // changes nothing.
                if (((ChannelMeta)channelMeta[i])._Time._Start == start && ((ChannelMeta)channelMeta[i])._Time._Start_100ps_999999900ps < start_100ps_999999900ps)
                {
                    //【Start】
                    start = ((ChannelMeta)channelMeta[i])._Time._Start;
                    start_100ps_999999900ps = ((ChannelMeta)channelMeta[i])._Time._Start_100ps_999999900ps;
                }
                if (((ChannelMeta)channelMeta[i])._Time._Stop > end)
                {
                    //【Stop】
                    end = ((ChannelMeta)channelMeta[i])._Time._Stop;
                    end_100ps_999999900ps = ((ChannelMeta)channelMeta[i])._Time._Stop_100ps_999999900ps;
                }
                // The stop tie-break keeps the larger sub part when integer stops are equal.
                if (((ChannelMeta)channelMeta[i])._Time._Stop == end && ((ChannelMeta)channelMeta[i])._Time._Stop_100ps_999999900ps > end_100ps_999999900ps)
                {
                    //【Stop】
                    end = ((ChannelMeta)channelMeta[i])._Time._Stop;
                    end_100ps_999999900ps = ((ChannelMeta)channelMeta[i])._Time._Stop_100ps_999999900ps;
                }

                // 相対時間を調整
                if (((ChannelMeta)channelMeta[i])._Time._Trigger._IsStart && isRelativeTime)
                {
                    isTriggerAdjust = true;
                    // 少数を含む秒数を時間情報に変換
                    double ticks = ((ChannelMeta)channelMeta[i])._Time._Trigger._Start * ((ChannelMeta)channelMeta[i])._Time._Interval._Interval * 10000000;
                    // 少数を含む秒数から秒数取得
                    long tempTicksInt = (long)ticks;
                    // 少数を含む秒数からサブクロック取得
                    long tempTicksSub = (long)((ticks * 10000000000) / 10000000) % 1000;

                    // 遅い方のサブクロック及び整数部分を採用
                    if (adjustTriggerTick_Int < tempTicksInt || (adjustTriggerTick_Int == tempTicksInt && adjustTriggerTick_Sub < tempTicksSub))
                    {
                        //【遅い方】
                        adjustTriggerTick_Int = tempTicksInt;
                        adjustTriggerTick_Sub = tempTicksSub;
                    }
                }
            }

            // Works out the duration as integer and sub differences, borrowing when the sub
            // difference is negative. For example, start 100 with sub 9,000,000 and end 130,000
            // with sub 1,000,000 give 129,900 and −8,000,000, which become 119,900 and 2,000,000.
            if (axisMode == AxisMode.Raw)
            {
                // 絶対時刻を単位時刻(1.955時、6879000000000TICKS)以内に調整
                long start_A = end - start;
                long start_B = end_100ps_999999900ps - start_100ps_999999900ps;

                if (end_100ps_999999900ps < start_100ps_999999900ps)
                {
                    start_A = start_A - 10000;
                    start_B = start_B + 10000000;
                }

                #region 信号値の時刻情報にトリガー情報が反映されていた場合

                // 相対時間を調整
                if (isTriggerAdjust)
                {
                    // 0ticksからの信号値の最大値＆最小値作る
                    start = 0 - adjustTriggerTick_Int;
                    // The trigger offset shifts both ends, so the range runs from the negative
                    // offset to the duration minus the offset.
                    end = start_A - adjustTriggerTick_Int;
                    start_100ps_999999900ps = 0 - adjustTriggerTick_Sub;
                    end_100ps_999999900ps = start_B - adjustTriggerTick_Sub;
                }
                else
                {
                    // 0ticksから信号値の最大値を求める
                    start = 0;
                    // Without a trigger offset the range runs from 0 to the duration.
                    end = start_A;
                    start_100ps_999999900ps = 0;
                    end_100ps_999999900ps = start_B;
                }
                #endregion
            }

            return true;
        }

        /// <summary>
        /// 取込んだ時系列データを削除する
        /// 対象は以下のディレクトリ
        /// 取込元ファイルがあるGennect内にある「Root_YYYYmmDD-HHmmSSFFF」の
        /// ディレクトリ
        /// ディレクトリ（Dir）を削除する
        ///
        /// ＊ 事前に削除するのではなく
        /// 　ロジック全体が成功した後に削除処理を行う
        /// ＊ 例:
        /// 　出力処理中にCSV出力先のパスが無効（ドライブが無いなど）となった場合
        /// 　中途半端な状態でディレクトリを残すのではなく
        /// 　全体処理が成功した後に元ファイルを削除する
        /// </summary>
        private bool ExecDeleteImportFile()
        {
            // Reads the directory from the static manager, which on the import path is the same
            // directory as TimeSeriesDataDir. The constructor calls this after CSV output whatever
            // that output's result was, and it ignores the returned value.
            return DeleteDir(AppGlobalVariable.Manager.TimeSeriesDataRootDir);
        }

        /// <summary>
        /// ディレクトリとその中身を削除する
        /// ※中身のファイルが１つでも開かれていると
        /// true: 削除済み（もう取込みファイルとして不要）
        /// false: 未削除（ファイルロックを考慮し）
        /// が返却値になり
        /// false の場合はPresenter側でエラー表示
        /// </summary>
        private bool DeleteDir(string dir)
        {
            // Returns false for an empty or nonexistent path. Otherwise it returns true once
            // recursive deletion has been started on a task; it neither waits for that task nor
            // checks its result.
            bool res = false;

            // フォルダパスが空、及びフォルダが存在しない
            if (String.IsNullOrEmpty(dir) || !Directory.Exists(dir)) return res;

            Task.Factory.StartNew(() =>
            {
                Directory.Delete(dir, true);
            });
            res = true;
            return res;
        }
    }

    /// <summary>
    /// Event data holding one boolean, IsComp, which is set through the constructor.
    /// </summary>
    public class PropertyEventArgs : EventArgs
    {
        public bool IsComp { get; set; }

        public PropertyEventArgs(bool isComp)
        {
            this.IsComp = isComp;
        }
    }
}
