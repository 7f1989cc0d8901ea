/*
 * Reads a header made of fixed 512-byte blocks from a binary reader and fills a shared
 * ReadHeaderCommon with the results. Each value is written both to a typed property and, as text,
 * to a four-letter key in HeaderCommDict (file level) or HeaderChDict (per channel). The
 * constructor first parses block 1 and peeks at block 2 for file-level values. It then reads the
 * remaining blocks in turn and hands each one to a handler chosen by the block's ID text. The HW01
 * handler fills six offset and size tables that the HC, HL and HR/HZ handlers look up later, so an
 * HW01 block must come before any channel block. Each channel handler appends entries to ChSetArr
 * and HeaderChDict at the same index, and the channel counts are set last.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
	/// <summary>
	/// MR6000本体で計測したファイルのヘッダー情報を読み込みます。
	/// </summary>
	public class ReadHeaderMR6000
	{
		/// <summary>
		/// Byte count asked of every ReadBytes call on the reader. The block count from block 1
		/// times this value gives the address where wave data starts; for example, 6 blocks give
		/// 3072.
		/// </summary>
		public static readonly int HEAD_BLOCK_SIZE = 512;
		/// <summary>
		/// Width of one text field. Field n of a block starts at n × 12 bytes, so field 7 covers
		/// bytes 84–95. Most values are Shift_JIS text padded with NUL characters, which are
		/// trimmed off.
		/// </summary>
		public static readonly int HEAD_DATA_SIZE = 12;

		/// <summary>
		/// 波形チャンネル数カウンター
		/// </summary>
		public int ChCounter
		{ get; private set; }

		/// <summary>
		/// データ記号で記録中エラーが発生したチャンネル数カウンター
		/// </summary>
		public int RecordDataErrorCount
		{ get; private set; }


		/// <summary>
		/// ヘッダー識別名
		/// </summary>
		public string HeadID
		{ get; private set; }

		/// <summary>
		/// Hw01ブロック内、波形チャンネル単位ブロック
		/// チャンネル CHの前2バイト
		/// 保存オフセット情報
		/// </summary>
		public Dictionary<string, string> Hw01ChanOffsetTable
		{ get; private set; }

		/// <summary>
		/// Hw01ブロック内、間隔演算
		/// 保存オフセット情報
		/// </summary>
		public Dictionary<string, string> Hw01W_RealCalcOffsetTable
		{ get; private set; }

		/// <summary>
		/// Hw01ブロック内、波形演算
		/// 保存オフセット情報
		/// </summary>
		public Dictionary<string, string> Hw01Z_WaveCalcOffsetTable
		{ get; private set; }

		/// <summary>
		/// Hw01ブロック内、波形チャンネル単位ブロック
		/// チャンネル CHの前2バイト
		/// データ容量
		/// </summary>
		public Dictionary<string, string> Hw01ChanSizeWordTable
		{ get; private set; }

		/// <summary>
		/// Hw01ブロック内、間隔演算
		/// データ容量
		/// </summary>
		public Dictionary<string, string> Hw01W_RealCalcSizeWordTable
		{ get; private set; }

		/// <summary>
		/// Hw01ブロック内、波形演算
		/// データ容量
		/// </summary>
		public Dictionary<string, string> Hw01Z_WaveCalcSizeWordTable
		{ get; private set; }

		/// <summary>
		/// ヘッダー情報を読み込みます。
		/// </summary>
		/// <param name="brMEM">Unzipデータバイナリ読み込みクラス</param>
		/// <param name="rhcCommon">すべて型のヘッダー情報</param>
		public ReadHeaderMR6000(BinaryReader brMEM, ReadHeaderCommon rhcCommon)
		{
			//***ヘッダー情報の設定*************
			//文字コード
			rhcCommon.CharCode_Use = "SJIS";
			// The values set in this part are fixed rather than read from the file. Each one is
			// stored in its typed property and copied as text under its HeaderCommDict key.
			rhcCommon.HeaderCommDict["CODE"] = rhcCommon.CharCode_Use;

			//ファイルデータ型
			//波形連続
			rhcCommon.FileData_NotUse = "REC_WAVE";
			rhcCommon.HeaderCommDict["FTYP"] = rhcCommon.FileData_NotUse;

			//データの並び方
			rhcCommon.DataArrangementString_Use = "STRIPE";
			rhcCommon.HeaderCommDict["ORDR"] = rhcCommon.DataArrangementString_Use;
			//変換
			rhcCommon.DataArrangementInt_Use = 0;
			// If the arrangement string is not a key of LoggerConstant.DiceDataArrangement, the
			// integer form stays 0 instead of throwing.
			if (LoggerConstant.DiceDataArrangement.ContainsKey(rhcCommon.DataArrangementString_Use) == true)
			{
				rhcCommon.DataArrangementInt_Use = LoggerConstant.DiceDataArrangement[rhcCommon.DataArrangementString_Use];
			}

			//データのエンディアン
			rhcCommon.DataEndiantString_Use = "BE";
			// Declares the byte order of the wave data. The integer form again falls back to 0
			// when DiceDataEndian has no matching key.
			rhcCommon.HeaderCommDict["ENDI"] = rhcCommon.DataEndiantString_Use;
			//変換
			rhcCommon.DataEndiantInt_Use = 0;
			if (LoggerConstant.DiceDataEndian.ContainsKey(rhcCommon.DataEndiantString_Use) == true)
			{
				rhcCommon.DataEndiantInt_Use = LoggerConstant.DiceDataEndian[rhcCommon.DataEndiantString_Use];
			}

			//タイムスタンプ情報
			//無し
			rhcCommon.TimeStamp_NotUse = "TS_NONE";
			rhcCommon.HeaderCommDict["TSTP"] = rhcCommon.TimeStamp_NotUse;

			//Hwブロック数
			int hwBlockCount = 0;

			//波形チャンネルカウンター
			this.ChCounter = 0;

			//数値エラー
			//記録エラーチャンネル数
			this.RecordDataErrorCount = 0;

			//区分情報
			Hw01ChanOffsetTable = new Dictionary<string, string>();
			// All six tables start empty for each instance. HW01 fills them with Add, so a key
			// repeated in the file raises ArgumentException.
			Hw01W_RealCalcOffsetTable = new Dictionary<string, string>();
			Hw01Z_WaveCalcOffsetTable = new Dictionary<string, string>();

			Hw01ChanSizeWordTable = new Dictionary<string, string>();
			Hw01W_RealCalcSizeWordTable = new Dictionary<string, string>();
			Hw01Z_WaveCalcSizeWordTable = new Dictionary<string, string>();


			//***ヘッダー情報の作成*************
			//ヘッダー識別名
			byte[] bHwBlockSec = brMEM.ReadBytes(ReadHeaderMR6000.HEAD_BLOCK_SIZE);


			//総セクション数
			hwBlockCount = System.Convert.ToInt32(Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec, ReadHeaderMR6000.HEAD_DATA_SIZE, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray()));
			//波形データ保存先アドレス
			rhcCommon.SectionDataWaveAddress_Use = hwBlockCount * ReadHeaderMR6000.HEAD_BLOCK_SIZE;

			//Hwブロック2番
			byte[] bHwBlockSec2 = brMEM.ReadBytes(ReadHeaderMR6000.HEAD_BLOCK_SIZE);
			// Block 2 is read here only to take its trigger fields. Seeking back one block leaves
			// the stream at the start of block 2, so the loop below reads it again in its first
			// pass. The block count itself comes from field 1 of block 1 (bytes 12–23).
			// Convert.ToInt32 throws FormatException if that field is not numeric.
			brMEM.BaseStream.Seek((-1 * ReadHeaderMR6000.HEAD_BLOCK_SIZE), System.IO.SeekOrigin.Current);

			//機種名
			string modelName = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec, ReadHeaderMR6000.HEAD_DATA_SIZE * 2, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			// The model name is field 2 of block 1 (bytes 24–35). The same text goes to the info
			// property, the working property and MDEL.
			string modelNameStr = string.Empty;
			modelNameStr = modelName;
			rhcCommon.InfoModelName_Use = modelNameStr;
			rhcCommon.ModelName_Use = modelNameStr;
			rhcCommon.HeaderCommDict["MDEL"] = modelNameStr;


			//機種バージョン
			string modelVersion = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec, ReadHeaderMR6000.HEAD_DATA_SIZE * 3, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			// The firmware version is field 3 (bytes 36–47) and is stored in three places, like
			// the model name.
			rhcCommon.InfoFirmwareVersion_Use = modelVersion;
			rhcCommon.FirmwareVersion_Use = modelVersion;
			rhcCommon.HeaderCommDict["MVER"] = modelVersion;

			//データ記録モード
			string dataMode = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec, ReadHeaderMR6000.HEAD_DATA_SIZE * 4, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			//エンベロープ
			if (dataMode == "REC")
			{
				// Only the exact text "REC" in field 4 selects envelope mode, with an envelope
				// count of 2 and an ENUM entry. Any other text, an empty field included, gives
				// SIMPLE and leaves the envelope properties and ENUM unset.
				rhcCommon.ChDataMode_Use = "ENVELOPE";
				//2個
				string tmp = "2";
				rhcCommon.ChEnvelopeUnitString_Use = tmp;
				rhcCommon.HeaderCommDict["ENUM"] = tmp;
				rhcCommon.ChEnvelopeUnitInt_Use = System.Convert.ToInt32(tmp);
			}
			else //シンプル
			{ rhcCommon.ChDataMode_Use = "SIMPLE"; }
			rhcCommon.HeaderCommDict["DMOD"] = rhcCommon.ChDataMode_Use;

			//データ数
			string dataNum = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec, ReadHeaderMR6000.HEAD_DATA_SIZE * 6, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			// The data count is field 6. Convert.ToInt64 throws FormatException on a blank or
			// non-numeric field, which aborts the whole constructor.
			rhcCommon.DataNumString_Use = dataNum;
			rhcCommon.HeaderCommDict["DNUM"] = dataNum;
			rhcCommon.DataNumLong_Use = System.Convert.ToInt64(dataNum);


			//トリガー時刻
			string dataDate = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec, ReadHeaderMR6000.HEAD_DATA_SIZE * 7, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			string dataTime = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec, ReadHeaderMR6000.HEAD_DATA_SIZE * 8, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			// The date (field 7) is treated as having a two-digit year, so "20" is prepended
			// before it is joined to the time (field 8) with a space.
			string trigTimeStr = "20" + dataDate + " " + dataTime;
			rhcCommon.TrigTimeString_Use = trigTimeStr;
			rhcCommon.HeaderCommDict["TTIM"] = trigTimeStr;
			// DateTime.Parse uses the current culture and throws FormatException if the joined
			// text cannot be parsed.
			rhcCommon.TrigTimeDateTime_Use = System.DateTime.Parse(trigTimeStr);

			//サンプリング間隔
			string dataSamplingRate = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec, ReadHeaderMR6000.HEAD_DATA_SIZE * 12, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			// Any sampling text other than "EXTERNAL" is used as a key into four LoggerConstant
			// tables. A value missing from those tables throws KeyNotFoundException.
			if (dataSamplingRate != "EXTERNAL")
			{
				//サンプリング間隔
				rhcCommon.IntervalString_Use = LoggerConstant.DiceSampleSamp[dataSamplingRate];
				rhcCommon.HeaderCommDict["SAMP"] = rhcCommon.IntervalString_Use;
				//単位
				rhcCommon.IntervalUnitString_Use = LoggerConstant.DiceSampleSeco[dataSamplingRate];
				rhcCommon.HeaderCommDict["SECO"] = rhcCommon.IntervalUnitString_Use;

				//サンプリング間隔ミリ秒単位
				rhcCommon.IntervalDouble_Use = LoggerConstant.DiceSampleintervalDouble[dataSamplingRate];
				//サンプリング間隔100ピコ秒単位
				rhcCommon.IntervalCount100psDouble_Use = LoggerConstant.DiceSampleIntervalCount100psDouble[dataSamplingRate];

				//標準
				rhcCommon.IntervalTypeString_Use = "NORMAL";
			}
			else//外部
			{
				//サンプリング間隔
				rhcCommon.IntervalString_Use = "1";
				// In external mode the numeric interval properties use the "1s" table entries.
				// IntervalString_Use holds "1", but SAMP keeps the raw "EXTERNAL" text.
				rhcCommon.HeaderCommDict["SAMP"] = dataSamplingRate;

				//単位
				rhcCommon.IntervalUnitString_Use = "s";
				rhcCommon.HeaderCommDict["SECO"] = rhcCommon.IntervalUnitString_Use;

				//サンプリング間隔ミリ秒単位
				rhcCommon.IntervalDouble_Use = LoggerConstant.DiceSampleintervalDouble["1s"];
				//サンプリング間隔100ピコ秒単位
				rhcCommon.IntervalCount100psDouble_Use = LoggerConstant.DiceSampleIntervalCount100psDouble["1s"];

				//外部
				rhcCommon.IntervalTypeString_Use = "EXTERNAL";
			}


			//トリガーポジション
			string dataTrigON = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec2, ReadHeaderMR6000.HEAD_DATA_SIZE * 7, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());

			// The trigger on/off, auto-rearm and plural-trigger flags sit in fields 7, 8 and 11 of
			// block 2. The candidate position is field 14.
			string dataTrigAR = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec2, ReadHeaderMR6000.HEAD_DATA_SIZE * 8, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());

			string dataTrigPlural = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec2, ReadHeaderMR6000.HEAD_DATA_SIZE * 11, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());

			//トリガ候補n
			string dataTrigPos2 = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec2, ReadHeaderMR6000.HEAD_DATA_SIZE * 14, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());

			// Field 17 of block 1 gives the ordinary trigger position.
			string trigPos = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec, ReadHeaderMR6000.HEAD_DATA_SIZE * 17, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());

			// The candidate position from block 2 is used only when its three flags read exactly
			// "ON", "OFF" and "ON". Any other combination, such as the trigger switched off, takes
			// the block 1 position.
			if (dataTrigON == "ON" && dataTrigAR == "OFF" && dataTrigPlural == "ON")
			{
				rhcCommon.TrigPosString_Use = dataTrigPos2;
			}
			else
			{
				rhcCommon.TrigPosString_Use = trigPos;
			}
			rhcCommon.HeaderCommDict["TPOS"] = rhcCommon.TrigPosString_Use;
			// The chosen text must be numeric, or Convert.ToInt64 throws. This also applies when
			// the chosen field is empty.
			rhcCommon.TrigPosLong_Use = System.Convert.ToInt64(rhcCommon.TrigPosString_Use);

			//タイトルコメント
			//この情報は使用しない
			string titleComment = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec, ReadHeaderMR6000.HEAD_DATA_SIZE * 29, ReadHeaderMR6000.HEAD_DATA_SIZE * 4).Trim("\0".ToCharArray());
			// The title comment spans four fields: 48 bytes starting at field 29 (bytes 348–395).
			rhcCommon.TitleComment_NotUse = titleComment;
			rhcCommon.HeaderCommDict["TCOM"] = rhcCommon.TitleComment_NotUse;

			//トリガ有効
			string trigEnable = Encoding.GetEncoding("shift_jis").GetString(bHwBlockSec, ReadHeaderMR6000.HEAD_DATA_SIZE * 40, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			// The trigger enable flag is field 40 (bytes 480–491), the last whole field that fits
			// inside a 512-byte block.
			rhcCommon.TrigEnable_Use = trigEnable;
			rhcCommon.HeaderCommDict["TENA"] = trigEnable;

			//シリアルNo
			//設定ファイルに機械固有の情報がないため
			string serialNo = "000000000";
			// The serial number is not read from the file. A fixed nine-character string is
			// written to both serial properties and to SERI.
			rhcCommon.InfoSerialNo_Use = serialNo;
			rhcCommon.SerialNo_Use = serialNo;
			rhcCommon.HeaderCommDict["SERI"] = serialNo;


			//***ヘッダー情報を読み込む****
			//波形付き実質情報
			//Hwブロック内
			for (int hwBlockCounter = 1; hwBlockCounter < hwBlockCount; hwBlockCounter++)
			{
				// Each pass reads the next block, and the loop runs hwBlockCount − 1 times. With a
				// count of 5 it reads blocks 2 to 5 and leaves the stream at byte 2560, which is
				// the SectionDataWaveAddress_Use computed above.
				byte[] hwBlockEach = brMEM.ReadBytes(ReadHeaderMR6000.HEAD_BLOCK_SIZE);
				// The ID is the first field of the block. After the constructor returns, HeadID
				// holds the ID of the last block read.
				this.HeadID = Encoding.GetEncoding("shift_jis").GetString(hwBlockEach, 0, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());

				//ヘッダー識別からヘッダー情報作成
				var dicHeadInfo = new Dictionary<string, Action<ReadHeaderCommon, byte[], BinaryReader>>()
				{
					{ "HW00", this.ReadHeaderMR6000_HW00 }, //Hwヘッダー
					{ "HW01", this.ReadHeaderMR6000_HW01 }, //保存オフセット情報
					{ "HC",   this.ReadHeaderMR6000_HC_HC02},  //アナログチャンネルヘッダー
					{ "HL",   this.ReadHeaderMR6000_HL_HL02},  //ロジックチャンネルヘッダー
					{ "HR",   this.ReadHeaderMR6000_HR_HR02_HZ_HZ02},  //演算チャンネルヘッダー
					{ "HZ",   this.ReadHeaderMR6000_HR_HR02_HZ_HZ02}  //演算チャンネルヘッダー
				};


				//ヘッダー情報作成
				if (dicHeadInfo.ContainsKey(this.HeadID) == true)
				{
					// Dispatch is an exact match on the ID text, and IDs missing from the table
					// are skipped. The HC, HL and HR/HZ handlers read one block ahead and seek
					// back. The block they peeked at is therefore read again in the next pass and
					// is looked up by its own ID like any other.
					dicHeadInfo[this.HeadID](rhcCommon, hwBlockEach, brMEM);
				}
			}

			//最後に解析用に設定する情報

			//波形数区分
			int chCountInd = rhcCommon.ChSetArr.Count;
			// Channel counts are taken from ChSetArr once all blocks are done. An HL block adds
			// four entries, and HC, HR and HZ blocks add one each. CNM1 and CNM2 receive the same
			// number.
			string tmp1 = chCountInd.ToString();
			rhcCommon.ChNumKobetuString_Use = tmp1;
			rhcCommon.HeaderCommDict["CNM2"] = tmp1;
			rhcCommon.ChNumKobetuInt_Use = System.Convert.ToInt32(tmp1);

			//波形数まとめ
			rhcCommon.ChNumMatomeString_Use = tmp1;
			rhcCommon.HeaderCommDict["CNM1"] = tmp1;
			rhcCommon.ChNumMatomeInt_Use = System.Convert.ToInt32(tmp1);
		}

		#region HW00
		/// <summary>
		/// HW00ヘッダを読み込む
		/// </summary>
		/// <param name="bSectionEach">ヘッダーブロックバイトデータ</param>
		private void ReadHeaderMR6000_HW00(ReadHeaderCommon rhcCommon, byte[] bSectionEach, BinaryReader brMEM)
		{
			//データファイル上の波形開始番号 基本1
			string dataTopNum = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 2, ReadHeaderMR6000.HEAD_DATA_SIZE * 2).Trim("\0".ToCharArray());
			// The wave top number is a double-width field, 24 bytes starting at field 2 (bytes
			// 24–47), and is parsed as Int64.
			rhcCommon.FileWaveTopNoString_Use = dataTopNum;
			rhcCommon.HeaderCommDict["FTOP"] = dataTopNum;
			rhcCommon.FileWaveTopNoLong_Use = System.Convert.ToInt64(dataTopNum);

			//ストライプサイズ
			string dataStrSize = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 4, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			// The stripe size is field 4 (bytes 48–59) and must be numeric for Convert.ToInt32.
			rhcCommon.StripeSizeString_Use = dataStrSize;
			rhcCommon.HeaderCommDict["SSIZ"] = dataStrSize;
			rhcCommon.StripeSizeInt_Use = System.Convert.ToInt32(dataStrSize);
		}
		#endregion

		#region HW01
		/// <summary>
		/// HW01ヘッダを読み込む
		/// </summary>
		/// <param name="bSectionEach">ヘッダーブロックバイトデータ</param>
		private void ReadHeaderMR6000_HW01(ReadHeaderCommon rhcCommon, byte[] bSectionEach, BinaryReader brMEM)
		{
			//総保存オフセット情報数
			string infoSum = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			//保存オフセット情報
			for (int counter = 0; counter < System.Convert.ToInt32(infoSum); counter++)
			{
				//保存オフセット情報
				string infoMoji = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 2 + counter * ReadHeaderMR6000.HEAD_DATA_SIZE, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());

				//区分
				string infoID = infoMoji.Substring(0, 1);
				// Each entry starts at field 2 + counter, so at most 40 entries fit in the block.
				// Within an entry, char 0 is the kind, chars 1–2 the unit, chars 3–4 the channel,
				// char 6 the size in words and chars 8–10 the offset. An entry shorter than 11
				// characters after NUL trimming makes Substring throw.
				string infoU = infoMoji.Substring(1, 2);
				infoU = infoU.TrimStart(new char[] { '0' });
				string infoCh = infoMoji.Substring(3, 2);
				infoCh = infoCh.TrimStart(new char[] { '0' });
				// Leading zeros are stripped so keys match those read in channel blocks. For
				// example, unit "01" and channel "03" give "1-3", and channel "10" stays "10".
				string infoKey = infoU + "-" + infoCh;


				//保存オフセット情報
				string infoKbn = infoMoji.Substring(6, 1);
				// The offset is kept as three-character text and converted to Int32 only when a
				// channel block looks it up.
				string infoValue = infoMoji.Substring(8, 3);

				//区分
				if (infoID == "W")
				{
					//先頭 W
					Hw01W_RealCalcOffsetTable.Add("0" + infoKey, infoValue);
					// A "0" is prepended for W and Z kinds. A unit "00" trims to an empty string,
					// so with channel "05" the key "-5" becomes "0-5". That is the form the HR/HZ
					// handler builds from its channel key.
					Hw01W_RealCalcSizeWordTable.Add("0" + infoKey, infoKbn);
				}
				else if (infoID == "Z")
				{
					//先頭 Z
					Hw01Z_WaveCalcOffsetTable.Add("0" + infoKey, infoValue);
					Hw01Z_WaveCalcSizeWordTable.Add("0" + infoKey, infoKbn);
				}
				else
				{
					//区分
					Hw01ChanOffsetTable.Add(infoKey, infoValue);
					// Any other kind character goes to the plain channel tables, keyed "unit-ch"
					// without a prefix. The HC and HL handlers read from these tables.
					Hw01ChanSizeWordTable.Add(infoKey, infoKbn);
				}
			}
		}
		#endregion

		#region HC_HC02
		/// <summary>
		/// HCヘッダを読み込む
		/// </summary>
		/// <param name="bSectionEach">ヘッダーブロックバイトデータ</param>
		private void ReadHeaderMR6000_HC_HC02(ReadHeaderCommon rhcCommon, byte[] bSectionEach, BinaryReader brMEM)
		{
			// Peeks at the block that follows for the comment and the two binary doubles, then
			// seeks back so the main loop's position is unchanged.
			byte[] bSectionEach2 = brMEM.ReadBytes(ReadHeaderMR6000.HEAD_BLOCK_SIZE);
			brMEM.BaseStream.Seek((-1 * ReadHeaderMR6000.HEAD_BLOCK_SIZE), System.IO.SeekOrigin.Current);

			//チャンネル名 2-34
			double infoAdvPosition;
			// Field 1 holds the channel key, for example "1-3". It must contain '-' or
			// infcUnitsKey[1] throws. It must also be a key of the HW01 channel tables, or the
			// lookups below throw KeyNotFoundException.
			string infoch0 = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());

			rhcCommon.ChSetArr.Add(new ReadHeaderWaveChCommon());
			// ChCounter becomes the index of the new entry. HeaderChDict gets a dictionary at the
			// same index right after, and every later write in this handler uses that index.
			this.ChCounter = rhcCommon.ChSetArr.Count - 1;

			rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use = infoch0;
			rhcCommon.HeaderChDict.Add(new Dictionary<string, string>());
			rhcCommon.HeaderChDict[this.ChCounter]["CBGN"] = infoch0;

			string[] infcUnitsKey = infoch0.Split(new char[] { '-' });
			string tmpInfch1 = infcUnitsKey[0];
			string tmpInfch2 = infcUnitsKey[1];

			string infoch1 = string.Empty;
			string infoch2 = string.Empty;
			string infoch3 = string.Empty;
			string infochUnitT = string.Empty;

			//見た目通り
			infoch1 = LoggerConstant.ChDataType_AdVlueUnsigned;
			infoch2 = "UNIT" + tmpInfch1;
			infoch3 = "CH" + tmpInfch2;
			rhcCommon.ChSetArr[this.ChCounter].ChDataTypeString_Use = infoch1;
			rhcCommon.HeaderChDict[this.ChCounter]["DTYP"] = infoch1;
			//変換
			rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = 0;
			if (LoggerConstant.DicChDataType.ContainsKey(infoch1) == true)
			{
				rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = LoggerConstant.DicChDataType[infoch1];
			}
			//チャンネルデーターラベル1
			rhcCommon.ChSetArr[this.ChCounter].ChDataLabel1_Use = infoch2;
			rhcCommon.HeaderChDict[this.ChCounter]["LAB1"] = infoch2;
			//チャンネルデーターラベル2
			rhcCommon.ChSetArr[this.ChCounter].ChDataLabel2_Use = infoch3;
			rhcCommon.HeaderChDict[this.ChCounter]["LAB2"] = infoch3;
			//チャンネルデーターラベル3
			rhcCommon.ChSetArr[this.ChCounter].ChDataLabel3_Use = infochUnitT;
			rhcCommon.HeaderChDict[this.ChCounter]["LAB3"] = infochUnitT;

			//チャンネルユニット名 2-35
			string infoch4 = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 2, 12).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChUnitName_NotUse = infoch4;
			rhcCommon.HeaderChDict[this.ChCounter]["CUNM"] = infoch4;

			//保存してあるデータ1つあたりのバイト数
			Int32 infoch5 = System.Convert.ToInt32(Hw01ChanSizeWordTable[rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use]) * 2;
			string tmpInfoch5 = infoch5.ToString();
			rhcCommon.ChSetArr[this.ChCounter].ChDataSizeString_Use = tmpInfoch5;
			rhcCommon.HeaderChDict[this.ChCounter]["DSIZ"] = tmpInfoch5;
			rhcCommon.ChSetArr[this.ChCounter].ChDataSizeInt_Use = System.Convert.ToInt32(tmpInfoch5);

			//レンジ名 2-58
			string infoRng = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 10, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			//特殊文字の設定
			infoRng = infoRng.Replace("~cC", "℃");
			infoRng = infoRng.Replace("~E", "µε");
			//2乗を(s^2)->s2にしているため
			infoRng = infoRng.Replace("(s^2)", "s²");
			rhcCommon.ChSetArr[this.ChCounter].ChRange_NotUse = infoRng;
			rhcCommon.HeaderChDict[this.ChCounter]["CRNG"] = infoRng;

			//フルスケール 2-59
			string infoADFull = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 11, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChAdFullScaleString_NotUse = infoADFull;
			rhcCommon.HeaderChDict[this.ChCounter]["ADFL"] = infoADFull;

			//ゼロ 2-60
			string infoADZero = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 12, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChAdZeroString_NotUse = infoADZero;
			rhcCommon.HeaderChDict[this.ChCounter]["ADZR"] = infoADZero;

			//画面位置
			string infoDZero = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 5, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray()) + "%";
			rhcCommon.ChSetArr[this.ChCounter].ChDispZero_NotUse = infoDZero;
			rhcCommon.HeaderChDict[this.ChCounter]["DZER"] = infoDZero;

			//ローパスフィルタ 0.1-36
			string infoCLPF = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 6, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChLpf_NotUse = infoCLPF;
			rhcCommon.HeaderChDict[this.ChCounter]["CLPF"] = infoCLPF;

			//エイリアシングフィルタ 0.1-39
			string infoCAAF = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 7, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChAaf_NotUse = infoCAAF;
			rhcCommon.HeaderChDict[this.ChCounter]["CAAF"] = infoCAAF;

			//カップリング 0.1-61
			string infoCCPL = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 8, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChCpl_NotUse = infoCCPL;
			rhcCommon.HeaderChDict[this.ChCounter]["CCPL"] = infoCCPL;

			//入力方式 0.1-75
			string infoCIPT = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 16, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChInputMode_NotUse = infoCIPT;
			rhcCommon.HeaderChDict[this.ChCounter]["CIPT"] = infoCIPT;

			//コメント
			string infoCCOM = Encoding.Unicode.GetString(bSectionEach2, ReadHeaderMR6000.HEAD_DATA_SIZE * 3, ReadHeaderMR6000.HEAD_DATA_SIZE * 8).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChComment_Use = infoCCOM;
			rhcCommon.HeaderChDict[this.ChCounter]["CCOM"] = rhcCommon.ChSetArr[this.ChCounter].ChComment_Use;

			//スケール状態 2-76
			string infoSCAL = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 21, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChScaling_NotUse = infoSCAL;
			rhcCommon.HeaderChDict[this.ChCounter]["SCAL"] = infoSCAL;

			//スケールユニット名 2-77
			string infoSCUN = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 22, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			//特殊文字の設定
			infoSCUN = infoSCUN.Replace("~cC", "℃");
			infoSCUN = infoSCUN.Replace("~E", "µε");
			//2乗を(s^2)->s2にしているため
			infoSCUN = infoSCUN.Replace("(s^2)", "s²");
			// This runs after the "(s^2)" replacement and also turns any plain "s2" into "s²". For
			// example, "m/s2" becomes "m/s²".
			infoSCUN = infoSCUN.Replace("s2", "s²");
			rhcCommon.ChSetArr[this.ChCounter].ChScalingUnit_NotUse = infoSCUN;
			rhcCommon.HeaderChDict[this.ChCounter]["SCUN"] = rhcCommon.ChSetArr[this.ChCounter].ChScalingUnit_NotUse;
			//単位適用
			rhcCommon.ChSetArr[this.ChCounter].ChUnit_Use = rhcCommon.ChSetArr[this.ChCounter].ChScalingUnit_NotUse;
			rhcCommon.HeaderChDict[this.ChCounter]["CHUN"] = rhcCommon.ChSetArr[this.ChCounter].ChScalingUnit_NotUse;

			//スケーリング係数1
			string infoSCRTMoji = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 23, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChScalingRateString_NotUse = infoSCRTMoji;
			rhcCommon.HeaderChDict[this.ChCounter]["SCRT"] = infoSCRTMoji;
			double infoSCRT;
			// TryParse uses the current culture. A failure only increments RecordDataErrorCount
			// and leaves the double property unset, and reading continues.
			if (double.TryParse(infoSCRTMoji, out infoSCRT) == true)
			{
				rhcCommon.ChSetArr[this.ChCounter].ChScalingRateDouble_NotUse = infoSCRT;
			}
			else
			{
				//数値エラー
				this.RecordDataErrorCount++;
			}

			//スケーリング係数2
			string infoSCOFMoji = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 24, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChScalingOffsetString_NotUse = infoSCOFMoji;
			rhcCommon.HeaderChDict[this.ChCounter]["SCOF"] = infoSCOFMoji;
			double infoSCOF;
			if (double.TryParse(infoSCOFMoji, out infoSCOF) == true)
			{
				rhcCommon.ChSetArr[this.ChCounter].ChScalingOffsetDouble_NotUse = infoSCOF;
			}
			else
			{
				//数値エラー
				this.RecordDataErrorCount++;
			}

			//表示倍率 0.1-30
			string infoDMAG = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 29, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			string tmpDMAG = "x" + infoDMAG;
			rhcCommon.ChSetArr[this.ChCounter].ChDispMag_NotUse = tmpDMAG;
			rhcCommon.HeaderChDict[this.ChCounter]["DMAG"] = tmpDMAG;

			//波形色値 XXX-XXX-XXX
			string infoDCOL = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 30, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			// Color text is three decimal numbers at positions 0–2, 4–6 and 8–10. Spaces are
			// removed and each value is formatted as two hex digits; for example, "255 128 000"
			// gives "255,128,000" and "FF,80,00". Text shorter than 11 characters throws.
			string infoDCOLR = infoDCOL.Substring(0, 3);
			string infoDCOLG = infoDCOL.Substring(4, 3);
			string infoDCOLB = infoDCOL.Substring(8, 3);
			string tmpDCOLColorR = infoDCOLR.Replace(" ", string.Empty);
			string tmpDCOLColorG = infoDCOLG.Replace(" ", string.Empty);
			string tmpDCOLColorB = infoDCOLB.Replace(" ", string.Empty);
			string tmpDCOL = tmpDCOLColorR + "," + tmpDCOLColorG + "," + tmpDCOLColorB;
			rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringOctRGB_Use = tmpDCOL;
			rhcCommon.HeaderChDict[this.ChCounter]["DCOL"] = tmpDCOL;

			//変換
			string[] tmpDcols = tmpDCOL.Split(new char[] { ',' });
			int tmpDCOLColorOctR = System.Convert.ToInt32(tmpDcols[0]);
			int tmpDCOLColorOctG = System.Convert.ToInt32(tmpDcols[1]);
			int tmpDCOLColorOctB = System.Convert.ToInt32(tmpDcols[2]);
			rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexRGB_NotUse = tmpDCOLColorOctR.ToString("X2") + "," + tmpDCOLColorOctG.ToString("X2") + "," + tmpDCOLColorOctB.ToString("X2");
			rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexR_NotUse = tmpDCOLColorOctR.ToString("X2");
			rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexG_NotUse = tmpDCOLColorOctG.ToString("X2");
			rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexB_NotUse = tmpDCOLColorOctB.ToString("X2");

			infoAdvPosition = 0;
			// Two raw 8-byte doubles come from bytes 216 and 228 of the peeked block. BitConverter
			// uses the machine's byte order, not the "BE" declared for the wave data.
			double infoch6 = System.BitConverter.ToDouble(bSectionEach2, 0 + (ReadHeaderMR6000.HEAD_DATA_SIZE * 18));
			double infoch7 = System.BitConverter.ToDouble(bSectionEach2, 0 + (ReadHeaderMR6000.HEAD_DATA_SIZE * 19));
			//スケールオン・オフ
			string infoSCALDa = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 21, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			//スケーリング係数1
			string infoSCRTMoji2 = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 23, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			double infoSCRT2 = 1;
			if (infoSCALDa != "OFF")
			{
				infoSCRT2 = System.Convert.ToDouble(infoSCRTMoji2);
			}
			//スケーリング係数2
			string infoSCOFMoji2 = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 24, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			double infoSCOF2 = 0;
			if (infoSCALDa != "OFF")
			{
				infoSCOF2 = System.Convert.ToDouble(infoSCOFMoji2);
			}

			//バーニア倍率
			string infoCVRTMoji = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 28, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChVernierRate_NotUse = infoCVRTMoji;
			rhcCommon.HeaderChDict[this.ChCounter]["CVRT"] = infoCVRTMoji;
			// The vernier text loses its "%" and is divided by 100, so "100%" gives 1.0.
			infoCVRTMoji = infoCVRTMoji.Trim(new char[] { '%' });
			double infoCVRT = System.Convert.ToDouble(infoCVRTMoji);
			infoCVRT /= 100;
			//極性
			string infoCIVT = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 37, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChInvert_NotUse = infoCIVT;
			rhcCommon.HeaderChDict[this.ChCounter]["CIVT"] = infoCIVT;
			double infoDirect = 1;
			// Inversion "ON" flips the sign of both the gain and the offset.
			if (infoCIVT == "ON")
			{
				infoDirect = -1;
			}
			//プロープ比
			string infoCPRBMoji = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 38, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChProbeRatio_NotUse = infoCPRBMoji;
			rhcCommon.HeaderChDict[this.ChCounter]["CPRB"] = infoCPRBMoji;
			// The leading '1' and then any edge ':' are trimmed, so "1:10" becomes "10" and "1:1"
			// becomes "1".
			infoCPRBMoji = infoCPRBMoji.TrimStart(new char[] { '1' });
			infoCPRBMoji = infoCPRBMoji.Trim(new char[] { ':' });
			double infoCPRB = System.Convert.ToDouble(infoCPRBMoji);
			//A/D分係数
			double infor = infoch6 * infoCPRB * infoCVRT * infoDirect * infoSCRT2;
			//A/Dオフセット
			infoAdvPosition = infoch7 * infoCPRB * infoCVRT * infoDirect * infoSCRT2 + infoSCOF2;
			//A/D分割
			string infoADDVMoji = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 41, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChAdDivString_NotUse = infoADDVMoji;
			rhcCommon.HeaderChDict[this.ChCounter]["ADDV"] = infoADDVMoji;
			//A/D分解能
			string infoCHRTMoji = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 33, ReadHeaderMR6000.HEAD_DATA_SIZE * 2).Trim("\0".ToCharArray());
			// CHRT is not the text just read but the computed gain: ch6 × probe × vernier × sign ×
			// scale factor. For example, 0.001 × 10 × 1.0 × 1 × 1 gives 0.01. Convert.ToString and
			// TryParse both use the current culture, so the value parses back.
			infoCHRTMoji = System.Convert.ToString(infor);
			rhcCommon.ChSetArr[this.ChCounter].ChRateString_Use = infoCHRTMoji;
			rhcCommon.HeaderChDict[this.ChCounter]["CHRT"] = infoCHRTMoji;
			double infoCHRT;
			if (double.TryParse(infoCHRTMoji, out infoCHRT) == true)
			{
				rhcCommon.ChSetArr[this.ChCounter].ChRateDouble_Use = infoCHRT;
			}
			else
			{
				this.RecordDataErrorCount++;
			}
			//有効桁数
			string tmpInfoValue = rhcCommon.ChSetArr[this.ChCounter].ChRateString_Use;
			// The digit count is derived from the gain's text form by ValueToDigit and must be an
			// integer string.
			string infoCHDG = rhcCommon.ValueToDigit(tmpInfoValue);
			rhcCommon.ChSetArr[this.ChCounter].ChDigitString_Use = infoCHDG;
			rhcCommon.HeaderChDict[this.ChCounter]["CHDG"] = infoCHDG;
			rhcCommon.ChSetArr[this.ChCounter].ChDigitInt_Use = System.Convert.ToInt32(infoCHDG);

			//オフセット
			string infoOfsetMoji = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 35, ReadHeaderMR6000.HEAD_DATA_SIZE * 2).Trim("\0".ToCharArray());
			// The stored offset is ch7 × the same factors + the scale offset. For example, ch7
			// −0.5 with probe 10 and the other factors at 1 gives −5.
			infoOfsetMoji = System.Convert.ToString(infoAdvPosition);
			rhcCommon.ChSetArr[this.ChCounter].ChOffsetString_Use = infoOfsetMoji;
			rhcCommon.HeaderChDict[this.ChCounter]["CHOF"] = infoOfsetMoji;
			double infoCHOF;
			if (double.TryParse(infoOfsetMoji, out infoCHOF) == true)
			{
				rhcCommon.ChSetArr[this.ChCounter].ChOffsetDouble_Use = infoCHOF;
			}
			else
			{
				this.RecordDataErrorCount++;
			}

			//ストライプオフセット
			string infoSOFS = Hw01ChanOffsetTable[rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use];
			rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetString_Use = infoSOFS;
			rhcCommon.HeaderChDict[this.ChCounter]["SOFS"] = infoSOFS;
			rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetInt_Use = System.Convert.ToInt32(infoSOFS);

			//終了コメント
			//開始と同じ
			rhcCommon.ChSetArr[this.ChCounter].ChEnd_Use = rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use;
			rhcCommon.HeaderChDict[this.ChCounter]["CEND"] = rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use;

			//個別にヘッダー情報を作る
			rhcCommon.PostSetVlueTypeFactor(this.ChCounter);
			rhcCommon.PostSetTrigFactor();
			rhcCommon.PostSetUpLowLevelFactor(this.ChCounter);
			rhcCommon.PostSetDataLavelFactor(this.ChCounter);
		}
		#endregion

		#region HL_HL02
		/// <summary>
		/// HLヘッダを読み込む
		/// </summary>
		/// <param name="bSectionEach">ヘッダーブロックバイトデータ</param>
		private void ReadHeaderMR6000_HL_HL02(ReadHeaderCommon rhcCommon, byte[] bSectionEach, BinaryReader brMEM)
		{
			//HL02レコードを読み込む
			byte[] bSectionEach2 = brMEM.ReadBytes(ReadHeaderMR6000.HEAD_BLOCK_SIZE);
			// Peeks at the following block, which holds four UTF-16 comments, and seeks back so
			// the main loop reads it next.
			brMEM.BaseStream.Seek((-1 * ReadHeaderMR6000.HEAD_BLOCK_SIZE), System.IO.SeekOrigin.Current);

			//開始情報の作成
			string LogUnit = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			// One HL block yields four channels keyed LogUnit + "-1" to "-4". Their labels are
			// "LOGIC " + LogUnit and the bit number.
			for (int LogCounter = 0; LogCounter < 4; LogCounter++)
			{
				rhcCommon.ChSetArr.Add(new ReadHeaderWaveChCommon());
				this.ChCounter = rhcCommon.ChSetArr.Count - 1;

				int tmpU = LogCounter + 1;
				string infoch0 = LogUnit + "-" + tmpU.ToString();
				rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use = infoch0;
				rhcCommon.HeaderChDict.Add(new Dictionary<string, string>());
				rhcCommon.HeaderChDict[this.ChCounter]["CBGN"] = infoch0;

				string[] infcUnitsKey = infoch0.Split(new char[] { '-' });
				string tmpInfch1 = infcUnitsKey[0];
				string tmpInfch2 = infcUnitsKey[1];

				string infoch1 = string.Empty;
				string infoch2 = string.Empty;
				string infoch3 = string.Empty;
				string infochRng = string.Empty;

				//見た目通り
				infoch1 = "LOGIC";
				infoch2 = "LOGIC " + tmpInfch1;
				infoch3 = tmpInfch2;
				rhcCommon.ChSetArr[this.ChCounter].ChDataTypeString_Use = infoch1;
				rhcCommon.HeaderChDict[this.ChCounter]["DTYP"] = infoch1;
				//変換
				rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = 0;
				if (LoggerConstant.DicChDataType.ContainsKey(infoch1) == true)
				{
					rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = LoggerConstant.DicChDataType[infoch1];
				}
				//チャンネルデータラベル１
				rhcCommon.ChSetArr[this.ChCounter].ChDataLabel1_Use = infoch2;
				rhcCommon.HeaderChDict[this.ChCounter]["LAB1"] = infoch2;
				//チャンネルデータラベル２
				rhcCommon.ChSetArr[this.ChCounter].ChDataLabel2_Use = infoch3;
				rhcCommon.HeaderChDict[this.ChCounter]["LAB2"] = infoch3;
				//チャンネルデータラベル３
				rhcCommon.ChSetArr[this.ChCounter].ChDataLabel3_Use = infochRng;
				rhcCommon.HeaderChDict[this.ChCounter]["LAB3"] = infochRng;

				//チャンネルロジック色
				string infoR1G1B1 = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, (ReadHeaderMR6000.HEAD_DATA_SIZE * 7) + (LogCounter * ReadHeaderMR6000.HEAD_DATA_SIZE), ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
				string infoR1 = infoR1G1B1.Substring(0, 3);
				string infoG1 = infoR1G1B1.Substring(4, 3);
				string infoB1 = infoR1G1B1.Substring(8, 3);
				string tmpinfoR1 = infoR1.Replace(" ", string.Empty);
				string tmpinfoG1 = infoG1.Replace(" ", string.Empty);
				string tmpinfoB1 = infoB1.Replace(" ", string.Empty);
				string tmpInfo1 = tmpinfoR1 + "," + tmpinfoG1 + "," + tmpinfoB1;
				rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringOctRGB_Use = tmpInfo1;
				rhcCommon.HeaderChDict[this.ChCounter]["DCOL"] = tmpInfo1;

				//変換
				string[] tmpDcols = tmpInfo1.Split(new char[] { ',' });
				int tmpInfoColorOctR = System.Convert.ToInt32(tmpDcols[0]);
				int tmpInfoColorOctG = System.Convert.ToInt32(tmpDcols[1]);
				int tmpInfoColorOctB = System.Convert.ToInt32(tmpDcols[2]);
				rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexRGB_NotUse = tmpInfoColorOctR.ToString("X2") + "," + tmpInfoColorOctG.ToString("X2") + "," + tmpInfoColorOctB.ToString("X2");
				rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexR_NotUse = tmpInfoColorOctR.ToString("X2");
				rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexG_NotUse = tmpInfoColorOctG.ToString("X2");
				rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexB_NotUse = tmpInfoColorOctB.ToString("X2");


				//チャンネルのコメント
				string infoch6 = Encoding.Unicode.GetString(bSectionEach2, ReadHeaderMR6000.HEAD_DATA_SIZE * 3 + (LogCounter * ReadHeaderMR6000.HEAD_DATA_SIZE * 8), ReadHeaderMR6000.HEAD_DATA_SIZE * 8).Trim("\0".ToCharArray());
				rhcCommon.ChSetArr[this.ChCounter].ChComment_Use = infoch6;
				rhcCommon.HeaderChDict[this.ChCounter]["CCOM"] = rhcCommon.ChSetArr[this.ChCounter].ChComment_Use;

				//チャンネルデータサイズ
				string n1_1 = LogUnit.Substring(1, 1) + "-1";
				Int32 infoch23 = System.Convert.ToInt32(Hw01ChanSizeWordTable[n1_1]) * 2;
				string tmpInfoch23 = infoch23.ToString();
				rhcCommon.ChSetArr[this.ChCounter].ChDataSizeString_Use = tmpInfoch23;
				rhcCommon.HeaderChDict[this.ChCounter]["DSIZ"] = tmpInfoch23;
				rhcCommon.ChSetArr[this.ChCounter].ChDataSizeInt_Use = System.Convert.ToInt32(tmpInfoch23);

				//ストライプオフセット
				string n1_2 = LogUnit.Substring(1, 1) + "-1";
				string infoch13 = Hw01ChanOffsetTable[n1_2];
				rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetString_Use = infoch13;
				rhcCommon.HeaderChDict[this.ChCounter]["SOFS"] = infoch13;
				rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetInt_Use = System.Convert.ToInt32(infoch13);

				//ログアラームビット位置
				string n1_3 = LogUnit.Substring(2, 1);
				//探す値
				string infoLogAlmBitPos = "1000";

				//ユニットごとの先頭ビット
				int infoAlmBit = 0;
				// The third character picks the base bit: A gives 12, B 8, C 4 and D 0, and any
				// other value leaves 0. With "C" and LogCounter 2, 1 << 6 is 64, stored as "0040"
				// and parsed back as 64.
				if (n1_3 == "A")
				{ infoAlmBit = 12; }
				else if (n1_3 == "B")
				{ infoAlmBit = 8; }
				else if (n1_3 == "C")
				{ infoAlmBit = 4; }
				else if (n1_3 == "D")
				{ infoAlmBit = 0; }

				//ビット位置を16進文字列にする
				infoLogAlmBitPos = (1 << (infoAlmBit + LogCounter)).ToString("X4");

				rhcCommon.ChSetArr[this.ChCounter].ChLogAlmBitPosString_Use = infoLogAlmBitPos;
				rhcCommon.HeaderChDict[this.ChCounter]["LPOS"] = infoLogAlmBitPos;
				rhcCommon.ChSetArr[this.ChCounter].ChLogAlmBitPosInt_Use = System.Convert.ToInt32(infoLogAlmBitPos, 16);

				//終了情報の作成
				rhcCommon.ChSetArr[this.ChCounter].ChEnd_Use = rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use;
				rhcCommon.HeaderChDict[this.ChCounter]["CEND"] = rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use;

				//個別にヘッダー情報を作る
				rhcCommon.PostSetVlueTypeFactor(this.ChCounter);
				rhcCommon.PostSetTrigFactor();
				rhcCommon.PostSetDataLavelFactor(this.ChCounter);
			}
		}
		#endregion

		#region HR_HR02_HZ_HZ02
		/// <summary>
		/// HRヘッダを読み込む
		/// </summary>
		/// <param name="bSectionEach">ヘッダーブロックバイトデータ</param>
		private void ReadHeaderMR6000_HR_HR02_HZ_HZ02(ReadHeaderCommon rhcCommon, byte[] bSectionEach, BinaryReader brMEM)
		{
			// Peeks at the following block for the unit and comment, restoring the position for
			// the main loop.
			byte[] bSectionEach2 = brMEM.ReadBytes(ReadHeaderMR6000.HEAD_BLOCK_SIZE);
			brMEM.BaseStream.Seek((-1 * ReadHeaderMR6000.HEAD_BLOCK_SIZE), System.IO.SeekOrigin.Current);

			// Field 1 holds a key such as "W3". Its first character selects the W or Z tables, and
			// the rest is the channel.
			string infoCh0 = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());

			rhcCommon.ChSetArr.Add(new ReadHeaderWaveChCommon());
			this.ChCounter = rhcCommon.ChSetArr.Count - 1;

			rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use = infoCh0;
			rhcCommon.HeaderChDict.Add(new Dictionary<string, string>());
			rhcCommon.HeaderChDict[this.ChCounter]["CBGN"] = infoCh0;

			string infoCh1 = string.Empty;
			string infoCh2 = string.Empty;
			string infoCh3 = string.Empty;
			string infoCh4 = string.Empty;

			//見た目通り
			infoCh1 = "FLOAT";
			infoCh2 = "CALC";
			infoCh3 = infoCh0;
			rhcCommon.ChSetArr[this.ChCounter].ChDataTypeString_Use = infoCh1;
			rhcCommon.HeaderChDict[this.ChCounter]["DTYP"] = infoCh1;
			//変換
			rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = 0;
			if (LoggerConstant.DicChDataType.ContainsKey(infoCh1) == true)
			{
				rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = LoggerConstant.DicChDataType[infoCh1];
			}
			//チャンネルデータラベル１
			rhcCommon.ChSetArr[this.ChCounter].ChDataLabel1_Use = infoCh2;
			rhcCommon.HeaderChDict[this.ChCounter]["LAB1"] = infoCh2;
			//チャンネルデータラベル２
			rhcCommon.ChSetArr[this.ChCounter].ChDataLabel2_Use = infoCh3;
			rhcCommon.HeaderChDict[this.ChCounter]["LAB2"] = infoCh3;
			//チャンネルデータラベル３
			rhcCommon.ChSetArr[this.ChCounter].ChDataLabel3_Use = infoCh4;
			rhcCommon.HeaderChDict[this.ChCounter]["LAB3"] = infoCh4;

			//チャンネル色
			string infoCh7 = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 4, ReadHeaderMR6000.HEAD_DATA_SIZE).Trim("\0".ToCharArray());
			string infoR1 = infoCh7.Substring(0, 3);
			string infoG1 = infoCh7.Substring(4, 3);
			string infoB1 = infoCh7.Substring(8, 3);
			string tmpinfoR1 = infoR1.Replace(" ", string.Empty);
			string tmpinfoG1 = infoG1.Replace(" ", string.Empty);
			string tmpinfoB1 = infoB1.Replace(" ", string.Empty);
			string tmpInfo1 = tmpinfoR1 + "," + tmpinfoG1 + "," + tmpinfoB1;
			rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringOctRGB_Use = tmpInfo1;
			rhcCommon.HeaderChDict[this.ChCounter]["DCOL"] = tmpInfo1;

			//変換
			string[] tmpDcols = tmpInfo1.Split(new char[] { ',' });
			int tmpInfoColorOctR = System.Convert.ToInt32(tmpDcols[0]);
			int tmpInfoColorOctG = System.Convert.ToInt32(tmpDcols[1]);
			int tmpInfoColorOctB = System.Convert.ToInt32(tmpDcols[2]);
			rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexRGB_NotUse = tmpInfoColorOctR.ToString("X2") + "," + tmpInfoColorOctG.ToString("X2") + "," + tmpInfoColorOctB.ToString("X2");
			rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexR_NotUse = tmpInfoColorOctR.ToString("X2");
			rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexG_NotUse = tmpInfoColorOctG.ToString("X2");
			rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexB_NotUse = tmpInfoColorOctB.ToString("X2");


			//チャンネルユニット名
			string infoCh11 = Encoding.Unicode.GetString(bSectionEach2, ReadHeaderMR6000.HEAD_DATA_SIZE * 13, ReadHeaderMR6000.HEAD_DATA_SIZE * 2).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChUnit_Use = infoCh11;
			rhcCommon.HeaderChDict[this.ChCounter]["CHUN"] = rhcCommon.ChSetArr[this.ChCounter].ChUnit_Use;

			//計算式
			string infoCh8 = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR6000.HEAD_DATA_SIZE * 11, ReadHeaderMR6000.HEAD_DATA_SIZE * 7).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChCalc_NotUse = infoCh8;
			rhcCommon.HeaderChDict[this.ChCounter]["CALC"] = infoCh8;

			//チャンネルのコメント
			string infoCh9 = Encoding.Unicode.GetString(bSectionEach2, ReadHeaderMR6000.HEAD_DATA_SIZE * 3, ReadHeaderMR6000.HEAD_DATA_SIZE * 8).Trim("\0".ToCharArray());
			rhcCommon.ChSetArr[this.ChCounter].ChComment_Use = infoCh9;
			rhcCommon.HeaderChDict[this.ChCounter]["CCOM"] = rhcCommon.ChSetArr[this.ChCounter].ChComment_Use;

			//区分
			string infoU = infoCh0.Substring(0, 1);
			string infoCh = infoCh0.Substring(1);
			// "W3" gives the key "0-3", which must match a W or Z entry that HW01 added with its
			// "0" prefix.
			string n1_1 = "0-" + infoCh;

			//区分
			string infoKbn = "2";
			// A kind other than W or Z keeps the size at "2" (4 bytes) and the offset at "000"
			// (0).
			if (infoU == "W")
			{
				infoKbn = Hw01W_RealCalcSizeWordTable[n1_1];
			}
			else if (infoU == "Z")
			{
				infoKbn = Hw01Z_WaveCalcSizeWordTable[n1_1];
			}

			//区分 * 2 = byte
			Int32 infoCh15 = System.Convert.ToInt32(infoKbn) * 2;

			//保存してあるデータ1つあたりのバイト数
			string tmpInfoCh15 = infoCh15.ToString();
			rhcCommon.ChSetArr[this.ChCounter].ChDataSizeString_Use = tmpInfoCh15;
			rhcCommon.HeaderChDict[this.ChCounter]["DSIZ"] = tmpInfoCh15;
			rhcCommon.ChSetArr[this.ChCounter].ChDataSizeInt_Use = System.Convert.ToInt32(tmpInfoCh15);

			//ストライプオフセット
			string infoValue = "000";

			//区分
			if (infoU == "W")
			{
				infoValue = Hw01W_RealCalcOffsetTable[n1_1];
			}
			else if (infoU == "Z")
			{
				infoValue = Hw01Z_WaveCalcOffsetTable[n1_1];
			}

			//ストライプオフセット
			string infoCh16 = infoValue;
			rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetString_Use = infoCh16;
			rhcCommon.HeaderChDict[this.ChCounter]["SOFS"] = infoCh16;
			rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetInt_Use = System.Convert.ToInt32(infoCh16);

			//終了コメント
			rhcCommon.ChSetArr[this.ChCounter].ChEnd_Use = rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use;
			rhcCommon.HeaderChDict[this.ChCounter]["CEND"] = rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use;

			//個別にヘッダー情報を作る
			rhcCommon.PostSetVlueTypeFactor(this.ChCounter);
			rhcCommon.PostSetTrigFactor();
			rhcCommon.PostSetDataLavelFactor(this.ChCounter);
		}
		#endregion
	}
}
