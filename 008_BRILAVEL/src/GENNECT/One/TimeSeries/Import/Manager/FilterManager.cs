/*
 * Runs a three-phase import of recorded time-series files and reports each phase through the base
 * class's started, message, progress, completed and cancelled events. StartInit matches every
 * non-hidden file under the given folders to a filter, reads each file's header data, and groups
 * files from the same instrument and interval into runs where each file starts exactly one
 * interval after the previous one stops. StartImport or StartImportDirectAllCh then builds channel
 * metadata for each group in parallel, and StartImport also writes each channel's binary
 * measurement file and merged statistics. StartAggregate or StartAggregateDirectAllChMetaOnlySave
 * sets default colours and writes the metadata as JSON, and StartAggregate also runs the
 * Aggregator. The import phases read FileGroupRepository, FileFilterDict and the header and error
 * dictionaries that StartInit fills, so StartInit must run first.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Filter;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Manager
{
    /// <summary>
    /// ファイルフィルターを管理する為のクラスです。
    /// </summary>
    public class FilterManager : ApiBase
    {
        /// <summary>
        /// インポートの状態
        /// </summary>
        /// <value>
        /// インポートの状態
        /// </value>
        public ImportState State { get; set; }

        /// <summary>
        /// インポートキャンセル
        /// </summary>
        /// <value>
        /// インポートキャンセル
        /// </value>
        public CancellationTokenSource Cancellation { get; set; }

        /// <summary>
        /// 進捗状況管理
        /// </summary>
        /// <value>
        /// 進捗状況管理
        /// </value>
        public ProgressConcurrentManager ProgressManager { get; private set; } = null;

        /// <summary>
        /// インポートしたファイルのルートディレクトリ
        /// </summary>
        /// <value>
        /// インポートしたファイルのルートディレクトリ
        /// </value>
        public string TimeSeriesDataRootDir { get; private set; }

        /// <summary>
        /// フィルターのリポジトリ
        /// </summary>
        /// <value>
        /// フィルターのリポジトリ
        /// </value>
        public Dictionary<string, IFilter> FileFilterDict { get; private set; } = null;

        /// <summary>
        /// ファイルグループのリポジトリ
        /// </summary>
        /// <value>
        /// ファイルグループのリポジトリ
        /// </value>
        public List<FileGroupData> FileGroupRepository { get; private set; } = null;

        /// <summary>
        /// ロガーの共通ヘッダーのリポジトリ
        /// </summary>
        /// <value>
        /// ロガーの共通ヘッダーのリポジトリ
        /// </value>
        public Dictionary<string, FileImportCommon> CommHeaderDict { get; private set; } = null;

        /// <summary>
        /// ロガーの共通エラーフラグのリポジトリ
        /// </summary>
        /// <value>
        /// ロガーの共通エラーフラグのリポジトリ
        /// </value>
        public Dictionary<string, bool> CommErrorDict { get; private set; } = null;

        /// <summary>
        /// The filters tried against each file in ClassifyFiles, filled by GetFilters; their order
        /// matters because a later filter that also accepts a file replaces the earlier one's entry
        /// in FileFilterDict.
        /// </summary>
        private readonly List<IFilter> filters;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="gennectDataRootDir">Gennectデータ保存先のパス</param>
        public FilterManager(string gennectDataRootDir, bool isDirectImport, string directImportPath, bool isSameFileImport)
        {
            // A direct import writes into the caller's directImportPath itself; otherwise each
            // FilterManager gets a fresh GUID-named folder under the data root, so separate
            // instances do not share an output folder.
            if (isDirectImport)
            {
                TimeSeriesDataRootDir = directImportPath;
            }
            else
            {
                TimeSeriesDataRootDir = Path.Combine(gennectDataRootDir, Guid.NewGuid().ToString());
            }
            // Every repository is created here; StartInit later clears them rather than replacing
            // them, so references taken from these properties stay valid across repeated analyses.
            this.filters = new List<IFilter>();
            this.FileFilterDict = new Dictionary<string, IFilter>();
            this.FileGroupRepository = new List<FileGroupData>();
            this.State = new ImportStateInit();
            this.Cancellation = new CancellationTokenSource();
            this.CommHeaderDict = new Dictionary<string, FileImportCommon>();
            this.CommErrorDict = new Dictionary<string, bool>();
        }

        /// <summary>
        /// インポートファイルチェックの開始
        /// </summary>
        /// <param name="uuidDirs">インポートファイルを管理する為に生成されたUUIDディレクトリのリスト</param>
        public void StartInit(List<string> uuidDirs, bool isDirectImport, bool isSameFileImport)
        {
            // Both catch blocks rethrow unchanged; unlike the import and aggregate phases,
            // analysis raises no cancelled event.
            try
            {
                // Resetting here lets StartInit run again on the same instance: groups,
                // file-to-filter matches, headers and error flags from an earlier analysis are
                // discarded before the new scan.
                this.State = new ImportStateInit();
                this.FileGroupRepository.Clear();
                this.FileFilterDict.Clear();
                this.Cancellation = new CancellationTokenSource();
                this.CommHeaderDict.Clear();
                this.CommErrorDict.Clear();
                
                this.RaiseStartedEvent(new MessageEventArgs(Properties.Resources.TSI_MSG_IMPORT_ANALYZE_STARTED));

                // フィルターの生成 - 生成したフィルターはAPI前提とする
                this.RaiseMessageChangedEvent(new MessageEventArgs(Properties.Resources.TSI_MSG_IMPORT_CREATING_FILTERS));
                // Filters must exist and have their progress, completed and cancelled handlers
                // attached before ClassifyFiles asks them to recognise files and GetFileDataList
                // asks them to read headers.
                this.GetFilters();

                // ファイルの仕分け - 任意のファイルをどのフィルターが処理出来るかを確認する
                this.ClassifyFiles(uuidDirs);

                // ファイルの解析
                this.RaiseMessageChangedEvent(new MessageEventArgs(Properties.Resources.TSI_MSG_IMPORT_ANALYZING_FILES));
                // Every file that some filter accepted is read here, including files that
                // GetFileGroupRepository later drops for missing start, stop, instrument or
                // interval data; their headers and error flags are still stored in CommHeaderDict
                // and CommErrorDict.
                List<FileGroupData.FileData> fileDataList = this.GetFileDataList(this.FileFilterDict, isDirectImport, isSameFileImport);

                // 連続ファイルのチェック
                this.RaiseMessageChangedEvent(new MessageEventArgs(Properties.Resources.TSI_MSG_IMPORT_ANALYZING_CONTINUITY));
                // Groups are appended to FileGroupRepository, which was cleared above, so after
                // this call it holds only the groups from this analysis.
                this.GetFileGroupRepository(fileDataList);

                // Analysis reports completion as a fixed 100 of 100, not as a count of files.
                this.RaiseCompletedEvent(new ProgressMessageWithIdentifierEventArgs(null, 100, 100, Properties.Resources.TSI_MSG_IMPORT_ANALYZE_COMPLETED));
            }
            catch (OperationCanceledException)
            {
                throw;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// グラフデータの生成
        /// </summary>
        /// <returns>
        /// グラフデータの生成
        /// </returns>
        public List<ChannelMeta> StartImport(bool isDirectImport, bool isSameFileImport)
        {
            // One lock object guards both the shared filter lookup and the final merge of each
            // worker's results into channelMetas, since List<T> cannot take additions from several
            // threads at once.
            object locker = new object();
            List<ChannelMeta> channelMetas = new List<ChannelMeta>();
            this.State = new ImportStateImport();
            // This phase gets its own CancellationTokenSource, so cancelling through the
            // Cancellation property after this line stops the parallel loop, while a source read
            // before the call belongs to the previous phase and does not reach this one.
            this.Cancellation = new CancellationTokenSource();

            try
            {
                this.RaiseStartedEvent(new MessageEventArgs(Properties.Resources.TSI_MSG_IMPORT_CREATE_DATA_STARTED));

                // With no groups the method returns an empty list at once; the completed event
                // below is not raised and ProgressManager keeps its previous value.
                if (this.FileGroupRepository == null || this.FileGroupRepository.Count == 0)
                {
                    return channelMetas;
                }

                // 合計値、進捗状況の初期化
                Dictionary<int, long> idTotal = new Dictionary<int, long>();
                // Only groups with selected channels are imported. Each of their files contributes
                // its DataCount as a progress total, keyed by the FileData's hash code; filter
                // progress events are matched through the hash of their Identifier, so they only
                // count when that hash equals one of these keys.
                this.FileGroupRepository.Where(fg => fg.SelectChannelList.Count > 0).ToList().ForEach(fg => {
                    fg.FileDataList.ForEach(f => { idTotal[f.GetHashCode()] = f.DataCount; });
                });
                this.ProgressManager = new ProgressConcurrentManager(idTotal);

                // The token in ParallelOptions makes Parallel.ForEach stop scheduling groups and
                // throw OperationCanceledException once Cancellation is cancelled; the same token
                // is also handed to each filter.
                ParallelOptions opt = new ParallelOptions() { CancellationToken = Cancellation.Token };
                // Each worker thread collects channels in its own dictionary (the local-init
                // delegate), adds to it from every group it processes, and hands it once to the
                // final delegate when it finishes, so the order of the result list depends on
                // scheduling.
                Parallel.ForEach(
                    // ソース
                    this.FileGroupRepository.Where(fg => fg.SelectChannelList.Count > 0).ToList(),
                    // オプション
                    opt,
                    // 局所データ初期化
                    () => new Dictionary<string, ChannelMeta>(),
                    // 並列処理
                    (fg, loopState, channels) =>
                    {
                        // Filters come from the shared FileFilterDict without cloning, so groups
                        // of the same filter type on different threads use one filter instance,
                        // and its CancelToken is set to this loop's token before use.
                        IFilter filter = null;
                        lock (locker)
                        {
                            filter = this.GetFilter(fg, false);
                        }
                        // A group in which no file has a filter produces no channels; this null
                        // return is why the final delegate checks for null.
                        if (filter == null)
                        {
                            return null;
                        }

                        Dictionary<string, ChannelMeta> myChannels = new Dictionary<string, ChannelMeta>();
                        ((Filter.BaseFilter)filter).CancelToken = opt.CancellationToken;
                        // The filter builds the ChannelMeta entries for the selected channels over
                        // the group's start and stop; ToDictionary keys them by _Id and throws if
                        // two of them share an id.
                        myChannels = filter.CreateChannelMetaData(
                            fg.SelectChannelList, fg.Start, fg.Stop, fg.Start_100ps_999999900ps, fg.Stop_100ps_999999900ps).ToDictionary(x => x._Id);
                        // Measurement files and merged statistics are written before the channels
                        // are merged, so every ChannelMeta passed on already carries statistics
                        // for its whole group.
                        this.CreateChannelMeasurementData(fg, myChannels, filter, isDirectImport, isSameFileImport);
                        foreach (var myChannel in myChannels)
                        {
                            // A channel id already present in this worker's dictionary keeps its
                            // first entry; ids are de-duplicated only within one worker, not
                            // across workers.
                            if (!channels.ContainsKey(myChannel.Key))
                            {
                                channels[myChannel.Key] = myChannel.Value;
                            }
                        }
                        return channels;
                    },
                    // 集約処理
                    (channels) =>
                    {
                        if (channels == null)
                        {
                            return;
                        }
                        // Several workers can finish at the same moment, so additions to
                        // channelMetas are serialised by the lock.
                        lock (locker)
                        {
                            channelMetas.AddRange(channels.Values.ToList());
                        }
                    }
                );
            }
            catch (OperationCanceledException)
            {
                // Cancellation is reported as an event before the exception is rethrown; other
                // exceptions, including an AggregateException from failed workers, pass through
                // without an event.
                this.RaiseCancelledEvent(new MessageWithIdentifierEventArgs(null, Properties.Resources.TSI_MSG_IMPORT_CANCELED));
                throw;
            }
            catch (Exception)
            {
                throw;
            }

            // The completed event reports the manager's total as both the done and the total
            // value, so it always reads as finished, whatever the filters last reported.
            this.ProgressManager.GetDoneTotal(out long done, out long total);

            this.RaiseCompletedEvent(new ProgressMessageWithIdentifierEventArgs(null, total, total, Properties.Resources.TSI_MSG_IMPORT_CREATE_DATA_COMPLETED));

            return channelMetas;
        }

        /// <summary>
        /// グラフデータの生成(DirectAllマスタ)
        /// </summary>
        /// <returns>
        /// グラフデータの生成
        /// </returns>
        public List<ChannelMeta> StartImportDirectAllCh(bool isDirectImport)
        {
            // Works like StartImport but uses each group's DirectAllChannelList and builds only
            // channel metadata: it writes no measurement files and merges no statistics.
            object locker = new object();
            List<ChannelMeta> channelMetas = new List<ChannelMeta>();
            this.State = new ImportStateImport();
            this.Cancellation = new CancellationTokenSource();

            try
            {
                this.RaiseStartedEvent(new MessageEventArgs(Properties.Resources.TSI_MSG_IMPORT_CREATE_DATA_STARTED));

                if (this.FileGroupRepository == null || this.FileGroupRepository.Count == 0)
                {
                    return channelMetas;
                }

                // 合計値、進捗状況の初期化
                Dictionary<int, long> idTotal = new Dictionary<int, long>();

                // Progress totals cover only groups with direct-all channels, keyed by each file's
                // hash code as in StartImport.
                this.FileGroupRepository.Where(fg => fg.DirectAllChannelList.Count > 0).ToList().ForEach(fg => {
                    fg.FileDataList.ForEach(f => { idTotal[f.GetHashCode()] = f.DataCount; });
                });

                this.ProgressManager = new ProgressConcurrentManager(idTotal);

                ParallelOptions opt = new ParallelOptions() { CancellationToken = Cancellation.Token };
                Parallel.ForEach(
                    // ソース
                    this.FileGroupRepository.Where(fg => fg.DirectAllChannelList.Count > 0).ToList(),
                    // オプション
                    opt,
                    // 局所データ初期化
                    () => new Dictionary<string, ChannelMeta>(),
                    // 並列処理
                    (fg, loopState, channels) =>
                    {
                        IFilter filter = null;
                        lock (locker)
                        {
                            filter = this.GetFilter(fg, false);
                        }
                        if (filter == null)
                        {
                            return null;
                        }

                        Dictionary<string, ChannelMeta> myChannels = new Dictionary<string, ChannelMeta>();
                        ((Filter.BaseFilter)filter).CancelToken = opt.CancellationToken;
                        // The group's start and stop bound the metadata; ToDictionary throws if
                        // two returned channels share an _Id.
                        myChannels = filter.CreateChannelMetaData(
                            fg.DirectAllChannelList, fg.Start, fg.Stop, fg.Start_100ps_999999900ps, fg.Stop_100ps_999999900ps).ToDictionary(x => x._Id);

                        foreach (var myChannel in myChannels)
                        {
                            if (!channels.ContainsKey(myChannel.Key))
                            {
                                channels[myChannel.Key] = myChannel.Value;
                            }
                        }
                        return channels;
                    },
                    // 集約処理
                    (channels) =>
                    {
                        if (channels == null)
                        {
                            return;
                        }
                        lock (locker)
                        {
                            channelMetas.AddRange(channels.Values.ToList());
                        }
                    }
                );
            }
            catch (OperationCanceledException)
            {
                // As in StartImport, cancellation raises the cancelled event and rethrows, and
                // other exceptions pass through.
                this.RaiseCancelledEvent(new MessageWithIdentifierEventArgs(null, Properties.Resources.TSI_MSG_IMPORT_CANCELED));
                throw;
            }
            catch (Exception)
            {
                throw;
            }

            // Completion again reports the manager's total as both values.
            this.ProgressManager.GetDoneTotal(out long done, out long total);

            this.RaiseCompletedEvent(new ProgressMessageWithIdentifierEventArgs(null, total, total, Properties.Resources.TSI_MSG_IMPORT_CREATE_DATA_COMPLETED));

            return channelMetas;
        }

        /// <summary>
        /// グラフ描画の為のデータを集約化
        /// </summary>
        /// <param name="channelMetas"></param>
        public void StartAggregate(List<ChannelMeta> channelMetas)
        {
            // A new state marks the aggregate phase, and a new token source provides the token
            // that is handed to the Aggregator below.
            this.State = new ImportStateAggregate();
            this.Cancellation = new CancellationTokenSource();

            try
            {
                this.RaiseStartedEvent(new MessageEventArgs(Properties.Resources.TSI_MSG_IMPORT_AGGREGATE_STARTED));
                // Colours are set before the metadata file is written, so the JSON on disk carries
                // default colours instead of black.
                this.UpdateChannelMetaColor(channelMetas);
                this.CreateChannelMetaDataFile(channelMetas);

                // 合計値、進捗状況の初期化
                Dictionary<int, long> idTotal = new Dictionary<int, long>();
                // Progress here is counted per channel, with _MaxLevel as its total and the
                // ChannelMeta's hash code as its key, so aggregator progress only counts when its
                // Identifier hashes to one of these keys.
                channelMetas.ForEach(m => { idTotal[m.GetHashCode()] = m._Data._Aggr._MaxLevel; });
                this.ProgressManager = new ProgressConcurrentManager(idTotal);

                // Only the progress and message events of the Aggregator are forwarded; this phase
                // reports its completion itself, after Aggregate returns.
                Aggregator aggregator = new Aggregator() { CancelToken = this.Cancellation.Token };
                aggregator.ProgressChanged += new ProgressChangedEventHandler(this.Filter_ProgressChanged);
                aggregator.MessageChanged += new MessageChangedEventHandler(this.Filter_MessageChanged);
                // Aggregate receives the channel data folder and the metadata file path, both
                // under TimeSeriesDataRootDir, and this manager.
                aggregator.Aggregate(channelMetas, Path.Combine(TimeSeriesDataRootDir, ImportConstant.ChannelDataRootFolderName),
                    Path.Combine(TimeSeriesDataRootDir, ImportConstant.ChannelMetaFileName), this);
                this.ProgressManager.GetDoneTotal(out long done, out long total);
                this.RaiseCompletedEvent(new ProgressMessageWithIdentifierEventArgs(null, total, total, Properties.Resources.TSI_MSG_IMPORT_AGGREGATE_COMPLETED));
            }
            catch (OperationCanceledException)
            {
                // Cancellation raises the cancelled event and rethrows; other exceptions pass
                // through unchanged.
                this.RaiseCancelledEvent(new MessageWithIdentifierEventArgs(null, Properties.Resources.TSI_MSG_IMPORT_CANCELED));
                throw;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// 不要と思われるがメタファイルだけ保存
        /// </summary>
        /// <param name="channelMetasDirectAllCh"></param>
        public void StartAggregateDirectAllChMetaOnlySave(List<ChannelMeta> channelMetasDirectAllCh)
        {
            // Only colours and the separate direct-all metadata file are handled here; State,
            // Cancellation and ProgressManager stay as they are, and no started or completed event
            // is raised.
            try
            {
                this.UpdateChannelMetaColorDirectAllCh(channelMetasDirectAllCh);
                this.CreateChannelMetaDataFileDirectAllCh(channelMetasDirectAllCh);
            }
            catch (OperationCanceledException)
            {
                this.RaiseCancelledEvent(new MessageWithIdentifierEventArgs(null, Properties.Resources.TSI_MSG_IMPORT_CANCELED));
                throw;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Filter_Cancelledイベントハンドラ
        /// </summary>
        /// <param name="sender">イベントをスローしたオブジェクト</param>
        /// <param name="args">イベント引数</param>
        private void Filter_Cancelled(object sender, MessageWithIdentifierEventArgs args)
        {
            // A cancellation raised by a filter is passed on to listeners unchanged.
            this.RaiseCancelledEvent(args);
        }

        /// <summary>
        /// Filter_Completedイベントハンドラ
        /// </summary>
        /// <param name="sender">イベントをスローしたオブジェクト</param>
        /// <param name="args">イベント引数</param>
        private void Filter_Completed(object sender, ProgressMessageWithIdentifierEventArgs args)
        {
            // 内部コンテキスト確認
            int id = args.Identifier.GetHashCode();
            // The finished item's progress is set to its own total and marked completed, so the
            // done count includes all of it even if its last progress event reported less.
            long total = args.Progress.Total;
            this.ProgressManager.UpdateProgress(id, new ProgressBase(total, total));
            this.ProgressManager.UpdateCompletedStatus(id, true);

            this.ProgressManager.GetDoneTotal(out long done, out long total2);
            // The completed event carries the filter's identifier and message, with the
            // manager-wide total as both the done and the total value.
            this.RaiseCompletedEvent(new ProgressMessageWithIdentifierEventArgs(args.Identifier, total2, total2, args.Message));
        }

        /// <summary>
        /// Filter_ProgressChangedイベントハンドラ
        /// </summary>
        /// <param name="sender">イベントをスローしたオブジェクト</param>
        /// <param name="args">イベント引数</param>
        private void Filter_ProgressChanged(object sender, ProgressWithIdentifierEventArgs args)
        {
            // Progress is stored per identifier hash, and listeners then get the manager-wide done
            // and total from GetDoneTotal, which takes no identifier, instead of the single item's
            // figures.
            int hashCode = args.Identifier.GetHashCode();
            this.ProgressManager.UpdateProgress(hashCode, args.Progress);
            this.ProgressManager.GetDoneTotal(out long done, out long total);
            this.RaiseProgressChangedEvent(new ProgressWithIdentifierEventArgs(args.Identifier, done, total));
        }

        /// <summary>
        /// Filter_MessageChangedイベントハンドラ
        /// </summary>
        /// <param name="sender">イベントをスローしたオブジェクト</param>
        /// <param name="args">イベント引数</param>
        private void Filter_MessageChanged(object sender, MessageEventArgs args)
        {
            this.RaiseMessageChangedEvent(args);
        }

        /// <summary>
        /// フィルター一覧取得
        /// </summary>
        private void GetFilters()              
        {
            // Two filters are registered in this order, and ClassifyFiles tries them in the same
            // order.
            this.filters.Add(new Filter.PowerLogger.PowerLoggerFilter());
            this.filters.Add(new Filter.Logger.LoggerFilter());

            // Handlers are attached through a cast to BaseFilter, so each filter in the list must
            // derive from it.
            foreach (var filter in this.filters)
            {
                ((Filter.BaseFilter)filter).ProgressChanged += new ProgressChangedEventHandler(this.Filter_ProgressChanged);
                ((Filter.BaseFilter)filter).Completed += new ProgressCompletedEventHandler(this.Filter_Completed);
                ((Filter.BaseFilter)filter).Cancelled += new ProgressCancelledEventHandler(this.Filter_Cancelled);
            }
        }

        /// <summary>
        /// 特定のフィルターを取得する
        /// </summary>
        /// <returns>
        /// 特定のフィルター
        /// </returns>
        /// <param name="fg">ファイルグループ</param>
        /// <param name="isClone">
        /// true：フィルターのインスタンスをコピーする<para></para>
        /// fale：フィルターのインスタンスをコピーしない<para></para>
        /// </param>
        private IFilter GetFilter(FileGroupData fg, bool isClone = false)
        {
            // Returns the filter of the first file in the group that has one in FileFilterDict;
            // later files are still scanned but cannot change the result, and the result is null
            // when no file matches.
            IFilter filter = null;
            foreach (var f in fg.FileDataList)
            {
                if (this.FileFilterDict.ContainsKey(f.FilePath) && filter == null)
                {
                    // With isClone set, the result of Clone is returned instead of the shared
                    // instance; StartImport and StartImportDirectAllCh both pass false.
                    if (isClone)
                    {
                        filter = this.FileFilterDict[f.FilePath].Clone(this.FileFilterDict[f.FilePath]);
                    }
                    else
                    {
                        filter = this.FileFilterDict[f.FilePath];
                    }
                }
            }
            return filter;
        }

        /// <summary>
        /// 各フィルターでファイルを特定する
        /// </summary>
        /// <param name="uuidDirs">インポートするファイルが保存されているディレクトリパスのリスト</param>
        private void ClassifyFiles(List<string> uuidDirs)
        {
            foreach (var uuidDir in uuidDirs)
            {
                // GetFiles with AllDirectories lists every file in the folder and its subfolders
                // in one call and throws if the folder does not exist.
                foreach (var path in Directory.GetFiles(uuidDir, "*", SearchOption.AllDirectories))
                {
                    FileInfo info = new FileInfo(path);
                    // The flag test skips hidden files, including files that are hidden and also
                    // carry other attributes such as read-only.
                    if ((info.Attributes & FileAttributes.Hidden) != FileAttributes.Hidden)
                    {
                        // Every filter is asked about each file; if more than one accepts a path,
                        // the last one replaces the others and a message is raised for each match.
                        // Files that no filter accepts are not imported.
                        foreach (var filter in this.filters)
                        {
                            if (filter.CheckFileType(path))
                            {
                                this.RaiseMessageChangedEvent(new MessageEventArgs(String.Format("[Filter]: {0}, [File]: {1}", filter.GetType().ToString(), Path.GetFileName(path))));
                                this.FileFilterDict[path] = filter;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// ファイルデータの登録
        /// </summary>
        /// <returns>
        /// ファイルデータの登録
        /// </returns>
        private List<FileGroupData.FileData> GetFileDataList(Dictionary<string, IFilter> fileFilterDict, bool isDirectImport, bool isSameFileImport)
        {
            List<FileGroupData.FileData> fileDataList = new List<FileGroupData.FileData>();
            foreach (var fileData in fileFilterDict)
            {
                FileImportCommon headerData = null;
                bool error = false;
                // CreateFileData returns the file data and passes the header and an error flag
                // back through out parameters; these are stored by path so that
                // CreateChannelMeasurementData can hand them back to the filter later.
                FileGroupData.FileData ret = fileData.Value.CreateFileData(fileData.Key, out headerData, out error, isDirectImport, isSameFileImport);
                // Add throws on a repeated key; the paths here come from a dictionary, so each
                // appears once, and StartInit cleared both target dictionaries first.
                CommHeaderDict.Add(fileData.Key, headerData);
                CommErrorDict.Add(fileData.Key, error);
                fileDataList.Add(ret);
                this.RaiseMessageChangedEvent(new MessageEventArgs(String.Format("[Filter]: {0}, [Status]: {1}, [File]: {2}", fileData.Value.GetType().ToString(), "Completed", Path.GetFileName(fileData.Key))));
            }
            return fileDataList;
        }

        /// <summary>
        /// ファイルグループのリポジトリの作成
        ///
        /// 同じ機種、製造番号、開始時間、機器情報、記録間隔でソート
        /// これにより、開始終了時刻で連続しているファイルが簡単に取り出せる
        /// </summary>
        /// <param name="fileDataList">ファイルデータのリスト</param>
        private void GetFileGroupRepository(List<FileGroupData.FileData> fileDataList)
        {
            // Files without a start, a stop, a first instrument with model and serial, or a
            // non-zero interval are dropped and never grouped. Sorting by model, serial, Start
            // text and sub-second part, then GroupBy, which keeps that order inside each group,
            // means each key's files arrive in Start order. Files that differ in maker, version or
            // interval fall into separate groups even when their serial is the same.
            foreach (var q in fileDataList
                                .Where(x => (x.Start != String.Empty && x.Stop != String.Empty && x.Instruments.Count > 0 &&
                                                x.Instruments[0].Model != String.Empty && x.Instruments[0].Serial != String.Empty && x.Interval != 0))
                                .OrderBy(x => x.Instruments[0].Model)
                                .ThenBy(x => x.Instruments[0].Serial)
                                .ThenBy(x => x.Start)
                                .ThenBy(x => x.Start_100ps_999999900ps)
                                .GroupBy(x => new { Serial = x.Instruments[0].Serial, Maker = x.Instruments[0].Maker, Version = x.Instruments[0].Version, Model = x.Instruments[0].Model, Interval = x.Interval })
            )
            {
                // Each key group is split further into runs of consecutive files, and every run is
                // added.
                List<FileGroupData> ret = this.GetFileGroupDataListInternal(q.ToList(), q.Key.Interval, q.Key.Maker, q.Key.Model, q.Key.Serial, q.Key.Version);
                this.FileGroupRepository.AddRange(ret);
            }
        }

        /// <summary>
        /// ファイルグループのリポジトリの作成
        /// 同じ機種、製造番号、開始時間、機器情報、記録間隔のリストからファイルがインポート可能から、ファイルグループ化を作成
        /// </summary>
        /// <param name="fileDataList">同じ機種、製造番号、開始時間、機器情報、記録間隔のリスト</param>
        /// <param name="interval">記録間隔</param>
        /// <param name="maker">メーカー</param>
        /// <param name="model">モデル</param>
        /// <param name="serial">シリアル</param>
        /// <param name="version">バージョン</param>
        /// <returns></returns>
        private List<FileGroupData> GetFileGroupDataListInternal(List<FileGroupData.FileData> fileDataList, double interval, string maker, string model, string serial, string version)
        {
            List<FileGroupData> fileGroupDataInternalList = new List<FileGroupData>();
            
            // The previous start and stop begin empty, so the first file always fails
            // IsConsecutive and opens the first group; i therefore points at a valid index
            // whenever the else branch runs.
            string startPrev = string.Empty;
            string stopPrev = string.Empty;
            long startPrev_100ps_999999900ps = 0;
            long stopPrev_100ps_999999900ps = 0;
            int i = -1;

            foreach (var fd in fileDataList)
            {
                // 連続ファイルのチェック
                // 精度の問題（最小値 <= 1e-10）で鯖落ちするケース有り
                // <= C# System.Timespanの精度（秒未満はミリ秒単位でカットされてしまう）
                if (!IsConsecutive(interval, startPrev, stopPrev, fd.Start, fd.Stop, startPrev_100ps_999999900ps, stopPrev_100ps_999999900ps, fd.Start_100ps_999999900ps, fd.Stop_100ps_999999900ps))
                {
                    // 連続ファイルじゃない場合
                    i++;
                    // A new group takes its channel list, header, instruments, start and stop from
                    // its first file and gets a fresh GUID id. It starts with no selected
                    // channels, so StartImport skips it until channels are added to
                    // SelectChannelList.
                    fileGroupDataInternalList.Add(new FileGroupData()
                    {
                        FileDataList = new List<FileGroupData.FileData>(),
                        FileGroupChannelList = fd.FileDataChannelList,
                        FileGroupID = Guid.NewGuid().ToString(),
                        HeaderData = fd.HeaderData,
                        Instruments = fd.Instruments,
                        Interval = interval,
                        TimeSeriesRootDir = this.TimeSeriesDataRootDir,
                        SelectChannelList = new List<FileGroupData.ChannelData>(),
                        Start = fd.Start,
                        Stop = fd.Stop,
                        Start_100ps_999999900ps = fd.Start_100ps_999999900ps,
                        Stop_100ps_999999900ps = fd.Stop_100ps_999999900ps,
                    });
                    fileGroupDataInternalList[i].FileDataList.Add(fd);
                }
                else
                {
                    // 連続ファイルの場合
                    fileGroupDataInternalList[i].FileDataList.Add(fd);
                    // A joined file moves the group's Stop to its own stop and adds its
                    // per-channel data counts through UpdateMeasurementDataCount.
                    fileGroupDataInternalList[i].Stop = fd.Stop;
                    fileGroupDataInternalList[i].UpdateMeasurementDataCount(fd.FileDataChannelList);
                }

                // Each file is compared with the file just before it, not with the group's first
                // file. Example: with a 1 s interval, A stops at 10:00:09, B runs 10:00:10 to
                // 10:00:19, and C starts at 10:00:20, so all three form one group; if C started at
                // 10:00:21 it would open a second group.
                startPrev = fd.Start;
                stopPrev = fd.Stop;
                startPrev_100ps_999999900ps = fd.Start_100ps_999999900ps;
                stopPrev_100ps_999999900ps = fd.Stop_100ps_999999900ps;
            }

            return fileGroupDataInternalList;
        }

        /// <summary>
        /// ファイル情報が結合可能かどうかを返す<para></para>
        /// [true]：可能<para></para>
        /// [false]：不可能<para></para>
        /// </summary>
        /// <param name="interval">記録間隔</param>
        /// <param name="startPrev">以前の開始時間</param>
        /// <param name="stopPrev">以前の終了時間</param>
        /// <param name="startNow">今回の開始時間</param>
        /// <param name="stopNow">今回の終了時間</param>
        /// <returns>
        /// ファイル情報が結合可能かどうかを返す<para></para>
        /// [true]：可能<para></para>
        /// [false]：不可能<para></para>
        /// </returns>
        private bool IsConsecutive(double interval, string startPrev, string stopPrev, string startNow, string stopNow, 
            long startPrev_100ps_999999900ps, long stopPrev_100ps_999999900ps,
            long startNow_100ps_999999900ps, long stopNow_100ps_999999900ps)
        {
            bool isConsecutive = false;

            // Any empty time string means the files are not joined.
            if (stopPrev == string.Empty || startPrev == string.Empty)
            {
                return isConsecutive;
            }

            if (stopNow == string.Empty || startNow == string.Empty)
            {
                return isConsecutive;
            }

            // DateTime.TryParse here uses the current culture; any string it cannot parse also
            // means the files are not joined.
            if (!DateTime.TryParse(startPrev, out DateTime subStartPrev) || !DateTime.TryParse(stopPrev, out DateTime subStopPrev) || 
                !DateTime.TryParse(startNow, out DateTime subStartNow) || !DateTime.TryParse(stopNow, out DateTime subStopNow))
            {
                return isConsecutive;
            }

            // Intervals below 1 ms are compared in 100 ps units, combining DateTime ticks with the
            // sub-tick fields; longer intervals compare DateTime differences directly.
            if (interval < 0.001)
            {
                long second1 = subStopPrev.Ticks;
                long second2 = subStartNow.Ticks;
                // The tick difference is in units of 100 ns.
                long diffSecond = (second2 - second1);
                long diff100psSecond = (startNow_100ps_999999900ps - stopPrev_100ps_999999900ps);

                // Multiplying by 10,000,000 and dividing by 10,000 multiplies by 1,000, which
                // turns 100 ns ticks into 100 ps units despite the Ms in the name; the difference
                // of the sub-tick fields is then added in the same units. Example: an interval of
                // 0.00005 s gives 500,000 units below, and a gap of 500 ticks with equal sub-tick
                // fields gives 500 × 1,000 = 500,000, so the files join.
                long diffMs = diffSecond * 10000000 / 10000;
                long currentMs = diffMs + diff100psSecond;

                // This converts the interval from seconds to 100 ps units, rounded to the nearest
                // whole unit. For example, 0.0001 s gives about 1,000,000
                // units. Two files join only when the gap matches this count exactly, with no
                // tolerance.
                long intervalMs = (long)Math.Round(interval / 1e-10);

                // Equality is exact: a gap that is one unit off, or a file that overlaps the
                // previous one, starts a new group.
                if (currentMs == intervalMs)
                {
                    isConsecutive = true;
                }
            }
            else
            {
                // The interval becomes a TimeSpan, and this file's start must be exactly that far
                // after the previous file's stop.
                TimeSpan time = TimeSpan.FromSeconds(interval);
                if (subStartNow - subStopPrev == time)
                {
                    isConsecutive = true;
                }
            }

            return isConsecutive;
        }

        /// <summary>
        /// チャンネルの計測データファイルを生成する
        /// </summary>
        /// <param name="fg">ファイルグループ</param>
        /// <param name="channels">チャンネルのリスト</param>
        /// <param name="filter">CSVを解析したフィルター（これさえあればファイルから直叩きで行けるはず）</param>
        private void CreateChannelMeasurementData(FileGroupData fg, Dictionary<string, ChannelMeta> channels, IFilter filter, bool isDirectImport, bool isSameFileImport)
        {
            // 計測データの生成
            Directory.CreateDirectory(Path.Combine(TimeSeriesDataRootDir, ImportConstant.ArbEventsFolderName));

            // Streams and writers are kept per channel id so the finally block can close whatever
            // was opened, even if opening a later channel's file throws.
            Dictionary<string, FileStream> streamDict = new Dictionary<string, FileStream>();
            Dictionary<string, BinaryWriter> writerDict = new Dictionary<string, BinaryWriter>();
            try
            {
                // Each channel gets a folder named by its _Id under the channel data root;
                // CreateDirectory does nothing if the folder already exists.
                foreach (var channel in channels.Keys.ToList())
                {
                    // 保存先パスの生成
                    string path = Path.Combine(TimeSeriesDataRootDir, ImportConstant.ChannelDataRootFolderName, channels[channel]._Id);
                    Directory.CreateDirectory(path);

                    // FileMode.Append creates the data file or continues an existing one, so
                    // writing the same channel again adds to its file. With isSameFileImport
                    // nothing is opened, and the filter receives an empty writer dictionary.
                    if (!isSameFileImport)
                    {
                        // ストリームの生成
                        streamDict[channel] = new FileStream(Path.Combine(path, ImportConstant.ChannelDataFileName), FileMode.Append, FileAccess.Write);
                        // 書き込みクラスの生成
                        writerDict[channel] = new BinaryWriter(streamDict[channel]);
                    }
                }

                // 集計データの生成
                Dictionary<string, double> max = new Dictionary<string, double>();
                Dictionary<string, long> maxIndex = new Dictionary<string, long>();
                Dictionary<string, double> min = new Dictionary<string, double>();
                Dictionary<string, long> minIndex = new Dictionary<string, long>();
                Dictionary<string, double> avg = new Dictionary<string, double>();
                Dictionary<string, long> dataCount = new Dictionary<string, long>();
                // ← message ただのインデックスではない
                Dictionary<string, long> accumulateIndex = new Dictionary<string, long>();
                // accumulateIndex counts the data points of earlier successful files and shifts
                // each file's indices to group positions; accumulateCount is the running number of
                // valid values behind the running average.
                Dictionary<string, long> accumulateCount = new Dictionary<string, long>();
                Dictionary<string, long> validCount = new Dictionary<string, long>();
                Dictionary<string, int> loopCount = new Dictionary<string, int>();

                foreach (var channel in channels.Keys.ToList())
                {
                    // Max starts at the most negative double and min at the largest double, so the
                    // first file's values replace them.
                    max[channel] = Double.MinValue;
                    maxIndex[channel] = 0;
                    min[channel] = Double.MaxValue;
                    minIndex[channel] = 0;
                    avg[channel] = 0;
                    dataCount[channel] = 0;
                    accumulateIndex[channel] = 0;
                    accumulateCount[channel] = 0;
                    validCount[channel] = 0;
                    loopCount[channel] = 0;
                }

                foreach (var f in fg.FileDataList)
                {
                    this.RaiseMessageChangedEvent(new MessageEventArgs(String.Format("[Filter]: {0}, [File]: {1}, {2}", filter.GetType().ToString(), Path.GetFileName(f.FilePath), "Creating a measurement data file..")));
                    FileImportCommon headerData = null;
                    // The header and error flag default to null and false for a file that
                    // StartInit did not record.
                    if (CommHeaderDict.ContainsKey(f.FilePath))
                    {
                        headerData = CommHeaderDict[f.FilePath];
                    }

                    bool error = false;
                    if (CommErrorDict.ContainsKey(f.FilePath))
                    {
                        error = CommErrorDict[f.FilePath];
                    }

                    // Only files the filter reports as written feed the statistics; a file that
                    // returns false neither shifts later indices nor counts toward the average.
                    if (filter.CreateChannelMeasurementData(f, channels, writerDict, headerData, error, isDirectImport, isSameFileImport))
                    {
                        foreach (var channel in channels.Keys.ToList())
                        {
                            // The channel's statistic is read after each file's call and folded
                            // into the running group values.
                            double maxValue = channels[channel]._Value._Statistic._Max;
                            long maxValueIndex = channels[channel]._Value._Statistic._MaxIndex;
                            double minValue = channels[channel]._Value._Statistic._Min;
                            long minValueIndex = channels[channel]._Value._Statistic._MinIndex;
                            double avgValue = channels[channel]._Value._Statistic._Avg;
                            dataCount[channel] = f.DataCount;
                            // AverageValidCount needs an entry for every channel id, otherwise its
                            // indexer throws KeyNotFoundException.
                            validCount[channel] = f.AverageValidCount[channel];

                            if (max[channel] < maxValue)
                            {
                                max[channel] = maxValue;
                                // Example: file 1 has 1,000 points and a max of 5.0 at index 10,
                                // and file 2 has a max of 7.0 at index 20, so the group max
                                // becomes 7.0 at 1,000 + 20 = 1,020; the strict comparisons keep
                                // the earlier index on a tie.
                                maxIndex[channel] = accumulateIndex[channel] + maxValueIndex;
                            }

                            if (min[channel] > minValue)
                            {
                                min[channel] = minValue;
                                minIndex[channel] = accumulateIndex[channel] + minValueIndex;
                            }

                            double series = 0; // 0割で例外が発生するために、GenData_Csvの挙動に合わせて0を指定
                            if (accumulateCount[channel] + validCount[channel] != 0)
                            {
                                // The average is weighted by valid counts. Example: a running 2.0
                                // over 100 valid values and a file average of 4.0 over 300 give
                                // (200 + 1,200) / 400 = 3.5.
                                series = ((avg[channel] * accumulateCount[channel]) + (avgValue * validCount[channel])) / (accumulateCount[channel] + validCount[channel]);
                            }

                            avg[channel] = series;
                            accumulateIndex[channel] += f.DataCount;
                            accumulateCount[channel] += f.AverageValidCount[channel];
                            loopCount[channel] += 1;
                        }
                    }
                }

                /*
                 * 0除算の例外を検出したため作り直し
                 */
                foreach (var channel in channels.Keys.ToList())
                {
                    // With one successful file, the filter's own statistics already equal the
                    // merged values, so only two or more files overwrite them; with none, they
                    // stay as the filter left them.
                    if (loopCount[channel] >= 2)
                    {
                        channels[channel]._Value._Statistic._Max = max[channel];
                        channels[channel]._Value._Statistic._MaxIndex = maxIndex[channel];
                        channels[channel]._Value._Statistic._Min = min[channel];
                        channels[channel]._Value._Statistic._MinIndex = minIndex[channel];
                        channels[channel]._Value._Statistic._Avg = avg[channel];
                    }
                }
            }
            finally
            {
                // Writers are closed before their streams, also when an exception occurs earlier in
                // this method.
                foreach (var writer in writerDict)
                {
                    // BinaryWriter.Close also closes its FileStream; the stream loop then also
                    // closes any stream whose writer was never created, and closing an already
                    // closed stream has no effect.
                    writer.Value.Close();
                }

                foreach (var stream in streamDict)
                {
                    stream.Value.Close();
                }
            }
        }

        /// <summary>
        /// チャンネルのメタファイルのデフォルトカラーを生成する
        /// 黒「0x000000」の場合、デフォルトカラーを算出する
        /// </summary>
        /// <param name="channelMetas">チャンネルのリスト</param>
        private void UpdateChannelMetaColor(List<ChannelMeta> channelMetas)
        {
            ImportConstant.DefaultColorManager colorManager = new ImportConstant.DefaultColorManager();
            foreach (var meta in channelMetas)
            {
                // Only an exact "00", "00", "00" black is replaced; each replaced channel takes
                // what GetDefaultColor returns from the one DefaultColorManager created for this
                // call.
                if (meta._Color._R == "00" && meta._Color._G == "00" && meta._Color._B == "00")
                {
                    colorManager.GetDefaultColor(out string r, out string g, out string b);
                    meta._Color._R = r;
                    meta._Color._G = g;
                    meta._Color._B = b;
                }
            }
        }

        /// <summary>
        /// チャンネルのメタファイルのデフォルトカラーを生成する
        /// 黒「0x000000」の場合、デフォルトカラーを算出する
        /// </summary>
        /// <param name="channelMetas">チャンネルのリスト</param>
        private void UpdateChannelMetaColorDirectAllCh(List<ChannelMeta> channelMetas)
        {
            ImportConstant.DefaultColorManager colorManager = new ImportConstant.DefaultColorManager();
            foreach (var meta in channelMetas)
            {
                // The direct-all list gets the same replacement, from its own manager.
                if (meta._Color._R == "00" && meta._Color._G == "00" && meta._Color._B == "00")
                {
                    colorManager.GetDefaultColor(out string r, out string g, out string b);
                    meta._Color._R = r;
                    meta._Color._G = g;
                    meta._Color._B = b;
                }
            }
        }

        /// <summary>
        /// チャンネルのメタファイルを生成する
        /// </summary>
        /// <param name="channelMetas">チャンネルのリスト</param>
        private void CreateChannelMetaDataFile(List<ChannelMeta> channelMetas)
        {
            // Writes the whole list as JSON to the metadata file under TimeSeriesDataRootDir, the
            // same path StartAggregate then passes to the Aggregator.
            JsonSerializer.SerializeToFile<List<ChannelMeta>>(Path.Combine(TimeSeriesDataRootDir, ImportConstant.ChannelMetaFileName), channelMetas);
        }

        /// <summary>
        /// チャンネルのメタファイルを生成する DirectAllマスタ
        /// </summary>
        /// <param name="channelMetasDirectAllCh">チャンネルのリスト</param>
        private void CreateChannelMetaDataFileDirectAllCh(List<ChannelMeta> channelMetasDirectAllCh)
        {
            // Written under the direct-all file-name constant in the same root folder.
            JsonSerializer.SerializeToFile<List<ChannelMeta>>(Path.Combine(TimeSeriesDataRootDir, ImportConstant.ChannelMetaFileNameDirectAllCh), channelMetasDirectAllCh);
        }

        /// <summary>
        /// ディレクトリの削除
        /// </summary>
        /// <param name="dirs">一覧</param>
        private void DeleteDirs(List<string> dirs)
        {
            // Folders that do not exist are skipped, and any failure to delete is swallowed, so a
            // folder that cannot be removed stays without notice.
            foreach (var dir in dirs)
            {
                if (Directory.Exists(dir))
                {
                    try
                    {
                        Directory.Delete(dir, true);
                    }
                    catch (Exception)
                    {
                    }
                }
            }
        }
    }
}
