/*
 * Parses the header of a binary waveform file from a BinaryReader into a shared ReadHeaderCommon,
 * and does all of it inside the constructor. It reads a fixed 96-byte base block and then a table
 * of 48-byte section entries, whose hex addresses locate the info and data sections. It then seeks
 * to the info section and walks a counted list of records, each one a 6-byte text id, a 2-byte
 * length stored high byte first, and a text value. A dictionary sends each known id to a private
 * handler, which copies the value into file-wide fields or into the current channel: a CBGN record
 * opens a channel, later records fill the entry at ChCounter, and a CEND record closes it. Several
 * handlers depend on values set by earlier records, so the order of records in the file matters;
 * unknown ids, empty values and unparsable numbers are only counted, while any exception stops the
 * read and shows a message box.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Windows.Forms;

using BRILAVEL.GENNECT.One.TimeSeries.Import;


namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    /// <summary>
    /// The only non-private members are the constructor and the properties, so an instance is used
    /// by constructing it and then reading the counters to learn what was skipped or rejected
    /// during the parse.
    /// </summary>
    public class ReadHeaderHIOKIWV
    {
        #region プロパティ

        /// <summary>
        /// Index into rhcCommon.ChSetArr and rhcCommon.HeaderChDict of the channel that per-channel
        /// handlers write to; CBGN sets it to the last index, and CEND lowers it by one when it
        /// drops a channel, so it reaches -1 if the only channel is dropped.
        /// </summary>
        public int ChCounter { get; private set; } = 0;

        /// <summary>
        /// Counts records with a nonzero length whose trimmed id has no entry in the handler
        /// dictionary; their value bytes are still consumed, so the stream stays aligned.
        /// </summary>
        public int RecordIdNotExistCount { get; private set; } = 0;
        /// <summary>
        /// Counts records whose length field was 0; their handler is never called even for a known
        /// id, so the target field keeps whatever value it held before.
        /// </summary>
        public int RecordSizeZeroCount { get; private set; } = 0;
        /// <summary>
        /// Counts values rejected by double.TryParse in the thirteen handlers that use it (CHRT,
        /// CHOF, ADRT, ADOF, SCRT, SCOF, ADZR, ADFL, ADDV, NMUP, NMLO, DUPP, DLOW); integer and
        /// date fields parsed with Convert or DateTime.Parse throw instead and are not counted
        /// here.
        /// </summary>
        public int RecordDataErrorCount { get; private set; } = 0;

        /// <summary>
        /// RecordSizeInt, RecordIdString and RecordDetail describe the record being processed;
        /// handlers read them instead of decoding the byte array they receive, and after a failure
        /// they still hold the values shown in the error message.
        /// </summary>
        public int RecordSizeInt { get; private set; } = 0;
        /// <summary>
        /// Id with null bytes trimmed from both ends; a 6-byte id matches a 4-character dictionary
        /// key only when its two remaining bytes are nulls.
        /// </summary>
        public string RecordIdString { get; private set; } = string.Empty;
        /// <summary>
        /// Value decoded as shift_jis with nulls trimmed; handlers for free text decode the raw
        /// bytes again with CharCode_Use instead of using this string.
        /// </summary>
        public string RecordDetail { get; private set; } = string.Empty;

        public bool IsHarmChErase { get; private set; } = false;

        #endregion

        /// <summary>
        /// Reads the base block from the reader's current position and writes all results into
        /// rhcCommon. It returns normally even when parsing fails, so callers have to inspect the
        /// counters and the contents of rhcCommon rather than wait for an exception.
        /// </summary>
        public ReadHeaderHIOKIWV(BinaryReader brMEM, ReadHeaderCommon rhcCommon)
        {
            int exCounter = 0;
            // Cleared before anything is read, so that a failure in the base block or section
            // table shows an empty id and value in the error message.
            this.RecordIdString = string.Empty;
            this.RecordDetail = string.Empty;

            // All steps share one try block: the first exception anywhere, for example a
            // FormatException from Convert on empty or non-numeric text or a short read at the end
            // of the stream, abandons every remaining record and leaves rhcCommon only partly
            // filled.
            try
            {
                byte[] bMEM_Temp = null;


                // 基本情報
                bMEM_Temp = brMEM.ReadBytes(96);

                // COM_BASE_INFO
                rhcCommon.InfoHeaderID_Use = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 0, 8).Trim("\0".ToCharArray());
                // Base block layout by byte offset: 0 header id (8), 8 (8), 16 (16), 32 (8), 40
                // model name (8), 48 firmware (16), 64 serial (16), 80 (8), 88 section count as
                // text (4), 92 model name suffix (4); each field is shift_jis text with its null
                // padding trimmed.
                rhcCommon.InfoFalsification_NotUse = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 8, 8).Trim("\0".ToCharArray());
                rhcCommon.InfoCrcMd5_NotUse = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 16, 16).Trim("\0".ToCharArray());
                rhcCommon.InfoFileFormatVersion_NotUse = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 32, 8).Trim("\0".ToCharArray());
                rhcCommon.InfoModelName_Use = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 40, 8).Trim("\0".ToCharArray());
                // The model name joins the 8 bytes at offset 40 with the 4 bytes at offset 92, and
                // each part is trimmed on its own, so null padding at the end of the first part
                // never ends up between the two.
                rhcCommon.InfoModelName_Use += Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 92, 4).Trim("\0".ToCharArray());
                rhcCommon.InfoFirmwareVersion_Use = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 48, 16).Trim("\0".ToCharArray());
                rhcCommon.InfoSerialNo_Use = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 64, 16).Trim("\0".ToCharArray());
                rhcCommon.InfoFileKind_NotUse = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 80, 8).Trim("\0".ToCharArray());
                rhcCommon.InfoSectionNumString_Use = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 88, 4).Trim("\0".ToCharArray());
                // The section count is decimal text; an empty or non-digit field throws here,
                // before any section entry is read.
                rhcCommon.InfoSectionNumInt_Use = Convert.ToInt32(rhcCommon.InfoSectionNumString_Use);

                // COM_BASE_SECTION
                for (int scL = 0; scL < rhcCommon.InfoSectionNumInt_Use; scL++)
                {
                    // 1つのセクション
                    bMEM_Temp = brMEM.ReadBytes(48);

                    // Each 48-byte section entry holds a 16-byte id, a 16-byte address and a
                    // 16-byte size, all stored as text.
                    string memSectionId_Use = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 0, 16).Trim("\0".ToCharArray());
                    string memSectionAddressString_Use = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 16, 16).Trim("\0".ToCharArray());
                    // Address and size are parsed as hexadecimal text, so "400" gives 1024 and
                    // "1A" gives 26; non-hex characters throw.
                    int memSectionAddressInt_Use = Convert.ToInt32(memSectionAddressString_Use, 16);
                    string memSectionSizeString_Use = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 32, 16).Trim("\0".ToCharArray());
                    int memSectionSizeInt_Use = Convert.ToInt32(memSectionSizeString_Use, 16);

                    // 値追加
                    rhcCommon.MemSectionSetArr.Add(new ReadHeaderSectionCommon()
                    {
                        MemSectionId_Use = memSectionId_Use,
                        MemSectionAddressString_Use = memSectionAddressString_Use,
                        MemSectionAddressInt_Use = memSectionAddressInt_Use,
                        MemSectionSizeString_Use = memSectionSizeString_Use,
                        MemSectionSizeInt_Use = memSectionSizeInt_Use,
                    });

                    // 特定IDの場合は、別で覚えておく
                    if (memSectionId_Use == "COM_INFO_WAVE")
                    {
                        // Only COM_INFO_WAVE and COM_DATA_WAVE are copied to dedicated fields, and
                        // a later entry with the same id overwrites the earlier one; if an id is
                        // absent, its field keeps whatever rhcCommon held before this constructor
                        // ran.
                        rhcCommon.SectionInfoWaveAddress_Use = memSectionAddressInt_Use;
                        rhcCommon.SectionInfoWaveSize_Use = memSectionSizeInt_Use;
                    }
                    else if (memSectionId_Use == "COM_DATA_WAVE")
                    {
                        // SectionDataWaveAddress_Use is read later by the SSIZ handler to derive
                        // the sample count in stripe mode.
                        rhcCommon.SectionDataWaveAddress_Use = memSectionAddressInt_Use;
                        rhcCommon.SectionDataWaveSize_Use = memSectionSizeInt_Use;
                    }

                }


                // ヘッダ情報
                brMEM.BaseStream.Seek(rhcCommon.SectionInfoWaveAddress_Use, SeekOrigin.Begin);

                // COM_INFO_WAVE(ヘッダ)の 1行
                bMEM_Temp = brMEM.ReadBytes(48);
                // After the seek, a 48-byte row gives the section identifier, a size and a record
                // count. The records start directly after this row, so the loop below reads on
                // without any further seek.
                rhcCommon.ComInfoIdentifier_Use = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 0, 16).Trim("\0".ToCharArray());
                rhcCommon.ComInfoSizeString_Use = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 16, 16).Trim("\0".ToCharArray());
                // Both numbers in this row are decimal text, unlike the hexadecimal address and
                // size in the section table.
                rhcCommon.ComInfoSizeInt_Use = Convert.ToInt32(rhcCommon.ComInfoSizeString_Use);
                rhcCommon.ComInfoRecordNumString_Use = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 32, 16).Trim("\0".ToCharArray());
                // ComInfoRecordNumInt_Use alone bounds the record loop; a count of 0 skips every
                // record and leaves all header fields untouched.
                rhcCommon.ComInfoRecordNumInt_Use = Convert.ToInt32(rhcCommon.ComInfoRecordNumString_Use);

                // COM_INFO_WAVE(ヘッダ)
                Dictionary<string, Action<ReadHeaderCommon, byte[]>> dicHeaderInfoAnalyzeActsWV = new Dictionary<string, Action<ReadHeaderCommon, byte[]>>()
                {
                    { "FVER", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_FVER) },
                    { "CODE", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CODE) },
                    { "FTYP", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_FTYP) },
                    { "MDEL", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_MDEL) },
                    { "MVER", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_MVER) },
                    { "SERI", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_SERI) },
                    { "TCOM", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_TCOM) },
                    { "SAMP", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_SAMP) },
                    { "SECO", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_SECO) },
                    { "DNUM", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_DNUM) },
                    { "TTIM", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_TTIM) },
                    { "TENA", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_TENA) },
                    { "TPOS", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_TPOS) },
                    { "FTOP", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_FTOP) },
                    { "TZON", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_TZON) },
                    { "ORDR", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ORDR) },
                    { "ENDI", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ENDI) },
                    { "CNM1", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CNM1) },
                    { "CNM2", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CNM2) },
                    { "SSIZ", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_SSIZ) },
                    { "TSTP", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_TSTP) },
                    { "DMOD", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_DMOD) },
                    { "ENUM", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ENUM) },
                    { "ELAB", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ELAB) },
                    { "WIRE", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_WIRE) },
                    { "CBGN", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CBGN) },
                    { "DTYP", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_DTYP) },
                    { "DSIZ", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_DSIZ) },
                    { "DPOS", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_DPOS) },
                    { "SOFS", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_SOFS) },
                    { "LPOS", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_LPOS) },
                    { "BOFS", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_BOFS) },
                    { "BCNM", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_BCNM) },
                    { "BCSZ", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_BCSZ) },
                    { "BCAR", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_BCAR) },
                    { "TSFM", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_TSFM) },
                    { "LAB1", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_LAB1) },
                    { "LAB2", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_LAB2) },
                    { "LAB3", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_LAB3) },
                    { "CCOM", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CCOM) },
                    { "CHRT", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CHRT) },
                    { "CHOF", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CHOF) },
                    { "CHUN", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CHUN) },
                    { "CHDG", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CHDG) },
                    { "ADRT", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ADRT) },
                    { "ADOF", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ADOF) },
                    { "ADUN", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ADUN) },
                    { "ADDG", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ADDG) },
                    { "CPRB", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CPRB) },
                    { "CIVT", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CIVT) },
                    { "CVRT", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CVRT) },
                    { "SCAL", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_SCAL) },
                    { "SCRT", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_SCRT) },
                    { "SCOF", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_SCOF) },
                    { "SCUN", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_SCUN) },
                    { "ADBT", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ADBT) },
                    { "ADMK", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ADMK) },
                    { "ADZR", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ADZR) },
                    { "ADFL", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ADFL) },
                    { "ADDV", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_ADDV) },
                    { "NMUP", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_NMUP) },
                    { "NMLO", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_NMLO) },
                    { "SPCL", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_SPCL) },
                    { "CSMP", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CSMP) },
                    { "CSEC", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CSEC) },
                    { "DUPP", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_DUPP) },
                    { "DLOW", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_DLOW) },
                    { "DENA", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_DENA) },
                    { "DCOL", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_DCOL) },
                    { "DMAG", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_DMAG) },
                    { "DZER", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_DZER) },
                    { "CRNG", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CRNG) },
                    { "CUNM", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CUNM) },
                    { "CIPT", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CIPT) },
                    { "CRMS", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CRMS) },
                    { "CLPF", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CLPF) },
                    { "CAAF", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CAAF) },
                    { "CCPL", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CCPL) },
                    { "CALC", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CALC) },
                    { "CEND", new Action<ReadHeaderCommon, byte[]>(this.ReadHeaderHIOKIWV_CEND) },
                };

                // フィールド定義に依存しない形で、変数に割り当てる
                this.ChCounter = 0;
                // Counters restart at zero for each parse; because ChCounter also starts at 0, a
                // channel record that comes before any CBGN writes to index 0 of ChSetArr, or
                // throws when that list has no entry yet.
                this.RecordIdNotExistCount = 0;
                this.RecordSizeZeroCount = 0;
                this.RecordDataErrorCount = 0;

                // Records are read back to back as a 6-byte id, a 2-byte length and then exactly
                // that many value bytes, so one wrong length misaligns every record after it.
                for (int i = 0; i < rhcCommon.ComInfoRecordNumInt_Use; i++)
                {
                    // レコードID
                    bMEM_Temp = brMEM.ReadBytes(6);
                    this.RecordIdString = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 0, 6).Trim("\0".ToCharArray());

                    // 値のサイズ
                    bMEM_Temp = brMEM.ReadBytes(2);
                    // The length is stored high byte first; reversing before BitConverter.ToInt16
                    // decodes it on little-endian hosts, so bytes 00 0A become 0A 00 and give 10.
                    Array.Reverse(bMEM_Temp);
                    // ToInt16 is signed, so a stored length of 0x8000 or more becomes negative,
                    // the following ReadBytes throws, and the parse ends in the catch.
                    this.RecordSizeInt = BitConverter.ToInt16(bMEM_Temp, 0);

                    // 値詳細
                    bMEM_Temp = brMEM.ReadBytes(this.RecordSizeInt);
                    // If the stream ends early, ReadBytes returns fewer bytes than RecordSizeInt
                    // and GetString throws, which also ends the parse.
                    this.RecordDetail = Encoding.GetEncoding("shift_jis").GetString(bMEM_Temp, 0, this.RecordSizeInt).Trim("\0".ToCharArray());

                    // レコードの値がある
                    if (this.RecordSizeInt != 0)
                    {
                        // IDは有効である
                        if (dicHeaderInfoAnalyzeActsWV.ContainsKey(this.RecordIdString))
                        {
                            // チャンネルデータのIDはList扱い
                            dicHeaderInfoAnalyzeActsWV[this.RecordIdString](rhcCommon, bMEM_Temp);
                        }
                        else
                        {
                            // The unknown record has already been consumed, so the next iteration
                            // starts at the next record's id.
                            this.RecordIdNotExistCount += 1;
                        }
                    }
                    else
                    {
                        // A zero-length record still consumed its id and length bytes, and
                        // RecordDetail is empty for it.
                        this.RecordSizeZeroCount += 1;
                    }
                }
            }
            catch
            {
                exCounter++;

                // The message shows the id and value of the last record that was read; the
                // exception itself is discarded and is not passed to the caller.
                string debugMsg = "ErrorRecord";
                debugMsg += "\r\n" + this.RecordIdString + "\r\n" + this.RecordDetail;

                // MessageBox.Show opens a modal dialog; once it is closed, the constructor returns
                // with rhcCommon filled only as far as the parse got.
                MessageBox.Show(debugMsg);
            }
        }

        /// <summary>
        /// Text-only file-wide records such as this one store the shift_jis value in a named
        /// property and under their own id in HeaderCommDict, so the dictionary keeps every such
        /// record as text; a repeated id overwrites the earlier value.
        /// </summary>
        private void ReadHeaderHIOKIWV_FVER(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.FormatVersion_NotUse = this.RecordDetail;
            rhcCommon.HeaderCommDict["FVER"] = this.RecordDetail;
        }
        /// <summary>
        /// CharCode_Use is passed to StringEncode by TCOM, CCOM, CHUN, ADUN, SCUN and CRNG, so only
        /// those of these records that come after CODE in the file are decoded with the encoding
        /// named here.
        /// </summary>
        private void ReadHeaderHIOKIWV_CODE(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.CharCode_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["CODE"] = this.RecordDetail;
        }
        /// <summary>
        /// Stored only as text; nothing in this class reads FileData_NotUse again.
        /// </summary>
        private void ReadHeaderHIOKIWV_FTYP(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.FileData_NotUse = this.RecordDetail;
            rhcCommon.HeaderCommDict["FTYP"] = this.RecordDetail;
        }

        /// <summary>
        /// The model name from this record goes to ModelName_Use, separate from InfoModelName_Use
        /// taken from the base block, so both values are kept side by side.
        /// </summary>
        private void ReadHeaderHIOKIWV_MDEL(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ModelName_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["MDEL"] = this.RecordDetail;
        }
        /// <summary>
        /// Firmware text kept apart from InfoFirmwareVersion_Use of the base block, in the same way
        /// as the model name.
        /// </summary>
        private void ReadHeaderHIOKIWV_MVER(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.FirmwareVersion_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["MVER"] = this.RecordDetail;
        }
        /// <summary>
        /// Serial number text kept apart from InfoSerialNo_Use of the base block.
        /// </summary>
        private void ReadHeaderHIOKIWV_SERI(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.SerialNo_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["SERI"] = this.RecordDetail;
        }
        /// <summary>
        /// Free text is decoded again from the raw bytes with StringEncode and CharCode_Use rather
        /// than taken from RecordDetail, and the dictionary receives that decoded string as well.
        /// </summary>
        private void ReadHeaderHIOKIWV_TCOM(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.TitleComment_NotUse = rhcCommon.StringEncode(bMEM, this.RecordSizeInt, rhcCommon.CharCode_Use);
            rhcCommon.HeaderCommDict["TCOM"] = rhcCommon.TitleComment_NotUse;

        }
        /// <summary>
        /// EXTERNAL, and any value containing OPTIONAL, sets the interval text to "1" and keeps the
        /// raw value as the interval type; any other value is taken as the interval number with
        /// type NORMAL, so "10" gives interval "10".
        /// </summary>
        private void ReadHeaderHIOKIWV_SAMP(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            if (this.RecordDetail == "EXTERNAL")
            {
                rhcCommon.IntervalString_Use = "1";
                rhcCommon.IntervalTypeString_Use = this.RecordDetail;      // "EXTERNAL";

            }
            else if (this.RecordDetail.Contains("OPTIONAL"))
            {
                rhcCommon.IntervalString_Use = "1";
                rhcCommon.IntervalTypeString_Use = this.RecordDetail;      // "OPTIONAL"
            }
            else
            {
                rhcCommon.IntervalString_Use = this.RecordDetail;
                rhcCommon.IntervalTypeString_Use = "NORMAL";
            }
            rhcCommon.HeaderCommDict["SAMP"] = this.RecordDetail;
        }
        private void ReadHeaderHIOKIWV_SECO(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.IntervalUnitString_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["SECO"] = this.RecordDetail;

            double interval = Convert.ToDouble(rhcCommon.IntervalString_Use);
            double ansIntervalDouble = 1;
            // These defaults remain when the unit matches none of the branches: 1 second and 1e10,
            // regardless of the interval number.
            double ansIntervalCount100psDouble = 10000000000;

            if (rhcCommon.IntervalUnitString_Use == "h" || rhcCommon.IntervalUnitString_Use == "H")
            {
                // Every branch sets the second value to 1e10 times the first: for interval 5 with
                // unit ms, 5 / 1000 gives 0.005, and 10000000 * 5 gives 5e7, which equals 1e10 *
                // 0.005.
                ansIntervalDouble = interval * 3600;
                ansIntervalCount100psDouble = 10000000000 * interval * 3600;
            }
            else if (rhcCommon.IntervalUnitString_Use == "min" || rhcCommon.IntervalUnitString_Use == "MIN")
            {
                ansIntervalDouble = interval * 60;
                ansIntervalCount100psDouble = 10000000000 * interval * 60;
            }
            else if (rhcCommon.IntervalUnitString_Use == "s" || rhcCommon.IntervalUnitString_Use == "S")
            {
                ansIntervalDouble = interval;
                ansIntervalCount100psDouble = 10000000000 * interval;
            }
            else if (rhcCommon.IntervalUnitString_Use == "ms" || rhcCommon.IntervalUnitString_Use == "MS")
            {
                ansIntervalDouble = interval / 1000;
                ansIntervalCount100psDouble = 10000000 * interval;
            }
            else if (rhcCommon.IntervalUnitString_Use == "us" || rhcCommon.IntervalUnitString_Use == "US")
            {
                ansIntervalDouble = interval / 1000000;
                ansIntervalCount100psDouble = 10000 * interval;
            }
            else if (rhcCommon.IntervalUnitString_Use == "ns" || rhcCommon.IntervalUnitString_Use == "NS")
            {
                ansIntervalDouble = interval / 1000000000;
                ansIntervalCount100psDouble = 10 * interval;
            }
            else if (rhcCommon.IntervalUnitString_Use == "ps" || rhcCommon.IntervalUnitString_Use == "PS")
            {
                ansIntervalDouble = interval / 1000000000000;
                // Interval / 1e12 seconds times 1e10 reduces to interval / 100, so an interval of
                // 250 gives 2.5.
                ansIntervalCount100psDouble = 1 * interval / 100;
            }
            // Unit matching is case-sensitive apart from the two spellings listed, so "Ms" falls
            // through to the defaults.
            rhcCommon.IntervalDouble_Use = ansIntervalDouble;
            rhcCommon.IntervalCount100psDouble_Use = ansIntervalCount100psDouble;

        }
        /// <summary>
        /// Convert.ToInt64 throws on non-digit text; SSIZ may later replace the string, the
        /// dictionary entry and the number.
        /// </summary>
        private void ReadHeaderHIOKIWV_DNUM(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.DataNumString_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["DNUM"] = this.RecordDetail;

            rhcCommon.DataNumLong_Use = Convert.ToInt64(this.RecordDetail);
        }
        /// <summary>
        /// DateTime.Parse uses the current culture and throws on unrecognised text, which ends the
        /// parse.
        /// </summary>
        private void ReadHeaderHIOKIWV_TTIM(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.TrigTimeString_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["TTIM"] = this.RecordDetail;

            rhcCommon.TrigTimeDateTime_Use = DateTime.Parse(this.RecordDetail);
        }
        /// <summary>
        /// Stored only as text, with no parsing and no check of the value.
        /// </summary>
        private void ReadHeaderHIOKIWV_TENA(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.TrigEnable_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["TENA"] = this.RecordDetail;

        }
        /// <summary>
        /// Convert.ToInt64 throws on empty or non-digit text, ending the parse.
        /// </summary>
        private void ReadHeaderHIOKIWV_TPOS(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.TrigPosString_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["TPOS"] = this.RecordDetail;

            rhcCommon.TrigPosLong_Use = Convert.ToInt64(this.RecordDetail);
        }
        /// <summary>
        /// Same Int64 conversion as TPOS; a failure ends the parse rather than being counted.
        /// </summary>
        private void ReadHeaderHIOKIWV_FTOP(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.FileWaveTopNoString_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["FTOP"] = this.RecordDetail;

            rhcCommon.FileWaveTopNoLong_Use = Convert.ToInt64(this.RecordDetail);
        }
        /// <summary>
        /// Stored only as text; the value is not applied to TTIM or to any other time field.
        /// </summary>
        private void ReadHeaderHIOKIWV_TZON(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.TimeZone_NoUse = this.RecordDetail;
            rhcCommon.HeaderCommDict["TZON"] = this.RecordDetail;

        }
        /// <summary>
        /// DataArrangementString_Use decides in SSIZ whether the sample count is recalculated, so
        /// ORDR has to come before SSIZ for that to happen.
        /// </summary>
        private void ReadHeaderHIOKIWV_ORDR(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.DataArrangementString_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["ORDR"] = this.RecordDetail;

            // 値を使用
            rhcCommon.DataArrangementInt_Use = 0;       // Default

            // Text missing from the LoggerConstant table falls back to 0 and is not counted in
            // RecordDataErrorCount.
            if (LoggerConstant.DiceDataArrangement.ContainsKey(this.RecordDetail))
            {
                rhcCommon.DataArrangementInt_Use = LoggerConstant.DiceDataArrangement[this.RecordDetail];
            }
        }
        /// <summary>
        /// Same lookup pattern as ORDR, but against the endian table; unknown text leaves 0.
        /// </summary>
        private void ReadHeaderHIOKIWV_ENDI(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.DataEndiantString_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["ENDI"] = this.RecordDetail;

            // 値を使用
            rhcCommon.DataEndiantInt_Use = 0;       // Default

            if (LoggerConstant.DiceDataEndian.ContainsKey(this.RecordDetail))
            {
                rhcCommon.DataEndiantInt_Use = LoggerConstant.DiceDataEndian[this.RecordDetail];
            }
        }
        /// <summary>
        /// Convert.ToInt32 throws on non-integer text, as it does for CNM2.
        /// </summary>
        private void ReadHeaderHIOKIWV_CNM1(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChNumMatomeString_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["CNM1"] = this.RecordDetail;

            rhcCommon.ChNumMatomeInt_Use = Convert.ToInt32(this.RecordDetail);
        }
        /// <summary>
        /// CEND lowers ChNumKobetuInt_Use by one for each channel it removes, so the value parsed
        /// here can shrink after the record itself has been read.
        /// </summary>
        private void ReadHeaderHIOKIWV_CNM2(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChNumKobetuString_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["CNM2"] = this.RecordDetail;

            rhcCommon.ChNumKobetuInt_Use = Convert.ToInt32(this.RecordDetail);
        }
        /// <summary>
        /// In stripe mode the sample count is derived as (file size minus data section address) /
        /// stripe size, and it replaces the DNUM value when different: 1,000,000 bytes, address
        /// 2,048 and stripe 16 give 997,952 / 16 = 62,372.
        /// </summary>
        private void ReadHeaderHIOKIWV_SSIZ(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.StripeSizeString_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["SSIZ"] = this.RecordDetail;

            rhcCommon.StripeSizeInt_Use = Convert.ToInt32(this.RecordDetail);


            // ストライプの場合、SSIZをベースに、DataNumを計算
            if (rhcCommon.DataArrangementString_Use == "STRIPE")
            {
                // FileSize_Use is not set in this class, so rhcCommon has to carry the file size
                // before construction for this step to run.
                long inpFileSize = rhcCommon.FileSize_Use;
                int inpSectionDataWaveAddress = rhcCommon.SectionDataWaveAddress_Use;
                int inpStripeSize = rhcCommon.StripeSizeInt_Use;

                // Any zero input skips the recalculation and keeps the DNUM value; the integer
                // division drops a trailing partial stripe.
                if (inpFileSize != 0 && inpSectionDataWaveAddress != 0 && inpStripeSize != 0)
                {
                    long dataSize = inpFileSize - inpSectionDataWaveAddress;
                    long DataNumLong_Calc = dataSize / (long)inpStripeSize;

                    // The string, the dictionary entry and the number are replaced together so
                    // that all three agree.
                    if (DataNumLong_Calc != rhcCommon.DataNumLong_Use)
                    {
                        rhcCommon.DataNumString_Use = DataNumLong_Calc.ToString();
                        rhcCommon.HeaderCommDict["DNUM"] = DataNumLong_Calc.ToString();

                        rhcCommon.DataNumLong_Use = DataNumLong_Calc;
                    }
                }
            }
        }
        /// <summary>
        /// Stored only as text; no time parsing is done.
        /// </summary>
        private void ReadHeaderHIOKIWV_TSTP(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.TimeStamp_NotUse = this.RecordDetail;
            rhcCommon.HeaderCommDict["TSTP"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text, both on rhcCommon and in HeaderCommDict.
        /// </summary>
        private void ReadHeaderHIOKIWV_DMOD(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChDataMode_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["DMOD"] = this.RecordDetail;

        }
        /// <summary>
        /// Convert.ToInt32 throws on non-integer text, ending the parse.
        /// </summary>
        private void ReadHeaderHIOKIWV_ENUM(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChEnvelopeUnitString_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["ENUM"] = this.RecordDetail;

            rhcCommon.ChEnvelopeUnitInt_Use = Convert.ToInt32(this.RecordDetail);
        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_ELAB(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChEnvelopeLabel_NotUse = this.RecordDetail;
            rhcCommon.HeaderCommDict["ELAB"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_WIRE(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.WireInfo_Use = this.RecordDetail;
            rhcCommon.HeaderCommDict["WIRE"] = this.RecordDetail;

        }
        /// <summary>
        /// Opens a channel: appends a new entry to ChSetArr and a new dictionary to HeaderChDict,
        /// so both lists keep the same index, and points ChCounter at the new entry; every
        /// per-channel record up to CEND writes there.
        /// </summary>
        private void ReadHeaderHIOKIWV_CBGN(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // チャンネル数の格納
            rhcCommon.ChSetArr.Add(new ReadHeaderWaveChCommon());

            // Taking Count - 1 rather than incrementing keeps ChCounter matched to the list even
            // after CEND has removed an entry.
            this.ChCounter = rhcCommon.ChSetArr.Count - 1;

            rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use = this.RecordDetail;
            // Each channel gets its own dictionary, so the same record id can appear once for each
            // channel without colliding.
            rhcCommon.HeaderChDict.Add(new Dictionary<string, string>());
            rhcCommon.HeaderChDict[this.ChCounter]["CBGN"] = this.RecordDetail;
        }
        /// <summary>
        /// CEND compares the raw type string to decide whether to drop the channel; the numeric
        /// code comes from LoggerConstant.DicChDataType, with 0 for unknown text.
        /// </summary>
        private void ReadHeaderHIOKIWV_DTYP(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChDataTypeString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["DTYP"] = this.RecordDetail;

            // 値を使用
            rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = 0;       // Default

            if (LoggerConstant.DicChDataType.ContainsKey(this.RecordDetail))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = LoggerConstant.DicChDataType[this.RecordDetail];
            }
        }
        /// <summary>
        /// The integer fields of a channel (DSIZ, DPOS, SOFS, BOFS, BCNM, BCSZ, BCAR, CHDG, ADDG)
        /// use Convert.ToInt32, so a decimal point or empty text throws and ends the parse rather
        /// than being counted.
        /// </summary>
        private void ReadHeaderHIOKIWV_DSIZ(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChDataSizeString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["DSIZ"] = this.RecordDetail;

            rhcCommon.ChSetArr[this.ChCounter].ChDataSizeInt_Use = Convert.ToInt32(this.RecordDetail);
        }
        /// <summary>
        /// Decimal integer conversion, as with DSIZ.
        /// </summary>
        private void ReadHeaderHIOKIWV_DPOS(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChDataPosLayoutNoString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["DPOS"] = this.RecordDetail;

            rhcCommon.ChSetArr[this.ChCounter].ChDataPosLayoutNoInt_Use = Convert.ToInt32(this.RecordDetail);

        }
        /// <summary>
        /// Decimal integer conversion, as with DSIZ.
        /// </summary>
        private void ReadHeaderHIOKIWV_SOFS(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["SOFS"] = this.RecordDetail;

            rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetInt_Use = Convert.ToInt32(this.RecordDetail);
        }
        /// <summary>
        /// Unlike the other channel integers, this one is parsed as hexadecimal, so "1F" gives 31
        /// and "10" gives 16.
        /// </summary>
        private void ReadHeaderHIOKIWV_LPOS(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChLogAlmBitPosString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["LPOS"] = this.RecordDetail;

            // ＷＶＦのヘッダー：0x表現無し　のため
            rhcCommon.ChSetArr[this.ChCounter].ChLogAlmBitPosInt_Use = Convert.ToInt32(this.RecordDetail, 16);
        }
        /// <summary>
        /// Decimal integer conversion, as with DSIZ.
        /// </summary>
        private void ReadHeaderHIOKIWV_BOFS(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChBlockOffsetString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["BOFS"] = this.RecordDetail;

            rhcCommon.ChSetArr[this.ChCounter].ChBlockOffsetInt_Use = Convert.ToInt32(this.RecordDetail);
        }
        /// <summary>
        /// Decimal integer conversion, as with DSIZ.
        /// </summary>
        private void ReadHeaderHIOKIWV_BCNM(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChBlockDataNumString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["BCNM"] = this.RecordDetail;

            rhcCommon.ChSetArr[this.ChCounter].ChBlockDataNumInt_Use = Convert.ToInt32(this.RecordDetail);
        }
        /// <summary>
        /// Decimal integer conversion, as with DSIZ.
        /// </summary>
        private void ReadHeaderHIOKIWV_BCSZ(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChBlockDataSizeString_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["BCSZ"] = this.RecordDetail;

            rhcCommon.ChSetArr[this.ChCounter].ChBlockDataSizeInt_NotUse = Convert.ToInt32(this.RecordDetail);
        }
        /// <summary>
        /// Decimal integer conversion, as with DSIZ.
        /// </summary>
        private void ReadHeaderHIOKIWV_BCAR(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChBlockDataAreaString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["BCAR"] = this.RecordDetail;

            rhcCommon.ChSetArr[this.ChCounter].ChBlockDataAreaInt_Use = Convert.ToInt32(this.RecordDetail);
        }
        /// <summary>
        /// Stored only as text on the current channel and in its dictionary.
        /// </summary>
        private void ReadHeaderHIOKIWV_TSFM(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChTimeStamp_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["TSFM"] = this.RecordDetail;

        }
        /// <summary>
        /// Label records store the value on the current channel and under the same key in that
        /// channel's dictionary; they need a preceding CBGN to have a valid target.
        /// </summary>
        private void ReadHeaderHIOKIWV_LAB1(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChDataLabel1_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["LAB1"] = this.RecordDetail;

        }
        /// <summary>
        /// Same storage pattern as LAB1.
        /// </summary>
        private void ReadHeaderHIOKIWV_LAB2(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChDataLabel2_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["LAB2"] = this.RecordDetail;

        }
        /// <summary>
        /// Same storage pattern as LAB1.
        /// </summary>
        private void ReadHeaderHIOKIWV_LAB3(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChDataLabel3_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["LAB3"] = this.RecordDetail;

        }
        /// <summary>
        /// Like TCOM, decoded again from the raw bytes with CharCode_Use, and the dictionary stores
        /// the decoded string.
        /// </summary>
        private void ReadHeaderHIOKIWV_CCOM(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChComment_Use = rhcCommon.StringEncode(bMEM, this.RecordSizeInt, rhcCommon.CharCode_Use);
            rhcCommon.HeaderChDict[this.ChCounter]["CCOM"] = rhcCommon.ChSetArr[this.ChCounter].ChComment_Use;

        }
        /// <summary>
        /// A failed parse leaves ChRateDouble_Use at its previous value and only raises
        /// RecordDataErrorCount; double.TryParse uses the current culture, so how a decimal
        /// separator is read depends on the machine settings.
        /// </summary>
        private void ReadHeaderHIOKIWV_CHRT(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChRateString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CHRT"] = this.RecordDetail;

            // 変換成功
            double ChRateCvt;
            // TryParse is used here instead of Convert, so a bad value is counted and the parse
            // continues.
            if (double.TryParse(this.RecordDetail, out ChRateCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChRateDouble_Use = ChRateCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Same TryParse pattern as CHRT, applied to the offset.
        /// </summary>
        private void ReadHeaderHIOKIWV_CHOF(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChOffsetString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CHOF"] = this.RecordDetail;

            // 変換成功
            double ChOffsetCvt;
            if (double.TryParse(this.RecordDetail, out ChOffsetCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChOffsetDouble_Use = ChOffsetCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Decoded again from the raw bytes with CharCode_Use, like TCOM.
        /// </summary>
        private void ReadHeaderHIOKIWV_CHUN(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChUnit_Use = rhcCommon.StringEncode(bMEM, this.RecordSizeInt, rhcCommon.CharCode_Use);
            rhcCommon.HeaderChDict[this.ChCounter]["CHUN"] = rhcCommon.ChSetArr[this.ChCounter].ChUnit_Use;

        }
        /// <summary>
        /// Decimal integer conversion, as with DSIZ.
        /// </summary>
        private void ReadHeaderHIOKIWV_CHDG(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChDigitString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CHDG"] = this.RecordDetail;

            rhcCommon.ChSetArr[this.ChCounter].ChDigitInt_Use = Convert.ToInt32(this.RecordDetail);
        }
        /// <summary>
        /// Same TryParse pattern as CHRT.
        /// </summary>
        private void ReadHeaderHIOKIWV_ADRT(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChAdRateString_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["ADRT"] = this.RecordDetail;

            // 変換成功
            double ChAdRateCvt;
            if (double.TryParse(this.RecordDetail, out ChAdRateCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChAdRateDouble_NotUse = ChAdRateCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Same TryParse pattern as CHRT.
        /// </summary>
        private void ReadHeaderHIOKIWV_ADOF(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChAdOffsetString_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["ADOF"] = this.RecordDetail;

            // 変換成功
            double ChAdOffsetCvt;
            if (double.TryParse(this.RecordDetail, out ChAdOffsetCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChAdOffsetDouble_NotUse = ChAdOffsetCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Decoded again from the raw bytes with CharCode_Use, like TCOM.
        /// </summary>
        private void ReadHeaderHIOKIWV_ADUN(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChAdUnit_NotUse = rhcCommon.StringEncode(bMEM, this.RecordSizeInt, rhcCommon.CharCode_Use);
            rhcCommon.HeaderChDict[this.ChCounter]["ADUN"] = rhcCommon.ChSetArr[this.ChCounter].ChAdUnit_NotUse;

        }
        /// <summary>
        /// Decimal integer conversion, as with DSIZ.
        /// </summary>
        private void ReadHeaderHIOKIWV_ADDG(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChAdDigitString_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["ADDG"] = this.RecordDetail;

            rhcCommon.ChSetArr[this.ChCounter].ChAdDigitInt_NotUse = Convert.ToInt32(this.RecordDetail);
        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_CPRB(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChProbeRatio_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CPRB"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_CIVT(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChInvert_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CIVT"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_CVRT(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChVernierRate_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CVRT"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text; the scaling rate, offset and unit come from their own records.
        /// </summary>
        private void ReadHeaderHIOKIWV_SCAL(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChScaling_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["SCAL"] = this.RecordDetail;

        }
        /// <summary>
        /// Same TryParse pattern as CHRT.
        /// </summary>
        private void ReadHeaderHIOKIWV_SCRT(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChScalingRateString_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["SCRT"] = this.RecordDetail;

            // 変換成功
            double ChScalingRateCvt;
            if (double.TryParse(this.RecordDetail, out ChScalingRateCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChScalingRateDouble_NotUse = ChScalingRateCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Same TryParse pattern as CHRT.
        /// </summary>
        private void ReadHeaderHIOKIWV_SCOF(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChScalingOffsetString_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["SCOF"] = this.RecordDetail;

            // 変換成功
            double ChScalingOffsetCvt;
            if (double.TryParse(this.RecordDetail, out ChScalingOffsetCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChScalingOffsetDouble_NotUse = ChScalingOffsetCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Decoded again from the raw bytes with CharCode_Use, like TCOM.
        /// </summary>
        private void ReadHeaderHIOKIWV_SCUN(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChScalingUnit_NotUse = rhcCommon.StringEncode(bMEM, this.RecordSizeInt, rhcCommon.CharCode_Use);
            rhcCommon.HeaderChDict[this.ChCounter]["SCUN"] = rhcCommon.ChSetArr[this.ChCounter].ChScalingUnit_NotUse;

        }
        /// <summary>
        /// Stored only as text, with no numeric conversion.
        /// </summary>
        private void ReadHeaderHIOKIWV_ADBT(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChAdBit_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["ADBT"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text, with no hexadecimal or numeric conversion.
        /// </summary>
        private void ReadHeaderHIOKIWV_ADMK(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChBitMask_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["ADMK"] = this.RecordDetail;

        }
        /// <summary>
        /// Same TryParse pattern as CHRT.
        /// </summary>
        private void ReadHeaderHIOKIWV_ADZR(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChAdZeroString_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["ADZR"] = this.RecordDetail;

            // 変換成功
            double ChAdZeroCvt;
            if (double.TryParse(this.RecordDetail, out ChAdZeroCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChAdZeroDouble_NotUse = ChAdZeroCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Same TryParse pattern as CHRT.
        /// </summary>
        private void ReadHeaderHIOKIWV_ADFL(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChAdFullScaleString_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["ADFL"] = this.RecordDetail;

            // 変換成功
            double ChAdFullScaleCvt;
            if (double.TryParse(this.RecordDetail, out ChAdFullScaleCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChAdFullScaleDouble_NotUse = ChAdFullScaleCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Same TryParse pattern as CHRT.
        /// </summary>
        private void ReadHeaderHIOKIWV_ADDV(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChAdDivString_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["ADDV"] = this.RecordDetail;

            // 変換成功
            double ChAdDivCvt;
            if (double.TryParse(this.RecordDetail, out ChAdDivCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChAdDivDouble_NotUse = ChAdDivCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Same TryParse pattern as CHRT.
        /// </summary>
        private void ReadHeaderHIOKIWV_NMUP(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChUpperString_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["NMUP"] = this.RecordDetail;

            // 変換成功
            double ChUpperCvt;
            if (double.TryParse(this.RecordDetail, out ChUpperCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChUpperDouble_NotUse = ChUpperCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Same TryParse pattern as CHRT.
        /// </summary>
        private void ReadHeaderHIOKIWV_NMLO(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChLowerString_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["NMLO"] = this.RecordDetail;

            // 変換成功
            double ChLowerCvt;
            if (double.TryParse(this.RecordDetail, out ChLowerCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChLowerDouble_NotUse = ChLowerCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// The value is split on commas: part 0 goes to ChSpecialValueMoji_Val_Use and part 1 to
        /// ChSpecialValueSuti_Key_Use. A value without a comma throws IndexOutOfRangeException and
        /// ends the parse, and any parts after the second survive only in the full string.
        /// </summary>
        private void ReadHeaderHIOKIWV_SPCL(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            string[] splVal = this.RecordDetail.Split(',');

            // Unlike the other channel records, SPCL may repeat, and each occurrence adds an entry
            // instead of overwriting the last.
            rhcCommon.ChSetArr[this.ChCounter].ChSpacialArr.Add(
                 new ReadHeaderWaveSpecialCommon()
                 {
                     ChSpecialValue_Use = this.RecordDetail,
                     ChSpecialValueMoji_Val_Use = splVal[0],
                     ChSpecialValueSuti_Key_Use = splVal[1],
                 });

            // Each SPCL record gets its own dictionary key, numbered from the list count after the
            // add, so the first is "SPCL 1" and the second "SPCL 2".
            int spcLCount = rhcCommon.ChSetArr[this.ChCounter].ChSpacialArr.Count;
            string spcLCountString = spcLCount.ToString();
            rhcCommon.HeaderChDict[this.ChCounter]["SPCL " + spcLCountString] = this.RecordDetail;


        }
        /// <summary>
        /// Stored only as text; CSEC converts it, so CSMP has to come first within the channel.
        /// </summary>
        private void ReadHeaderHIOKIWV_CSMP(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChSamplingString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CSMP"] = this.RecordDetail;

        }
        /// <summary>
        /// Uses the sampling text from CSMP together with the unit given here, in the same way that
        /// SECO uses SAMP.
        /// </summary>
        private void ReadHeaderHIOKIWV_CSEC(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CSEC"] = this.RecordDetail;


            // Convert.ToInt32 accepts only whole numbers, so "0.5" throws and ends the parse.
            int Sampling = Convert.ToInt32(rhcCommon.ChSetArr[this.ChCounter].ChSamplingString_Use);
            // Units outside h, min, s, ms, us and ns, including ps, leave the result at 1 second.
            double ansSamplingDouble = 1;

            if (rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "h" || rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "H")
            {
                ansSamplingDouble = Sampling * 3600d;
            }
            else if (rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "min" || rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "MIN")
            {
                ansSamplingDouble = Sampling * 60d;
            }
            else if (rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "s" || rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "S")
            {
                ansSamplingDouble = Sampling;
            }
            else if (rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "ms" || rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "MS")
            {
                // The d suffix forces floating-point division: 500 with unit ms gives 0.5, where
                // integer division would give 0.
                ansSamplingDouble = Sampling / 1000d;
            }
            else if (rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "us" || rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "US")
            {
                ansSamplingDouble = Sampling / 1000000d;
            }
            else if (rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "ns" || rhcCommon.ChSetArr[this.ChCounter].ChSamplingUnitString_Use == "NS")
            {
                ansSamplingDouble = Sampling / 1000000000d;
            }
            rhcCommon.ChSetArr[this.ChCounter].ChSamplingDouble_Use = ansSamplingDouble;
        }
        /// <summary>
        /// Same TryParse pattern as CHRT, applied to the upper display limit.
        /// </summary>
        private void ReadHeaderHIOKIWV_DUPP(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChDispUpperString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["DUPP"] = this.RecordDetail;

            // 変換成功
            double ChDispUpperCvt;
            if (double.TryParse(this.RecordDetail, out ChDispUpperCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChDispUpperDouble_Use = ChDispUpperCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Same TryParse pattern as CHRT, applied to the lower display limit.
        /// </summary>
        private void ReadHeaderHIOKIWV_DLOW(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChDispLowerString_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["DLOW"] = this.RecordDetail;

            // 変換成功
            double ChDispLowerCvt;
            if (double.TryParse(this.RecordDetail, out ChDispLowerCvt))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChDispLowerDouble_Use = ChDispLowerCvt;
            }
            else
            {
                this.RecordDataErrorCount += 1;
            }
        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_DENA(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChDispEnable_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["DENA"] = this.RecordDetail;

        }
        /// <summary>
        /// Three comma-separated decimal components are rewritten as two-digit uppercase hex, so
        /// "255,128,0" gives "FF,80,00"; fewer than three parts or non-numeric text throws.
        /// </summary>
        private void ReadHeaderHIOKIWV_DCOL(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            // 文字列
            rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringOctRGB_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["DCOL"] = this.RecordDetail;

            string[] splVal = this.RecordDetail.Split(',');


            // DEC → 16進
            int ChDisColor0Int = Convert.ToInt32(splVal[0]);
            // Parts after the third are ignored.
            int ChDisColor1Int = Convert.ToInt32(splVal[1]);
            int ChDisColor2Int = Convert.ToInt32(splVal[2]);


            // X2 pads to at least two digits, so values above 255 give three or more hex digits.
            rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexRGB_NotUse
                = ChDisColor0Int.ToString("X2") + "," + ChDisColor1Int.ToString("X2") + "," + ChDisColor2Int.ToString("X2");

            rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexR_NotUse = ChDisColor0Int.ToString("X2");
            rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexG_NotUse = ChDisColor1Int.ToString("X2");
            rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexB_NotUse = ChDisColor2Int.ToString("X2");

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_DMAG(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChDispMag_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["DMAG"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_DZER(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChDispZero_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["DZER"] = this.RecordDetail;

        }
        /// <summary>
        /// Decoded again from the raw bytes with CharCode_Use, like TCOM.
        /// </summary>
        private void ReadHeaderHIOKIWV_CRNG(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChRange_NotUse = rhcCommon.StringEncode(bMEM, this.RecordSizeInt, rhcCommon.CharCode_Use);
            rhcCommon.HeaderChDict[this.ChCounter]["CRNG"] = rhcCommon.ChSetArr[this.ChCounter].ChRange_NotUse;

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_CUNM(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChUnitName_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CUNM"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_CIPT(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChInputMode_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CIPT"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_CRMS(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChRms_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CRMS"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_CLPF(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChLpf_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CLPF"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_CAAF(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChAaf_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CAAF"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_CCPL(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChCpl_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CCPL"] = this.RecordDetail;

        }
        /// <summary>
        /// Stored only as text.
        /// </summary>
        private void ReadHeaderHIOKIWV_CALC(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChCalc_NotUse = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CALC"] = this.RecordDetail;

        }
        /// <summary>
        /// Closes the current channel: records its end value, runs the four post-processing calls
        /// on rhcCommon, then removes the channel if its data type string equals one of four
        /// LoggerConstant types. DTYP therefore has to come before CEND for the removal check to
        /// see the type.
        /// </summary>
        private void ReadHeaderHIOKIWV_CEND(ReadHeaderCommon rhcCommon, byte[] bMEM)
        {
            rhcCommon.ChSetArr[this.ChCounter].ChEnd_Use = this.RecordDetail;
            rhcCommon.HeaderChDict[this.ChCounter]["CEND"] = this.RecordDetail;


            // ストライプ（＝分割無しモード)の際は、データタイプを基に、Intervalの値を更新する
            rhcCommon.PostSetVlueTypeFactor(this.ChCounter);


            // ストライプ（＝分割無しモード)の際は、Triggerの各種パラメータを更新
            rhcCommon.PostSetTrigFactor();


            // ストライプ（＝分割無しモード)の際は、UpperとLowerを更新する
            rhcCommon.PostSetUpLowLevelFactor(this.ChCounter);


            // ストライプ（＝分割無しモード)の際は、Labelの各種パラメータを更新
            rhcCommon.PostSetDataLavelFactor(this.ChCounter);



            // HIOKI独自のケース
            //      Header > CBGN:Struct
            //      Header > CBGN:TimeStampRefInt
            //      Header > CBGN:TimeStampAbsT
            //      Header > CBGN:TimeStampRefT
            //      を読み込んだ場合には、チャンネル情報から削除する
            //      ※ FocusLogger結線したときだけ発生する現象



            if (rhcCommon.ChSetArr[this.ChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_Struct 
                || rhcCommon.ChSetArr[this.ChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_TimeStampRefInt 
                || rhcCommon.ChSetArr[this.ChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_TimeStampAbsT 
                || rhcCommon.ChSetArr[this.ChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_TimeStampRefT)
            {
                // The post-processing calls above run before this check, so they also run for a
                // channel that is then removed. RemoveAt(Count - 1) hits the entry at ChCounter
                // because CBGN set it to the last index, and both lists lose their last item
                // together so they stay aligned.
                rhcCommon.ChSetArr.RemoveAt(rhcCommon.ChSetArr.Count - 1);
                rhcCommon.HeaderChDict.RemoveAt(rhcCommon.HeaderChDict.Count - 1);

                // Lowers the individual channel count by one for each removed channel, whether or
                // not CNM2 appeared earlier.
                rhcCommon.ChNumKobetuInt_Use -= 1;      // チャンネル数合計を削減

                // ChCounter now points at the previous channel, or is -1 when none is left, so a
                // per-channel record that comes before the next CBGN writes to that previous
                // channel or throws.
                this.ChCounter -= 1;
            }
        }
    }
}
