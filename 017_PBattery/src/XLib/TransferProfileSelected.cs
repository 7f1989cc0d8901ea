/*
 * Transfers a selected list of battery profiles to a connected instrument over a serial USB link,
 * on a background worker. Run connects, identifies the model, and reads the device's profile
 * table, unit flags and per-unit memory bitmaps. It works out which stored memory ranges and
 * existing profiles the new profiles would overwrite. When there are any, it asks the user whether
 * to import them first, delete them, or cancel. It then clears them, packs each profile into a
 * fixed binary record and sends the records one at a time with progress reports. The finally block
 * always restores the instrument mode and closes the port.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Collections;
using System.Windows.Forms;
using GENNECTXHelper;
using static PBattery.BatteryProfileTable;
using PluginContract;
using PluginContract.Helper;
using BRILAVEL.GENNECT.Communication;


namespace PBattery.XLib
{
    internal class TransferProfileSelected
    {
        #region 変数、プロパティ

        /// <summary>
        /// Used in Run by index: profiles[i] pairs with transfer record i, because
        /// CreateTransferData adds one record per profile in the same order.
        /// </summary>
        private List<BProfile> profiles;

        /// <summary>
        /// Progress counters: Run resets Now, sets Total to the record count, and reports
        /// Arg.GetPercent() after each record.
        /// </summary>
        public BkArgumentA Arg
        {
            get;
            set;
        }

        public CommInfoUsb CommUsb
        {
            get;
            set;
        }

        public BackgroundWorker Worker
        {
            get;
            set;
        }

        #endregion

        #region コンストラクタ

        public TransferProfileSelected(List<BProfile> _profiles,
            BkArgumentA _arg,
            CommInfoUsb _usb,
            BackgroundWorker _worker)
        {
            profiles = _profiles;
            this.Arg = _arg;
            this.CommUsb = _usb;
            this.Worker = _worker;
        }

        #endregion

        #region メソッド

        /// <summary>
        /// Returns true only when every step of the try block completes. Every return inside the
        /// try, including the early false ones, still runs the finally block, so the mode command
        /// and Close are issued on all paths.
        /// </summary>
        public bool Run(DoWorkEventArgs e)
        {
            bool result = false;
            bool bResult = false;
            string strRecv = "";

            HUsbClient usb = new HUsbClient(CommUsb.Com, CommUsb.BaudRate);

            try
            {
                #region 本機に接続
                string serialNumber = "";
                if (!usb.Connect())
                {
                    return false;
                }
                // Cancellation is checked only here, right after connecting; later exits through
                // the Cancel dialog call CancelAsync instead of setting e.Cancel.
                if (Worker.CancellationPending)
                {
                    e.Cancel = true;
                    return result;
                }
                // Only this instrument type gets the identification query; for any other model
                // bResult stays false and Run returns false.
                if(BatteryConst.GetBatteryInstrumentType(CommUsb.Model) == EBInstrumentType._BT3554_50){
                    bResult = usb.SendReceive("*IDN?\r\n", out serialNumber, "\r\n", 1, null);
                }
                else{
                    bResult = false;
                }
                if (!bResult)
                {
                    return result;
                }
                //機種チェック
                var idn = new IDN(default(IDN.Type), serialNumber, "\r\n");
                // The parsed identification reply is passed to the helper together with null; if
                // the helper returns true, the run ends with false.
                if (CommonUtil.ComparePropertiesTo(idn, null))
                {
                    return result;
                }
                #endregion

                #region プロファイルテーブルのチェック
                List<byte> profDataCheck = new List<byte>();
                // Reads the binary profile table of fixed length; GetProfileManageDictionary turns
                // each byte into an entry keyed from 1.
                if (!usb.SendReceive(":PROFILE:TABLE:CHECK?\r\n", out profDataCheck, BatteryConst.Profile_Management_Size))
                {
                    return result;
                }

                Dictionary<int, ProfileInfo> profileManageInfo;
                if (!GetProfileManageDictionary(profDataCheck, out profileManageInfo))
                {
                    return result;
                }
                #endregion

                #region メモリーチェック
                //プロファイルユニットのチェック
                if (!usb.SendReceive(":PROFILE:CHECK?\r\n", out strRecv))
                {
                    return result;
                }

                Dictionary<EMemUnit, bool> profileManageUnits;
                if (!GetProfileUnitManageDictionary(strRecv, out profileManageUnits))
                {
                    return result;
                }

                Dictionary<EMemUnit, bool> memExsitList = new Dictionary<EMemUnit, bool>();

                //メモリチェック
                if (!usb.SendReceive(":MEM:CHECK?\r\n", out strRecv))
                {
                    return result;
                }

                // Character i of the reply is '1' when unit i holds stored memory. The letter list
                // maps an enum index to its unit letter, so a reply starting "101" marks A and C.
                // A reply shorter than Unit_Count throws, and the outer catch returns false.
                List<string> memExistUnit = new List<string>();
                for (int i = 0; i < BatteryConst.Unit_Count; i++)
                {
                    memExsitList[(EMemUnit)i] = strRecv[i] == '1';
                    List<string> memUnit = new List<string>() { "A", "B", "C", "D", "E", "F", "G", "H", "J", "L", "N", "P" };

                    if (memExsitList[(EMemUnit)i])
                    {
                        memExistUnit.Add(memUnit[i]);
                    }
                }

                //プロファイルテーブルのメモリ使用状態をチェック
                Dictionary<EMemUnit, BitArray> unitsMemory = new Dictionary<EMemUnit, BitArray>();
                Dictionary<EMemUnit, BitArray> unitsProfile = new Dictionary<EMemUnit, BitArray>();

                // Groups the profile numbers the device reports as existing by their memory unit,
                // so overlap checks below only look at profiles in the same unit.
                Dictionary<EMemUnit, List<int>> profile_unit = new Dictionary<EMemUnit, List<int>>();
                foreach (var profile in profileManageInfo)
                {
                    //既存のプロファイルデータのみ
                    if (!profile.Value.isExist)
                    {
                        continue;
                    }
                    if (!profile_unit.ContainsKey(profile.Value.Unit))
                    {
                        profile_unit[profile.Value.Unit] = new List<int>();
                    }
                    profile_unit[profile.Value.Unit].Add(profile.Key);
                }
                // existProfileRange caches each device profile's memory range; the two sets
                // collect profiles to clear and units that change; delete_memory_list holds (unit,
                // 1-based memory number) pairs to clear.
                Dictionary<int, Tuple<int, int>> existProfileRange = new Dictionary<int, Tuple<int, int>>();
                HashSet<int> needRemoveProfilePool = new HashSet<int>();
                List<KeyValuePair<EMemUnit, int>> delete_memory_list = new List<KeyValuePair<EMemUnit, int>>();
                HashSet<EMemUnit> changedUnitSet = new HashSet<EMemUnit>();
                bool unitNeedRemoveProfile = false;

                foreach (var profile in profiles)
                {
                    //プロファイル情報が既存なら
                    if (profile.Prof_Exist == true)
                    {
                        // Each unit's memory bitmap and profile bitmap are fetched once and cached
                        // for later profiles in the same unit; the SendReceive return values are
                        // not checked here.
                        if (!unitsMemory.ContainsKey(profile.GetEMemUnit()))
                        {
                            List<byte> source;
                            usb.SendReceive(":MEM:UNIT:CHECK? " + profile.Memory_Unit + "\r\n", out source, BatteryConst.Unit_Management_Size);
                            unitsMemory[profile.GetEMemUnit()] = MakeBitArray(source);
                        }
                        if (!unitsProfile.ContainsKey(profile.GetEMemUnit()))
                        {
                            List<byte> source;
                            usb.SendReceive(":MEM:UNIT:PROFILE:CHECK? " + profile.Memory_Unit + "\r\n", out source, BatteryConst.Unit_Management_Size);
                            unitsProfile[profile.GetEMemUnit()] = MakeBitArray(source);
                        }

                        BitArray unit_profile = unitsProfile[profile.GetEMemUnit()];
                        BitArray unit_memory = unitsMemory[profile.GetEMemUnit()];
                        // Memory_Num_Start and Memory_Num_End are 1-based and inclusive, so a
                        // start of 3 and an end of 5 test bit indices 2, 3 and 4.
                        for (int i = profile.Memory_Num_Start - 1; i <= profile.Memory_Num_End - 1; i++)
                        {
                            // A set bit in the profile bitmap means the slot belongs to a profile.
                            // Every existing profile in the unit is checked for overlap. If no
                            // existing profile was grouped for this unit, the lookup throws and
                            // the outer catch returns false.
                            if (unit_profile[i] == true)
                            {
                                foreach (int profID in profile_unit[profile.GetEMemUnit()])
                                {
                                    if (!existProfileRange.ContainsKey(profID))
                                    {
                                        List<byte> recv;
                                        usb.SendReceive(string.Format(":PROFILE:DATA:BINSHORT? {0}\r\n", profID), out recv,
                                            BatteryConst.Profile_Data_Short_Size);
                                        // Decodes 9-bit fields from the short reply. selectFst
                                        // takes bit 0 of byte 3 and all of byte 4. positionFst
                                        // takes the low 7 bits of byte 1 and the top 2 of byte 2.
                                        // positionLst takes the low 6 bits of byte 2 and the top 3
                                        // of byte 3. With selectFst 100, positionFst 10 and
                                        // positionLst 14, the range is 100..104.
                                        int selectFst = (recv[3] << 8 & 0x100) | recv[4] & 0xff;
                                        int positionFst = (recv[1] << 2 & 0x1FC) | recv[2] >> 6 & 0x3;
                                        int positionLst = (recv[2] << 3 & 0x1F8) | recv[3] >> 5 & 0x7;
                                        int selectLst = selectFst + positionLst - positionFst;
                                        existProfileRange[profID] = new Tuple<int, int>(selectFst, selectLst);
                                    }
                                    // The cached range is 1-based, so it is compared with i + 1.
                                    if (existProfileRange[profID].Item1 <= i + 1 && i + 1 <= existProfileRange[profID].Item2)
                                    {
                                        needRemoveProfilePool.Add(profID);
                                        changedUnitSet.Add(profile.GetEMemUnit());
                                    }
                                }
                                // A slot owned by a profile is handled through the profile clear,
                                // so it is not also added to the plain memory clear list.
                                continue;
                            }
                            // Memory in use but not owned by a profile is queued for range
                            // clearing, in ascending slot order within each profile.
                            if (unit_memory[i] == true)
                            {
                                delete_memory_list.Add(new KeyValuePair<EMemUnit, int>(profile.GetEMemUnit(), i + 1));
                                changedUnitSet.Add(profile.GetEMemUnit());
                            }
                        }
                        // If the target profile number already exists on the device, that profile
                        // is cleared too. A Prof_Num missing from the table throws, and the outer
                        // catch ends the run.
                        if (profileManageInfo[profile.Prof_Num].isExist)
                        {
                            needRemoveProfilePool.Add(profile.Prof_Num);
                            changedUnitSet.Add(profileManageInfo[profile.Prof_Num].Unit);
                        }
                    }
                    // Set for any selected profile whose unit holds stored memory, whether or not
                    // the profile itself exists.
                    if (memExistUnit.Contains(profile.Memory_Unit))
                    {
                        unitNeedRemoveProfile = true;
                    }
                }
                List<string> deleteMemoryCommandList = CreateDeleteCommandList(delete_memory_list);

                // The prompt appears when there is plain memory to clear, or when there are
                // profiles to clear and some selected unit holds memory; otherwise the clears
                // below run without asking.
                if (deleteMemoryCommandList.Count > 0 || (needRemoveProfilePool.Count > 0 && (unitNeedRemoveProfile != false)))
                {
                    List<string> useSaveUnits = new List<string>();
                    List<string> memUnit = new List<string>() { "A", "B", "C", "D", "E", "F", "G", "H", "J", "L", "N", "P" };
                    // Only changed units that actually hold memory are named in the warning text,
                    // joined as "A, C".
                    foreach (var unit in changedUnitSet)
                    {
                        if (memExistUnit.Contains(memUnit[(int)unit]))
                        {
                            useSaveUnits.Add(memUnit[(int)unit]);
                        }
                    }
                    string useSaveUnitString = string.Join(", ", useSaveUnits);
                    DialogResult res = MessageHelper.ShowMsgWarning_YesNoCancel(string.Format(Properties.Resources.Msg_Info_ChooseSaveBeforeTransferAllProfileTable, useSaveUnitString));
                    Dictionary<EMemUnit, bool> importUnitList = new Dictionary<EMemUnit, bool>();
                    // Every unit index gets an entry; it is true only for units that both hold
                    // memory and were changed, which tells the import which units to save.
                    for (int i = 0; i < BatteryConst.Unit_Count; i++)
                    {
                        if (memExistUnit.Contains(memUnit[i]))
                        {
                            importUnitList[(EMemUnit)i] = changedUnitSet.Contains((EMemUnit)i);
                        }
                        else
                        {
                            importUnitList[(EMemUnit)i] = false;
                        }
                    }
                    switch (res)
                    {
                        case DialogResult.Yes:
                            // On Yes, an import exception is shown and stops the run, so nothing
                            // is deleted or transferred. A reported import failure stops the run.
                            try
                            {
                                // Import progress is reported at 10, then 15 on success, before
                                // the delete step reports 20.
                                Worker.ReportProgress(10, Properties.Resources.Menu_Selection_ImportData);

                                if (ImportMemory.ImportMemoryFromDeviceSync(importUnitList, usb, CommUsb))
                                {
                                    Worker.ReportProgress(15, Properties.Resources.Msg_Info_ImportCompleted);
                                }
                                else
                                {
                                    MessageHelper.ShowMsgError(Properties.Resources.Msg_Error_ImportFailed);
                                    return result;
                                }
                            }
                            catch (Exception ex)
                            {
                                MessageHelper.ShowMsgError(ex.Message);
                                return result;
                            }
                            break;
                        case DialogResult.No:
                            // Declining to import needs a second confirmation; any answer other
                            // than Yes cancels the worker and returns false before anything is
                            // deleted.
                            DialogResult deleteConfirm = MessageHelper.ShowMsgWarning_YesNo(Properties.Resources.Msg_Info_ConfirmDeleteMemory);
                            if (deleteConfirm != DialogResult.Yes)
                            {
                                Worker.CancelAsync();
                                return result;
                            }
                            break;
                        case DialogResult.Cancel:
                            Worker.CancelAsync();
                            return result;
                    }
                }

                #endregion

                #region すべてのプロファイル情報のリセット
                // Memory ranges are cleared before profiles. The first reply that is not "OK" ends
                // the run, and clears already sent stay applied.
                Worker.ReportProgress(20, Properties.Resources.Menu_Selection_DeleteData);
                foreach (var memUnit in deleteMemoryCommandList)
                {
                    string recieve;
                    usb.SendReceive(memUnit, out recieve, send: true);
                    if (recieve != "OK")
                    {
                        return result;
                    }
                }
                // The HashSet holds each profile number once, so a profile found both by overlap
                // and by number is cleared only once.
                foreach (var profile in needRemoveProfilePool)
                {
                    string recieve;
                    usb.SendReceive(string.Format(":PROFILE:CLEAR {0}\r\n", profile), out recieve, send: true);
                    if (recieve != "OK")
                    {
                        return result;
                    }
                }
                #endregion

                List<List<byte>> transfer_list;
                int count;
                // Records are built only after the clears, so a text field that is too long fails
                // the run after device data has already been removed.
                if (!CreateTransferData(profiles, out transfer_list, out count))
                {
                    return result;
                }

                #region プロファイルデータの転送

                string strInfo = String.Format(Properties.Resources.Txt_Transfer_Profile_ProgressMessage, 0, count);
                Worker.ReportProgress(30, strInfo);

                if (!usb.Connect())
                {
                    return result;
                }

                // Now restarts at 0 so the percentage counts only this transfer; Total is
                // reassigned inside the loop to the record count.
                Arg.Now = 0;
                for (int i = 0; i < transfer_list.Count; i++)
                {
                    List<byte> recv = new List<byte>();
                    List<byte> send = transfer_list[i];
                    int prof_num = profiles[i].Prof_Num;
                    if(BatteryConst.GetBatteryInstrumentType(CommUsb.Model) == EBInstrumentType._BT3554_50){
                        // Waits 500 ms before each announce command; the device must answer "OK"
                        // before the binary record is sent.
                        System.Threading.Thread.Sleep(500);
                        bResult = usb.SendReceive(String.Format(":PROFILE:DATA:TRANS {0}\r\n", prof_num), out strRecv, "\r\n", 1, null);
                    }else{
                        strRecv = null;
                        bResult = false;
                    }
                    if (!bResult)
                    {
                        return result;
                    }
                    if ("OK" != strRecv)
                    {
                        return result;
                    }

                    Arg.Total = transfer_list.Count;
                    if(BatteryConst.GetBatteryInstrumentType(CommUsb.Model) == EBInstrumentType._BT3554_50){
                        // Sends the packed record and waits up to 5000 for a handshake reply; an
                        // empty reply or a first byte equal to the error marker ends the run.
                        bResult = usb.SendReceive(send, out recv, BatteryConst.Handshake_Size, 5000);
                    }else{
                        recv = null;
                        bResult = false;
                    }
                    if (!bResult)
                    {
                        return result;
                    }
                    if (recv.Count > 0)
                    {
                        if (BatteryConst.HANDSHAKE_BYTE_ERR == recv[0])
                        {
                            return result;
                        }
                    }
                    else
                    {
                        return result;
                    }

                    Arg.Now++;
                    strInfo = String.Format(Properties.Resources.Txt_Transfer_Profile_ProgressMessage, Arg.Now, count);
                    Worker.ReportProgress(Arg.GetPercent(), strInfo);

                    // Discards bytes left on the port so the next command's reply is not mixed
                    // with leftovers.
                    usb.SerialPort.ReadExisting();
                }

                #endregion

            }
            catch
            {
                // Any exception ends the run with false and no message; the finally block still
                // runs.
                return result;
            }
            finally
            {
                //アプリケーションモードに戻す
                if(BatteryConst.GetBatteryInstrumentType(CommUsb.Model) == EBInstrumentType._BT3554_50){
                    // The mode command is chosen by instrument type and its reply is ignored;
                    // leftover input is discarded before the port is closed.
                    bResult = usb.SendReceive(":APP:DUMMY\r\n", out strRecv, "\r\n", 1, null);
                }else{
                    bResult = usb.SendReceive("QPID\r\n", out strRecv, "\r\n", 1, null);
                }
                usb.SerialPort.ReadExisting();
                usb.Close();
            }
            // Reached only when the try block finished without returning.
            result = true;

            return result;
        }

        /// <summary>
        /// Merges consecutive memory numbers of the same unit into one range command. For example,
        /// (A,3),(A,4),(A,5),(A,8),(B,1) gives A,3,5 then A,8,8 then B,1,1. Runs are merged only
        /// when the pairs are adjacent in the input, so order matters.
        /// </summary>
        private List<string> CreateDeleteCommandList(List<KeyValuePair<EMemUnit, int>> delete_memory_list){
            if(delete_memory_list.Count == 0)
            {
                return new List<string>();
            }   
            List<string> result = new List<string>();
            string max_unit = ":MEM:CLEAR:RANGE";

            List<string> memUnit = new List<string>() { "A", "B", "C", "D", "E", "F", "G", "H", "J", "L", "N", "P" };
            int last_unit = -1;
            int last_mem = 0;
            int start_mem = 0;
            int end_mem = 0;
            foreach (var clear in delete_memory_list)
            {
                // Same unit: extend the run when the number follows the previous one; otherwise
                // flush the finished run and start a new one.
                if (last_unit == (int)clear.Key)
                {
                    if (last_mem + 1 == clear.Value)
                    {
                        end_mem = clear.Value;
                    }
                    else
                    {
                        result.Add(max_unit + " " + memUnit[(int)clear.Key] + "," + start_mem + "," + end_mem + "\r\n");
                        start_mem = clear.Value;
                        end_mem = clear.Value;
                    }
                }
                else
                {
                    // Unit changed: flush the previous unit's run, except on the first pair, where
                    // last_unit is still -1.
                    if (last_unit != -1)
                    {
                        result.Add(max_unit + " " + memUnit[last_unit] + "," + start_mem + "," + end_mem + "\r\n");
                    }
                    start_mem = clear.Value;
                    end_mem = clear.Value;
                }
                last_unit = (int)clear.Key;
                last_mem = clear.Value;
            }
            // Flushes the last open run, which the loop never writes itself.
            result.Add(max_unit + " " + memUnit[(int)last_unit] + ","  + start_mem + "," + end_mem + "\r\n");

            return result;
        }

        private BitArray MakeBitArray(List<byte> mem_ctrl_bits){
            // BitArray takes bytes least significant bit first, so bit 0 of byte 0 is slot index
            // 0. Setting Length trims the array, or pads it with false, to the unit's slot count.
            return new BitArray(mem_ctrl_bits.ToArray()){Length = BatteryConst.Unit_Data_Count};
        }

        /// <summary>
        /// Character i equal to '1' marks unit i. A reply shorter than Unit_Count throws and
        /// returns false, leaving a partly filled dictionary in the out parameter.
        /// </summary>
        bool GetProfileUnitManageDictionary(string received, out Dictionary<EMemUnit, bool> profile_unit_dictionary)
        {
            profile_unit_dictionary = null;
            try
            {
                profile_unit_dictionary = new Dictionary<EMemUnit, bool>();
                for (int i = 0; i < BatteryConst.Unit_Count; i++)
                {
                    profile_unit_dictionary.Add((EMemUnit)i, received[i] == '1' ? true : false);
                }
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Builds one byte record per profile, in input order. On failure it returns false with
        /// count 0 and only the records built so far.
        /// </summary>
        private bool CreateTransferData(List<BProfile> profiles, 
            out List<List<byte>> transfer_data_list, 
            out int count)
        {
            bool result = false;
            count = 0;

            transfer_data_list = new List<List<byte>>();
            UTF8Encoding enc = new UTF8Encoding();

            foreach (var profile in profiles)
            {
                byte converted;
                List<byte> transfer_list = new List<byte>();

                if (profile.Prof_Exist)
                {
                    //既存プロファイル（推奨）
                    converted = (byte)((profile.Prof_Exist ? 0x80 : 0x00) | (byte)(profile.Prof_Num >> 1 & 0x7F));
                    transfer_list.Add(converted);
                    converted = (byte)(profile.Prof_Num << 7 & 0x80);
                    converted = (byte)(converted | (byte)(profile.Battery_Num_Start >> 2 & 0x7F));
                    transfer_list.Add(converted);
                    // Byte 2 holds Battery_Num_Start bits 1..0 and Battery_Num_End bits 8..3. Byte
                    // 3 holds Battery_Num_End bits 2..0, the unit index in bits 4..1, and
                    // Memory_Num_Start bit 8. Byte 4 holds the low 8 bits of Memory_Num_Start.
                    converted = (byte)(profile.Battery_Num_Start << 6 & 0xC0);
                    converted = (byte)(converted | (byte)(profile.Battery_Num_End >> 3 & 0x3F));
                    transfer_list.Add(converted);
                    converted = (byte)(profile.Battery_Num_End << 5 & 0xE0);
                    converted = (byte)(converted | (byte)((int)profile.GetEMemUnit() << 1 & 0x1E));
                    converted = (byte)(converted | (byte)(profile.Memory_Num_Start >> 8 & 0x1));
                    transfer_list.Add(converted);
                    converted = (byte)(profile.Memory_Num_Start & 0xFF);
                    transfer_list.Add(converted);

                    // Text fields are UTF-8, measured in bytes, not characters, and zero-padded to
                    // a fixed length; a field over the limit fails the whole build.
                    int len = enc.GetByteCount(profile.Position_Info);
                    if (len > BatteryConst.Profile_Position_Info_Length)
                    {
                        return result;
                    }
                    transfer_list.AddRange(enc.GetBytes(profile.Position_Info));
                    for (int i = 0; i < BatteryConst.Profile_Position_Info_Length - len; i++)
                    {
                        transfer_list.Add((byte)0x00);
                    }

                    len = enc.GetByteCount(profile.Device_Info);
                    if (enc.GetByteCount(profile.Device_Info) > BatteryConst.Profile_Device_Info_Length)
                    {
                        return result;
                    }
                    transfer_list.AddRange(enc.GetBytes(profile.Device_Info));
                    for (int i = 0; i < BatteryConst.Profile_Device_Info_Length - len; i++)
                    {
                        transfer_list.Add((byte)0x00);
                    }
                }
                else
                {
                    //データ無し
                    converted = (byte)(profile.Prof_Num >> 1 & 0x7F);
                    transfer_list.Add(converted);
                    converted = (byte)(profile.Prof_Num << 7 & 0x80) ;
                    transfer_list.Add(converted);
                    for (int i = 2; i < 149; i++)
                    {
                        transfer_list.Add((byte)0x00);
                    }
                }
                transfer_data_list.Add(transfer_list);
            }

            count = transfer_data_list.Count;
            result = true;

            return result;
        }

        /// <summary>
        /// Keeps list entries up to the Prof_Num of the last existing profile in list order. For
        /// example, if that number is 7, the first 7 entries stay. The removal count assumes the
        /// list has Profile_Data_Count entries; otherwise RemoveRange throws and the catch shows
        /// the message and returns false.
        /// </summary>
        bool TrimProfilesEnd(List<BProfile> profiles, out List<BProfile> profiles_trim, out int count)
        {
            bool result = false;
            int profileEnd = 0;

            profiles_trim = profiles.ToList();

            try
            {
                foreach (var profile in profiles)
                {
                    //既存プロファイル（推奨）
                    if (profile.Prof_Exist == true)
                    {
                        profileEnd = profile.Prof_Num;
                    }
                }
                if (profileEnd > BatteryConst.Profile_Data_Count || profileEnd < 0)
                {
                    MessageHelper.ShowMsgError(Properties.Resources.Msg_Error_General);
                    count = 0;
                    return result;
                }
                if (profileEnd == BatteryConst.Profile_Data_Count)
                {
                    count = BatteryConst.Profile_Data_Count;
                    result = true;
                    return result;
                }
                else if (profileEnd == 0)
                {
                    profileEnd = 1;
                    count = 1;
                }
                profiles_trim.RemoveRange(profileEnd, BatteryConst.Profile_Data_Count - profileEnd);
                count = profileEnd;
                result = true;
            }
            catch (Exception ex)
            {
                MessageHelper.ShowMsgError(ex.Message);
                count = 0;
                return result;
            }
            return result;
        }

        /// <summary>
        /// Flags and the unit decoded from one profile-table byte.
        /// </summary>
        class ProfileInfo
        {
            public bool isExist { get; set; }
            public bool isUsed { get; set; }
            public EMemUnit Unit { get; set; }
            public ProfileInfo(bool exist, bool used, EMemUnit unit)
            {
                this.isExist = exist;
                this.isUsed = used;
                this.Unit = unit;
            }
        }

        /// <summary>
        /// One entry per byte, keyed from 1. Bit 0 marks existence, bit 1 marks use, and the high
        /// nibble is the unit index, so 0x31 means an existing, unused profile in unit index 3. An
        /// empty input gives an empty dictionary, and the method always returns true.
        /// </summary>
        private static bool GetProfileManageDictionary(List<byte> _bin_source, out Dictionary<int, ProfileInfo> profile_dictionary)
        {
            profile_dictionary = new Dictionary<int, ProfileInfo>();
            int dictionary_count = 1;
            foreach (var bin in _bin_source)
            {
                bool fExist;
                if ((bin & 0x01) == 1)
                {
                    fExist = true;
                }
                else{
                    fExist = false;
                }
                bool fUsed;
                if((bin & 0x02) == 2){
                    fUsed = true;
                }
                else{
                    fUsed = false;
                }
                EMemUnit unit = (EMemUnit)((bin >> 4) & 0x0F);
                ProfileInfo info = new ProfileInfo(fExist, fUsed, unit);
                profile_dictionary.Add(dictionary_count, info);
                dictionary_count++;
            }
            return true;
        }

        #endregion
    }
}
