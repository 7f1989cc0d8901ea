/*
 * Manages a battery settings form's two kinds of stored records, threshold tables and profile
 * tables, each kept in its own store on BatteryModel: DbCore for thresholds and DB_Profile for
 * profiles. Initiate must run first; it binds the FrmBatteryDeviceSetting view and the model, adds
 * each store's type filter and loads all tables. Each create path writes the table as JSON into a
 * new GUID-named folder, builds database rows from a CommonHeader, inserts the SIGNAL row and then
 * the SIGNAL_CH row through InsertDb, and refreshes the matching grid on the form. Delete paths
 * remove SIGNAL_CH rows, then SIGNAL rows, and then the data folders. Update paths hand a
 * table-to-values map straight to the store, and failures come back as a false return, sometimes
 * after a message box.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;
using System.Windows.Forms;

using GENNECTXHelper;

using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;

using PBattery.Properties;
using PBattery.XLib;
using PluginContract.Helper;

namespace PBattery
{
    /// <summary>
    /// Implements IController. The view and model fields stay null until Initiate succeeds, and
    /// UpdateDgv and UpdateProfileDgv check for that before doing anything.
    /// </summary>
    public class BatteryViewController : IController
    {
      #region クラス定義
      /// <summary>
      /// Chooses which store on the model the private database helpers use: Threshold routes to
      /// mModel.DbCore and Profile routes to mModel.DB_Profile.
      /// </summary>
      public enum BatteryDataKind
        {
          /// <summary>
          /// The explicit 0 makes Profile equal 1 under the usual enum numbering. Any other value
          /// cast to this type falls into the default branches below and touches neither store.
          /// </summary>
          Threshold = 0,
          Profile,
        }

      #endregion

      #region メンバ変数

	    /// <summary>
	    /// Set only through Initiate, and only when the supplied view is a FrmBatteryDeviceSetting,
	    /// so once it is non-null the casts in the grid refresh methods hold.
	    /// </summary>
	    private GENNECTXHelper.IView mView;
      /// <summary>
      /// Holds both record stores; every insert, delete, update and select in this class goes
      /// through one of them.
      /// </summary>
      private BatteryModel mModel;

	    #endregion

	    #region プロパティ

      public IView View
      {
        get { return mView; }
      }

	    public IModel Model
	    {
		    get { return mModel; }
	    }

      #endregion

      //----------------------------

	    public void Initiate(IView view, IModel model)
	    {
        // The view is checked before the model, so a wrong view throws before mModel is set and
        // before any filter is added.
        if (view is FrmBatteryDeviceSetting)
		    {
			    mView = (FrmBatteryDeviceSetting)view;
		    }
		    else
		    {
			    throw new InvalidCastException("FrmBatterySetting or FrmBatteryDevSetting is required as IView initiation.");
		    }

        // A null model also fails the is test and throws, so the cast below cannot fail.
        if (!(model is BatteryModel))
		    {
			    throw new InvalidCastException("Only BatteryModel is required as IModel initiation.");
		    }
		    mModel = (BatteryModel)model;

		    // Adds to the threshold store's filter an ID value of battery_thresh, which is the
		    // same string used as the Type of every new threshold header below, together with a
		    // group id of -1.
		    mModel.DbCore.Filter.FieldValuesGrid.Add(DBFieldGrid.ID, "battery_thresh");
		    mModel.DbCore.Filter.GroupId.Add(-1);

        // Adds the profile store's filter the same way, using battery_profile, the Type given to
        // new profile headers.
        mModel.DB_Profile.Filter.FieldValuesGrid.Add(DBFieldGrid.ID, "battery_profile");
        mModel.DB_Profile.Filter.GroupId.Add(-1);

        // Loading comes last, after both filters have been added.
        InitializeDb();          
      }

	    /// <summary>
	    /// Public so callers can reload both stores. It reads the connection string once and passes
	    /// it to SetAllDt on each store, threshold store first.
	    /// </summary>
	    public void InitializeDb()
	    {
        string sConStr = DbUtility.GetConnectionString();
        mModel.DbCore.SetAllDt(sConStr);
        mModel.DB_Profile.SetAllDt(sConStr);
      }

      /// <summary>
      /// Refreshes the threshold grid from the SIGNAL table of DbCore. It does nothing before
      /// Initiate has run or while DbCore has no DtGrid.
      /// </summary>
      public void UpdateDgv()
      {
        if (mModel == null || mView == null)
        {
          return;
        }

        if (mModel.DbCore.DtGrid == null)
        {
          return;
        }
        string sConStr = DbUtility.GetConnectionString();
        DataTable dt = mModel.DbCore.SelectDb(DBTable.SIGNAL, sConStr, false, false);

        // After Initiate, mView can only hold a FrmBatteryDeviceSetting, so this test passes
        // whenever the null checks above passed.
        if (View is FrmBatteryDeviceSetting)
        {
          ((FrmBatteryDeviceSetting)mView).UpdateDgv(dt);
        }
        return;
      }

      /// <summary>
      /// Same shape as UpdateDgv, but it reads SIGNAL from DB_Profile and hands the resulting
      /// DataTable to UpdateDgvProfile.
      /// </summary>
      public void UpdateProfileDgv()
      {
        if (mModel == null || mView == null)
        {
          return;
        }

        if (mModel.DbCore.DtGrid == null)
        {
          return;
        }
        string sConStr = DbUtility.GetConnectionString();
        DataTable dt = mModel.DB_Profile.SelectDb(DBTable.SIGNAL, sConStr, false, false);

        if (View is FrmBatteryDeviceSetting)
        {
          ((FrmBatteryDeviceSetting)mView).UpdateDgvProfile(dt);
        }
        return;
      }
   
      /// <summary>
      /// Returns false and shows a message when the folder is missing or any step throws, and returns
      /// false when a record is not stored; the uuid out value is set only on success.
      /// </summary>
      public bool InsertNewThreshTable (string strTitle, out string uuid) 
      { 
	      // retVal stays false on every early return; only the success path near the end sets it
	      // to true.
	      bool retVal = false;
	      uuid = "";
	      try
	      {
		      // Builds a fresh header with empty lists. Type battery_thresh matches the filter
		      // added in Initiate. Uuid starts empty and is later filled from the generated
		      // record. Folder is a new GUID string that names this record's own data folder.
		      CommonHeader header = new CommonHeader()
		      {
			      Additional = new List<string>(),
			      Check = false,
			      CoFolders = new List<string>(),
			      Comment = "",
			      Datetime = DateTime.Now.ToString(),
			      Title = strTitle,
			      Type = "battery_thresh",
			      Uuid = "",
			      Folder = System.Guid.NewGuid().ToString(),
			      Gps = new List<string>(),
			      GroupPath = "",
			      Instrument = new List<string>(),
			      Model = new List<string>(),
			      Serial = new List<string>(),
			      Tag = new List<string>()
		      };

		      Dictionary<string, object> signalData = new Dictionary<string, object>();
		      Dictionary<string, object> signalChData = new Dictionary<string, object>();
		      List<Dictionary<string, object>> channelDataList = new List<Dictionary<string, object>>();
		      List<Dictionary<string, object>> channelSettingList = new List<Dictionary<string, object>>();
		      List<Dictionary<string, object>> recordDataList = new List<Dictionary<string, object>>();
		      List<Dictionary<string, object>> ledSettingList = new List<Dictionary<string, object>>();
		      List<int> recChList = new List<int>();

          // ファイル作成とレコードの作成
          string sFileName = "threshold_" + CommonUtility.GetSimpleDateTimeString(DateTime.Now) + ".json";
		      // The data folder is the common program-files directory plus the GUID, so every new
		      // table gets its own folder and the timestamped file name only has to be unique
		      // inside it.
		      string dataPath = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(), header.Folder);
		      string filePath = Path.Combine(dataPath, sFileName);

		      // CreateDirectory does nothing if the folder already exists, and an exception it
		      // throws goes to the catch below. The Exists check after SetFullControl2Directory
		      // decides whether to continue; if the folder is missing, the data-file error message
		      // is shown and false is returned.
		      Directory.CreateDirectory(dataPath);
		      GennectOneUtility.SetFullControl2Directory(dataPath);
		      if (!Directory.Exists(dataPath))
		      {
			      MessageHelper.ShowMsgError(Resources.Msg_Error_DataFileNotCreated);
			      return retVal;
		      }

		      // Passing append as false makes the writer create or overwrite the file, and the
		      // using block closes the file before the records are built.
		      using (var sw = new StreamWriter(filePath, false, Encoding.UTF8))
		      {
			      // Serializes a newly constructed BatteryThreshTable(true) rather than any caller
			      // data, so a new threshold file holds whatever that constructor sets up.
			      string json = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.Serialize(new BatteryThreshTable(true));
			      sw.Write(json);
		      }


		      // レコード作成
		      header.CreateDbInsertRecord(ref signalData, ref signalChData, ref channelDataList, ref channelSettingList, ref recordDataList, ref ledSettingList, recChList);
		      // CreateDbInsertRecord fills the dictionaries passed by ref. The UUID it produced is
		      // copied back to the header by looking up the UUID field name; a missing key makes
		      // the indexer throw KeyNotFoundException, which the catch turns into a message and
		      // false.
		      header.Uuid = signalData[BRILAVEL.GENNECT.One.Common.Utilities.DBFieldManager.GetFieldName(DBFieldGrid.UUID)].ToString();
		      // レコードをシステムへ登録
		      if (!InsertDb(DBTable.SIGNAL, signalData, BatteryDataKind.Threshold) ||
		          !InsertDb(DBTable.SIGNAL_CH, signalChData, BatteryDataKind.Threshold))
		      {
			      // The || stops at the first failed insert, so SIGNAL_CH is only tried after the
			      // SIGNAL row was stored. On either failure, false comes back with uuid still
			      // empty.
			      return retVal;
		      }

          // Runs only after both rows are in, so the reloaded threshold grid includes the new
          // record.
          UpdateDgv();

		      // 作成したuuidを取り出す
		      uuid = (signalData["uuid"] == null) ? "" : signalData["uuid"].ToString();
		      // Reached only when both inserts succeeded. The uuid set just above came from the
		      // literal "uuid" entry of signalData and is an empty string if that entry is null.
		      retVal = true;
	      }
	      catch (Exception ex)
	      {
		      // Any exception from the file, serializer, key lookup or database steps ends here:
		      // its text is shown, false is returned and uuid stays empty.
		      MessageHelper.ShowMsgError(ex.Message);
		      return retVal;
	      }
	      return retVal;
      }

      /// <summary>
      /// Profile twin of InsertNewThreshTable that returns literal true and false instead of a
      /// retVal variable. It writes a BatteryProfileTable(true) to a profile_ file and inserts the
      /// rows through the Profile store.
      /// </summary>
      public bool InsertNewProfileTable(string strTitle, out string uuid)
      {
        uuid = "";
        try
        {
          // One captured time serves both the header's Datetime and the file name, so the two
          // always agree; the threshold version reads DateTime.Now separately for each.
          var now = DateTime.Now;
          CommonHeader header = new CommonHeader()
          {
            Additional = new List<string>(),
            Check = false,
            CoFolders = new List<string>(),
            Comment = "",
            Datetime = now.ToString(),
            Title = strTitle,
            Type = "battery_profile",
            Uuid = "",
            Folder = System.Guid.NewGuid().ToString(),
            Gps = new List<string>(),
            GroupPath = "",
            Instrument = new List<string>(),
            Model = new List<string>(),
            Serial = new List<string>(),
            Tag = new List<string>()
          };

          Dictionary<string, object> signalData = new Dictionary<string, object>();
          Dictionary<string, object> signalChData = new Dictionary<string, object>();
          List<Dictionary<string, object>> channelDataList = new List<Dictionary<string, object>>();
          List<Dictionary<string, object>> channelSettingList = new List<Dictionary<string, object>>();
          List<Dictionary<string, object>> recordDataList = new List<Dictionary<string, object>>();
          List<Dictionary<string, object>> ledSettingList = new List<Dictionary<string, object>>();
          List<int> recChList = new List<int>();

          // ファイル作成とレコードの作成
          string sFileName = "profile_" + CommonUtility.GetSimpleDateTimeString(now) + ".json";
          string dataPath = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(), header.Folder);
          string filePath = Path.Combine(dataPath, sFileName);

          Directory.CreateDirectory(dataPath);
          GennectOneUtility.SetFullControl2Directory(dataPath);
          if (!Directory.Exists(dataPath))
          {
            MessageHelper.ShowMsgError(Resources.Msg_Error_DataFileNotCreated);
            return false;
          }

          using (var sw = new StreamWriter(filePath, false, Encoding.UTF8))
          {
            string json = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.Serialize(new BatteryProfileTable(true));
            sw.Write(json);
          }

          // レコード作成
          header.CreateDbInsertRecord(ref signalData, ref signalChData, ref channelDataList, ref channelSettingList, ref recordDataList, ref ledSettingList, recChList);
          // Same UUID copy-back as the threshold path; a missing key throws into the catch below.
          header.Uuid = signalData[BRILAVEL.GENNECT.One.Common.Utilities.DBFieldManager.GetFieldName(DBFieldGrid.UUID)].ToString();
          // レコードをシステムへ登録
          if (!InsertDb(DBTable.SIGNAL, signalData, BatteryDataKind.Profile) ||
              !InsertDb(DBTable.SIGNAL_CH, signalChData, BatteryDataKind.Profile))
          {
            // SIGNAL_CH is tried only when SIGNAL succeeded; either failure returns false with
            // uuid still empty.
            return false;
          }

          // Refreshes the profile grid, which reads SIGNAL from DB_Profile.
          UpdateProfileDgv();

          // 作成したuuidを取り出す
          uuid = (signalData["uuid"] == null) ? "" : signalData["uuid"].ToString();
        }
        catch (Exception ex)
        {
          MessageHelper.ShowMsgError(ex.Message);
          return false;
        }
        // True is returned only when no exception was thrown, the folder existed and both records
        // were stored.
        return true;
      }

      /// <summary>
      /// しきい値テーブルの作成
      /// </summary>
      /// <param name="strTitle"></param>
      /// <param name="header"></param>
      /// <param name="table"></param>
      /// <param name="uuid"></param>
      /// <returns></returns>
      public bool InsertThreshTable(string strTitle, CommonHeader header, BatteryThreshTable table, out string uuid)
      {
        // Stores a caller-built threshold table under a caller-supplied header. Unlike
        // InsertNewThreshTable, it serializes the given table and writes into the header object
        // the caller passed.
        bool retVal = false;
        uuid = "";
        try
        {
          // These assignments change the caller's header object. Title is overwritten, and any
          // Uuid or Folder it carried is replaced, so the stored record gets a new identity and
          // its own new folder; on success the generated Uuid is also left in the header.
          header.Title = strTitle;
          header.Uuid = "";
          header.Folder = System.Guid.NewGuid().ToString();

          Dictionary<string, object> signalData = new Dictionary<string, object>();
          Dictionary<string, object> signalChData = new Dictionary<string, object>();
          List<Dictionary<string, object>> channelDataList = new List<Dictionary<string, object>>();
          List<Dictionary<string, object>> channelSettingList = new List<Dictionary<string, object>>();
          List<Dictionary<string, object>> recordDataList = new List<Dictionary<string, object>>();
          List<Dictionary<string, object>> ledSettingList = new List<Dictionary<string, object>>();
          List<int> recChList = new List<int>();

          // ファイル作成とレコードの作成
          string sFileName = "threshold_" + CommonUtility.GetSimpleDateTimeString(DateTime.Now) + ".json";
          string dataPath = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(), header.Folder);
          string filePath = Path.Combine(dataPath, sFileName);

          Directory.CreateDirectory(dataPath);
          GennectOneUtility.SetFullControl2Directory(dataPath);
          if (!Directory.Exists(dataPath))
          {
            MessageHelper.ShowMsgError(Resources.Msg_Error_DataFileNotCreated);
            return retVal;
          }

          using (var sw = new StreamWriter(filePath, false, Encoding.UTF8))
          {
            // Serializes the caller's table as it is.
            string json = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.Serialize(table);
            sw.Write(json);
          }


          // レコード作成
          header.CreateDbInsertRecord(ref signalData, ref signalChData, ref channelDataList, ref channelSettingList, ref recordDataList, ref ledSettingList, recChList);
          header.Uuid = signalData[BRILAVEL.GENNECT.One.Common.Utilities.DBFieldManager.GetFieldName(DBFieldGrid.UUID)].ToString();
          // レコードをシステムへ登録
          if (!InsertDb(DBTable.SIGNAL, signalData, BatteryDataKind.Threshold) ||
              !InsertDb(DBTable.SIGNAL_CH, signalChData, BatteryDataKind.Threshold))
          {
            return retVal;
          }

          // The grid is refreshed before uuid is filled, so the form already shows the row by the
          // time the caller gets its id.
          UpdateDgv();

          // 作成したuuidを取り出す
          uuid = (signalData["uuid"] == null) ? "" : signalData["uuid"].ToString();
          retVal = true;
        }
        catch (Exception ex)
        {
          MessageHelper.ShowMsgError(ex.Message);
          return retVal;
        }
        return retVal;
      }
      
      /// <summary>
      /// プロファイルテーブルの作成
      /// </summary>
      /// <param name="strTitle"></param>
      /// <param name="header"></param>
      /// <param name="table"></param>
      /// <param name="uuid"></param>
      /// <returns></returns>
      public bool InsertProfileTable(string strTitle, CommonHeader header, BatteryProfileTable table, out string uuid)
      {
        // Profile counterpart of the single-table InsertThreshTable. The header changes are the
        // same, but the table goes to a profile_ file and the rows go through DB_Profile.
        bool retVal = false;
        uuid = "";
        try
        {
          header.Title = strTitle;
          header.Uuid = "";
          header.Folder = System.Guid.NewGuid().ToString();

          Dictionary<string, object> signalData = new Dictionary<string, object>();
          Dictionary<string, object> signalChData = new Dictionary<string, object>();
          List<Dictionary<string, object>> channelDataList = new List<Dictionary<string, object>>();
          List<Dictionary<string, object>> channelSettingList = new List<Dictionary<string, object>>();
          List<Dictionary<string, object>> recordDataList = new List<Dictionary<string, object>>();
          List<Dictionary<string, object>> ledSettingList = new List<Dictionary<string, object>>();
          List<int> recChList = new List<int>();

          // ファイル作成とレコードの作成
          string sFileName = "profile_" + CommonUtility.GetSimpleDateTimeString(DateTime.Now) + ".json";
          string dataPath = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(), header.Folder);
          string filePath = Path.Combine(dataPath, sFileName);

          Directory.CreateDirectory(dataPath);
          GennectOneUtility.SetFullControl2Directory(dataPath);
          if (!Directory.Exists(dataPath))
          {
            MessageHelper.ShowMsgError(Resources.Msg_Error_DataFileNotCreated);
            return retVal;
          }

          using (var sw = new StreamWriter(filePath, false, Encoding.UTF8))
          {
            string json = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.Serialize(table);
            sw.Write(json);
          }


          // レコード作成
          header.CreateDbInsertRecord(ref signalData, ref signalChData, ref channelDataList, ref channelSettingList, ref recordDataList, ref ledSettingList, recChList);
          header.Uuid = signalData[BRILAVEL.GENNECT.One.Common.Utilities.DBFieldManager.GetFieldName(DBFieldGrid.UUID)].ToString();
          // レコードをシステムへ登録
          if (!InsertDb(DBTable.SIGNAL, signalData, BatteryDataKind.Profile) ||
              !InsertDb(DBTable.SIGNAL_CH, signalChData, BatteryDataKind.Profile))
          {
            return retVal;
          }

          // Only the profile grid is refreshed here.
          UpdateProfileDgv();

          // 作成したuuidを取り出す
          uuid = (signalData["uuid"] == null) ? "" : signalData["uuid"].ToString();
          retVal = true;
        }
        catch (Exception ex)
        {
          MessageHelper.ShowMsgError(ex.Message);
          return retVal;
        }
        return retVal;
      }

      /// <summary>
      /// しきい値テーブルの作成
      /// </summary>
      /// <param name="headers"></param>
      /// <param name="tables"></param>
      /// <param name="uuids"></param>
      /// <returns></returns>
      public bool InsertThreshTable(List<CommonHeader> headers, List<BatteryThreshTable> tables, out List<string> uuids) 
      {
        // Pairs headers with tables by index, storing header n with tables[n]. tables needs at
        // least as many entries as headers; otherwise tables[ii] throws and the catch returns
        // false.
        bool retVal = false;
        // uuids is created before anything can fail. After a failure, it still lists the uuids of
        // the headers stored before the failing one.
        uuids = new List<string>();

        try
        {
          int ii = 0;
          // An empty headers list skips the loop and returns true with an empty uuids list.
          // Processing stops at the first failure, and records already inserted for earlier
          // headers stay in the store.
          foreach (CommonHeader header in headers)
          {
            string record_uuid = "";
            header.Uuid = "";
            // Unlike the single-table overload, this one leaves Title as the header has it and
            // resets only Uuid and Folder. Each header gets its own GUID folder, so entries
            // stamped with the same timestamp still land in different folders.
            header.Folder = System.Guid.NewGuid().ToString();

            Dictionary<string, object> signalData = new Dictionary<string, object>();
            Dictionary<string, object> signalChData = new Dictionary<string, object>();
            List<Dictionary<string, object>> channelDataList = new List<Dictionary<string, object>>();
            List<Dictionary<string, object>> channelSettingList = new List<Dictionary<string, object>>();
            List<Dictionary<string, object>> recordDataList = new List<Dictionary<string, object>>();
            List<Dictionary<string, object>> ledSettingList = new List<Dictionary<string, object>>();
            List<int> recChList = new List<int>();

            // ファイル作成とレコードの作成
            string sFileName = "threshold_" + CommonUtility.GetSimpleDateTimeString(DateTime.Now) + ".json";
            string dataPath = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(), header.Folder);
            string filePath = Path.Combine(dataPath, sFileName);

            Directory.CreateDirectory(dataPath);
            GennectOneUtility.SetFullControl2Directory(dataPath);
            if (!Directory.Exists(dataPath))
            {
              MessageHelper.ShowMsgError(Resources.Msg_Error_DataFileNotCreated);
              return retVal;
            }

            using (var sw = new StreamWriter(filePath, false, Encoding.UTF8))
            {
              // ii counts loop passes and therefore tracks the current header's position in the
              // list.
              string json = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.Serialize(tables[ii]);
              sw.Write(json);
            }

            // レコード作成
            header.CreateDbInsertRecord(ref signalData, ref signalChData, ref channelDataList, ref channelSettingList, ref recordDataList, ref ledSettingList, recChList);
            header.Uuid = signalData[BRILAVEL.GENNECT.One.Common.Utilities.DBFieldManager.GetFieldName(DBFieldGrid.UUID)].ToString();
            // レコードをシステムへ登録
            if (!InsertDb(DBTable.SIGNAL, signalData, BatteryDataKind.Threshold) ||
                !InsertDb(DBTable.SIGNAL_CH, signalChData, BatteryDataKind.Threshold))
            {
              return retVal;
            }

            // The grid is reloaded once per header rather than once at the end, so after a failure
            // partway through, the form still shows the rows stored so far.
            UpdateDgv();

            // 作成したuuidを取り出す
            record_uuid = (signalData["uuid"] == null) ? "" : signalData["uuid"].ToString();
            // uuids grows in header order, so for every header that succeeded, uuids[n] belongs to
            // headers[n].
            uuids.Add(record_uuid);

            ++ii;
          }
          // Reached only when every header in the list was stored.
          retVal = true;
        }
        catch (Exception ex)
        {
          MessageHelper.ShowMsgError(ex.Message);
          return retVal;
        }
        return retVal;
      }

      /// <summary>
      /// プロファイルテーブルの作成
      /// </summary>
      /// <param name="headers"></param>
      /// <param name="tables"></param>
      /// <param name="uuids"></param>
      /// <returns></returns>
      public bool InsertProfileTable(List<CommonHeader> headers, List<BatteryProfileTable> tables, out List<string> uuids)
      {
        // Profile counterpart of the list overload of InsertThreshTable. It uses the same index
        // pairing of headers with tables and the same stop at the first failure, with profile_
        // files and DB_Profile rows.
        bool retVal = false;
        uuids = new List<string>();
        try
        {
          int ii = 0;
          foreach (CommonHeader header in headers)
          {
            string record_uuid = "";
            header.Uuid = "";
            header.Folder = System.Guid.NewGuid().ToString();

            Dictionary<string, object> signalData = new Dictionary<string, object>();
            Dictionary<string, object> signalChData = new Dictionary<string, object>();
            List<Dictionary<string, object>> channelDataList = new List<Dictionary<string, object>>();
            List<Dictionary<string, object>> channelSettingList = new List<Dictionary<string, object>>();
            List<Dictionary<string, object>> recordDataList = new List<Dictionary<string, object>>();
            List<Dictionary<string, object>> ledSettingList = new List<Dictionary<string, object>>();
            List<int> recChList = new List<int>();

            // ファイル作成とレコードの作成
            string sFileName = "profile_" + CommonUtility.GetSimpleDateTimeString(DateTime.Now) + ".json";
            string dataPath = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(), header.Folder);
            string filePath = Path.Combine(dataPath, sFileName);

            Directory.CreateDirectory(dataPath);
            GennectOneUtility.SetFullControl2Directory(dataPath);
            if (!Directory.Exists(dataPath))
            {
              MessageHelper.ShowMsgError(Resources.Msg_Error_DataFileNotCreated);
              return retVal;
            }

            using (var sw = new StreamWriter(filePath, false, Encoding.UTF8))
            {
              string json = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.Serialize(tables[ii]);
              sw.Write(json);
            }

            // レコード作成
            header.CreateDbInsertRecord(ref signalData, ref signalChData, ref channelDataList, ref channelSettingList, ref recordDataList, ref ledSettingList, recChList);
            header.Uuid = signalData[BRILAVEL.GENNECT.One.Common.Utilities.DBFieldManager.GetFieldName(DBFieldGrid.UUID)].ToString();
            // レコードをシステムへ登録
            if (!InsertDb(DBTable.SIGNAL, signalData, BatteryDataKind.Profile) ||
                !InsertDb(DBTable.SIGNAL_CH, signalChData, BatteryDataKind.Profile))
            {
              return retVal;
            }

            // The profile grid is refreshed after each stored header.
            UpdateProfileDgv();

            // 作成したuuidを取り出す
            record_uuid = (signalData["uuid"] == null) ? "" : signalData["uuid"].ToString();
            uuids.Add(record_uuid);

            ++ii;
          }
          retVal = true;
        }
        catch (Exception ex)
        {
          MessageHelper.ShowMsgError(ex.Message);
          return retVal;
        }
        return retVal;
      }

      /// <summary>
      /// しきい値テーブルの削除
      /// </summary>
      /// <param name="folders"></param>
      /// <returns></returns>
      public bool DeleteThreshTables(List<Dictionary<string, object>> uuidConds, List<string> folders)
      {
        // uuidConds goes unchanged to both DeleteDb calls. folders holds names relative to the
        // common program-files directory, the same base that the insert methods combine with a
        // header's GUID Folder.
        bool retVal = false;

        // データベーステーブルを削除
        if (!DeleteDb(DBTable.SIGNAL_CH, uuidConds, BatteryDataKind.Threshold))
        {
          // SIGNAL_CH rows are removed before SIGNAL rows, the reverse of the insert order. If
          // this first delete fails, nothing else is touched.
          return retVal;
        }
        if (!DeleteDb(DBTable.SIGNAL, uuidConds, BatteryDataKind.Threshold))
        {
          return retVal;
        }
        // The grid is refreshed as soon as both deletes succeed and before any folder work, so a
        // later folder failure still leaves the form current.
        UpdateDgv();

        try
        {
          // ファイルを削除
          List<string> dirlist = new List<string>();
          string dirbase = CommonHeaderUtility.GetProgramFilesCommonDir();
          foreach (string folder in folders)
          {
            // Each folder is checked in its own try, so a name that makes Path.Combine or
            // Directory.Exists throw is skipped like a missing folder instead of ending the loop.
            try
            {
              string dir = Path.Combine(dirbase, folder);
              if (!Directory.Exists(dir))
              {
                continue;
              }

              dirlist.Add(dir);
            }
            catch
            {
            }
          }

          // When none of the named folders exists, including when folders is empty, the method
          // returns false even though both database deletes have already succeeded.
          if (dirlist.Count <= 0)
          {
            return retVal;
          }
          // DeleteDirs receives only folders that existed at the check above. If it throws, the
          // catch returns false after the rows are already gone.
          CommonUtility.DeleteDirs(dirlist);
        }
        catch
        {
          return retVal;
        }

        // Assigns true and returns it in one step.
        return retVal = true;
      }

      /// <summary>
      /// プロファイルテーブルの削除
      /// </summary>
      /// <param name="uuidConds"></param>
      /// <param name="folders"></param>
      /// <returns></returns>
      public bool DeleteProfileTables(List<Dictionary<string, object>> uuidConds, List<string> folders)
      {
        // Follows the same steps as DeleteThreshTables, using the Profile store and the profile
        // grid.
        bool retVal = false;

        // データベーステーブルを削除
        if (!DeleteDb(DBTable.SIGNAL_CH, uuidConds, BatteryDataKind.Profile))
        {
          return retVal;
        }
        if (!DeleteDb(DBTable.SIGNAL, uuidConds, BatteryDataKind.Profile))
        {
          return retVal;
        }
        UpdateProfileDgv();

        try
        {
          // ファイルを削除
          List<string> dirlist = new List<string>();
          string dirbase = CommonHeaderUtility.GetProgramFilesCommonDir();
          foreach (string folder in folders)
          {
            try
            {
              string dir = Path.Combine(dirbase, folder);
              if (!Directory.Exists(dir))
              {
                continue;
              }

              dirlist.Add(dir);
            }
            catch
            {
            }
          }

          if (dirlist.Count <= 0)
          {
            return retVal;
          }
          CommonUtility.DeleteDirs(dirlist);
        }
        catch
        {
          return retVal;
        }

        return retVal = true;
      }

        /// <summary>
        /// しきい値テーブルの更新
        /// </summary>
        /// <param name="dicTableDataCond"></param>
        /// <returns></returns>
        public bool UpdateThreshTables(Dictionary<DBTable, Tuple<Dictionary<string, object>, List<Dictionary<string, object>>>> dicTableDataCond)
        {
            // Hands the whole map to DbCore.UpdateDb in one call. Each DBTable key carries a tuple
            // of a dictionary and a list of dictionaries, and no per-table handling happens here.
            bool retVal = false;
            try
            {
                string sConStr = DbUtility.GetConnectionString();
                if (!mModel.DbCore.UpdateDb(sConStr, dicTableDataCond))
                {
                    return retVal;
                }
                // The threshold grid reloads only when UpdateDb reports success.
                UpdateDgv();
            }
            catch
            {
                // Unlike the insert paths, this swallows exceptions without showing a message; the
                // caller only sees false.
                return retVal;
            }
            return retVal = true;
        }

      /// <summary>
      /// プロファイルテーブルの更新
      /// </summary>
      /// <param name="dicTableDataCond"></param>
      /// <returns></returns>
      public bool UpdateProfileTables(Dictionary<DBTable, Tuple<Dictionary<string, object>, List<Dictionary<string, object>>>> dicTableDataCond)
      {
          // Profile twin of UpdateThreshTables: the map goes to DB_Profile.UpdateDb, success
          // refreshes the profile grid, and exceptions are likewise dropped without a message.
          bool retVal = false;

            try
            {
                string sConStr = DbUtility.GetConnectionString();
                if (!mModel.DB_Profile.UpdateDb(sConStr, dicTableDataCond))
                {
                    return retVal;
                }

                UpdateProfileDgv();
            }
            catch
            {
                return retVal;
            }
            return retVal = true;
      }


      /// <summary>
      /// Runs a conditional select on the store chosen by kind and returns its DataTable. The
      /// result is null for a table outside the eight listed, for an unknown kind, or after an
      /// exception, whose text is shown.
      /// </summary>
      private DataTable SelectDb(DBTable table, Dictionary<string, object> dicCond, BatteryDataKind kind)
      {
        DataTable dt = null;
        try
        {
          string sConStr = DbUtility.GetConnectionString();
          // Only these eight tables are routed to a store; any other DBTable value returns null
          // without a query.
          switch (table)
          {
            case DBTable.SIGNAL:
            case DBTable.SIGNAL_CH:
            case DBTable.CHANNEL:
            case DBTable.CHANNEL_SET:
            case DBTable.LED_SET:
            case DBTable.REC_DATA:
            case DBTable.REC_CH:
            case DBTable.COMMENT:
              {
                switch (kind)
                {
                  case BatteryDataKind.Threshold:
                  {
                    dt = mModel.DbCore.SelectDb(sConStr, table, dicCond);
                  } break;

                  case BatteryDataKind.Profile:
                  {
                    dt = mModel.DB_Profile.SelectDb(sConStr, table, dicCond);
                  }break;

                  default:
                  break;
                }
              }
              break;
            default:
              return dt;
          }
        }
        catch (Exception e)
        {
          MessageHelper.ShowMsgError(e.Message);
          return dt;
        }

        return dt;
      }


      /// <summary>
      /// データベースへレコードの挿入
      /// </summary>
      /// <param name="table"></param>
      /// <param name="dicCond"></param>
      /// <returns></returns>
      private bool InsertDb(DBTable table, Dictionary<string, object> dicCond, BatteryDataKind kind)
      {
        // Inserts one row dictionary into the store chosen by kind, then reloads that table's
        // cached DataTable. Every insert path above sends its SIGNAL and SIGNAL_CH rows through
        // here.
        bool retVal = false;
        try
        {
          string sConStr = DbUtility.GetConnectionString();
          // Tables outside these eight return false before any insert or reload.
          switch (table)
          {
            case DBTable.SIGNAL:
            case DBTable.SIGNAL_CH:
            case DBTable.CHANNEL:
            case DBTable.CHANNEL_SET:
            case DBTable.LED_SET:
            case DBTable.REC_DATA:
            case DBTable.REC_CH:
            case DBTable.COMMENT:
              {
                switch (kind)
                {
                  case BatteryDataKind.Threshold:
                  {
                    retVal = mModel.DbCore.InsertDb(sConStr, table, dicCond);
                  }break;

                  case BatteryDataKind.Profile:
                  {
                    retVal = mModel.DB_Profile.InsertDb(sConStr, table, dicCond);
                  }break;

                  default:
                  break;
                }
              }
              break;
            default:
              return retVal;
          }

          // SetDt reloads the table on the same store whether or not the insert reported success,
          // so the reload happens in both cases.
          switch (kind)
          {
            case BatteryDataKind.Threshold:
            {
              mModel.DbCore.SetDt(table, sConStr);
            }
            break;

            case BatteryDataKind.Profile:
            {
              mModel.DB_Profile.SetDt(table, sConStr);
            }break;

            default:
            break;
          }

        }
        catch (Exception e)
        {
          MessageHelper.ShowMsgError(e.Message);
          return retVal;
        }
        // A false result from the model's InsertDb is passed on here; an exception also makes
        // this method report failure.
        return retVal;
      }

      /// <summary>
      /// データベースからレコードの削除
      /// </summary>
      /// <param name="table"></param>
      /// <param name="dicCond"></param>
      /// <returns></returns>
      private bool DeleteDb(DBTable table, Dictionary<string, object> dicCond, BatteryDataKind kind)
      {
        // Deletes the rows matching one condition dictionary from the store chosen by kind, then
        // reloads that table. An unlisted table returns false, and an exception shows its text and
        // returns false.
        bool retVal = false;
        try
        {
          string sConStr = DbUtility.GetConnectionString();
          switch (table)
          {
            case DBTable.SIGNAL:
            case DBTable.SIGNAL_CH:
            case DBTable.CHANNEL:
            case DBTable.CHANNEL_SET:
            case DBTable.LED_SET:
            case DBTable.REC_DATA:
            case DBTable.REC_CH:
            case DBTable.COMMENT:
              {
                switch (kind)
                {
                  case BatteryDataKind.Threshold:
                  {
                    retVal = mModel.DbCore.DeleteDb(sConStr, table, dicCond);
                  }break;

                  case BatteryDataKind.Profile:
                  {
                    retVal = mModel.DB_Profile.DeleteDb(sConStr, table, dicCond);
                  }break;

                  default:
                  break;
                }
              }
              break;
            default:
              return retVal;
          }

          // The reload runs after the delete call, on the same store the delete went to.
          switch (kind)
          {
            case BatteryDataKind.Threshold:
            {
              mModel.DbCore.SetDt(table, sConStr);
            }break;

            case BatteryDataKind.Profile:
            {
              mModel.DB_Profile.SetDt(table, sConStr);
            }break;

            default:
            break;
          }
        }
        catch (Exception e)
        {
          MessageHelper.ShowMsgError(e.Message);
          return retVal;
        }
        retVal = true;

        return retVal;
      }

      /// <summary>
      /// データベースからレコードの削除
      /// </summary>
      /// <param name="table"></param>
      /// <param name="dicConds"></param>
      /// <returns></returns>
      private bool DeleteDb(DBTable table, List<Dictionary<string, object>> dicConds, BatteryDataKind kind)
      {
        // List form used by DeleteThreshTables and DeleteProfileTables. All condition dictionaries
        // go to the chosen store's DeleteDb in one call, and then the table is reloaded.
        bool retVal = false;
        try
        {
          string sConStr = DbUtility.GetConnectionString();
          switch (table)
          {
            case DBTable.SIGNAL:
            case DBTable.SIGNAL_CH:
            case DBTable.CHANNEL:
            case DBTable.CHANNEL_SET:
            case DBTable.LED_SET:
            case DBTable.REC_DATA:
            case DBTable.REC_CH:
            case DBTable.COMMENT:
              {
                switch (kind)
                {
                  case BatteryDataKind.Threshold:
                  {
                    retVal = mModel.DbCore.DeleteDb(sConStr, table, dicConds);
                  }break;

                  case BatteryDataKind.Profile:
                  {
                    retVal = mModel.DB_Profile.DeleteDb(sConStr, table, dicConds);
                  }break;

                  default:
                  break;
                }
              }
              break;
            default:
              return retVal;
          }

          // The reload follows the delete on the chosen store, whatever the delete reported.
          switch (kind)
          {
            case BatteryDataKind.Threshold:
            {
              mModel.DbCore.SetDt(table, sConStr);
            }break;

            case BatteryDataKind.Profile:
            {
              mModel.DB_Profile.SetDt(table, sConStr);
            }break;

            default:
            break;
          }
        }
        catch (Exception e)
        {
          MessageHelper.ShowMsgError(e.Message);
          return retVal;
        }
        // A false result from the model's DeleteDb is passed on here; an exception also turns the
        // result false.
        return retVal;
      }
    }
}
