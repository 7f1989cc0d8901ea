/*
 * Holds a channel's IO manager and a per-day map of DaySummaryFile objects, and stores them as two
 * separate JSON files. SetChannelMetaData spreads one block of channel samples over every calendar
 * day from its start to its stop. It creates each day's summary on first use and passes the whole
 * block on with that day's date. Save and Load write and read the two parts independently through
 * CommonUtility.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using BRILAVEL.GENNECT.Communication.XLogging;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
	/// <summary>
	/// 時系列ファイルの集計データファイル
	/// </summary>
	[DataContract]
	[KnownType(typeof(ChannelAggregationFile))]
	public class ChannelAggregationFile
	{
		/// <summary>
		/// ファイルのIO管理
		/// </summary>
		[DataMember(Order = 0)]
		public ProductIoManager ChannelProductIoManager { get; set; }

		/// <summary>
		/// ファイルのATP情報
		/// </summary>
		[DataMember(Order = 1)]
		public Dictionary<DateTime, DaySummaryFile> SummaryData { get; set; }

        /// <summary>
        /// デフォルトコンストラクタ
        /// </summary>
        public ChannelAggregationFile()
		{
            // Both members start null; SummaryData is created only by SetChannelMetaData or by
            // loading.
            Init();
        }

        /// <summary>
        /// ファイル保存
        /// </summary>
        /// <param name="file_product"></param>
        /// <param name="file_summary"></param>
        /// <param name="fileSaveStruct"></param>
        /// <returns></returns>
        public static bool Save(string file_product, string file_summary, ChannelAggregationFile fileSaveStruct)
        {
            // The IO manager is written first, so a failure while writing the summary can leave
            // the first file updated and the second not. Any exception becomes false.
            try
            {
                CommonUtility.SaveJsonToFile(fileSaveStruct.ChannelProductIoManager, file_product);
                CommonUtility.SaveJsonToFile(fileSaveStruct.SummaryData, file_summary);
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// ファイルロード
        /// </summary>
        /// <param name="file_product"></param>
        /// <param name="file_summary"></param>
        /// <returns></returns>
        public static ChannelAggregationFile Load(string file_product, string file_summary)
        {
            // A missing file of either name returns null. A read or parse failure is swallowed,
            // and the returned object keeps the failed member, and any loaded after it, null. A
            // summary failure therefore still leaves the IO manager loaded.
            ChannelAggregationFile fileLoadStruct = new ChannelAggregationFile();

            // ファイルが存在しているか確認
            if (File.Exists(file_product) == false)
            {
                return null;
            }
            if (File.Exists(file_summary) == false)
            {
                return null;
            }

            try
            {
                fileLoadStruct.ChannelProductIoManager = CommonUtility.LoadJsonFromFile<ProductIoManager>(file_product);

                fileLoadStruct.SummaryData = CommonUtility.LoadJsonFromFile<Dictionary<DateTime, DaySummaryFile>>(file_summary);
            }
            catch
            {
            }

            return fileLoadStruct;
        }

        /// <summary>
        /// デシリアライズ中に実行
        /// </summary>
        /// <param name="sc"></param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            // Constructors do not run during DataContract deserialization; this sets both members
            // to null before the serializer fills them.
            Init();
        }

        /// <summary>
        /// 初期化
        /// </summary>
        void Init()
        {
            this.ChannelProductIoManager = null;
            this.SummaryData = null;
        }

        /// <summary>
        /// コピーコンストラクタ
        /// </summary>
        /// <param name="data"></param>
        public ChannelAggregationFile(ChannelAggregationFile data)
		{
			this.SummaryData = new Dictionary<DateTime, DaySummaryFile>();
			this.ChannelProductIoManager = data.ChannelProductIoManager;
			// The copy shares the source's summary dictionary.
			this.SummaryData = data.SummaryData;
		}

		/// <summary>
		/// SummaryDataに指定日分の集計データを設定する
		/// </summary>
		/// <param name="meta_data"></param>
		/// <param name="aggr_kind"></param>
		public void SetChannelMetaData(ChannelMetaData meta_data, string summary_meta_id, GennectOneCommonAppDatakindSetting.MeasAggrKind aggr_kind, GennectOneCommonAppDatakindSetting.MeasItemIdx data_kind, Dictionary<string, string> special_value, string none_def_string)
		{
			// 集計データの開始日終了日毎にインスタンスを作成する
			if (this.SummaryData == null)
			{
				// Created on first use, so an instance from the default constructor, or one loaded
				// without a summary, can still take data.
				SummaryData = new Dictionary<DateTime, DaySummaryFile>();
			}

			// Ticks are cut to midnight so the loop walks whole calendar days. Example: a block
			// from 23:50 on one day to 00:10 on the next creates or reuses two day entries, and
			// both receive the entire block.
			DateTime start_dt = new DateTime(meta_data._Time._Start);
			DateTime start_date = new DateTime(start_dt.Year, start_dt.Month, start_dt.Day);

			DateTime stop_dt = new DateTime(meta_data._Time._Stop);
			DateTime stop_date = new DateTime(stop_dt.Year, stop_dt.Month, stop_dt.Day);

			while (start_date.Date <= stop_date.Date)
			{
				DaySummaryFile day_summary = null;
				// An existing day entry is reused, so repeated blocks for the same day all go to
				// the same DaySummaryFile.
				if (SummaryData.ContainsKey(start_date) == false)
				{
					day_summary = new DaySummaryFile();
					SummaryData[start_date] = day_summary;
				}
				else
				{
					day_summary = (DaySummaryFile)SummaryData[start_date];
				}

				day_summary.SetChannelData(start_date, meta_data, summary_meta_id, aggr_kind, data_kind, special_value, none_def_string);
				
				// Stepping from midnight with AddDays keeps every key at midnight; a stop earlier
				// than the start runs no iteration.
				start_date = start_date.Date.AddDays(1);
			}
		}
    }
}
