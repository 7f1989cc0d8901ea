/*
 * Sends a battery profile table to an instrument over a USB serial link as a background job,
 * reporting progress through the supplied BackgroundWorker. Run connects, checks the instrument's
 * identity, and reads which memory units hold data. If any do, it asks the user to import them
 * first, clear them, or stop. It then has CreateTransferData turn the table into one fixed-layout
 * byte block per profile, with TrimProfilesEnd dropping trailing unused profiles. Run announces
 * the block count and sends each block, checking a handshake byte after every block.
 */
using BRILAVEL.GENNECT.Communication;
using PBattery.Properties;
using PluginContract;
using PluginContract.Helper;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace PBattery.XLib
{
    /// <summary>
    /// Holds everything one transfer needs, so a single Run call can do the whole job on the worker
    /// thread.
    /// </summary>
    internal class TransferProfile
    {
        public BatteryProfileTable Table { get; set; }
        /// <summary>
        /// Progress counter: Run sets Total and Now and turns them into a percentage with
        /// GetPercent.
        /// </summary>
        public GENNECTXHelper.BkArgumentA Arg { get; set; }
        public CommInfoUsb CommUsb { get; set; }
        public BackgroundWorker Worker { get; set; }

        public TransferProfile(BatteryProfileTable _table, GENNECTXHelper.BkArgumentA _arg, CommInfoUsb _usb, BackgroundWorker _worker)
        {
            this.Table = _table;
            this.Arg = _arg;
            this.CommUsb = _usb;
            this.Worker = _worker;
        }

        /// <summary>
        /// Returns true only when every block has been sent and acknowledged. Every other path
        /// returns false, and a user cancel also sets e.Cancel or requests worker cancellation.
        /// </summary>
        public bool Run(DoWorkEventArgs e)
        {
            bool ret = false;
                bool resVal = false;
                string receivedStr = "";
                int count = 0;
                List<byte> received = new List<byte>();
                List<List<byte>> transfer_data;
                // Built from the port name and baud rate in CommUsb; the finally block closes it
                // on every exit from the try.
                BRILAVEL.GENNECT.Communication.HUsbClient uc = new BRILAVEL.GENNECT.Communication.HUsbClient(this.CommUsb.Com, this.CommUsb.BaudRate);
                string buf;
                Dictionary<EMemUnit, bool> unit_dictionary;
                List<string> unina_list;
                string str;

                // Any exception inside this block, including index errors from short replies, is
                // swallowed and turns into a false result.
                try
                {
                    buf = "";
                    if (!uc.Connect())
                        return ret;
                    // Cancellation is checked only here, before any command is sent; once the
                    // transfer starts it runs to completion or failure.
                    if (Worker.CancellationPending)
                    {
                        e.Cancel = true;
                        return ret;
                    }
                    // Only one EBInstrumentType gets the identity query; every other model leaves
                    // resVal false and stops here.
                    if (BatteryConst.GetBatteryInstrumentType(this.CommUsb.Model) == EBInstrumentType._BT3554_50) {
                        resVal = uc.SendReceive("*IDN?\r\n", out buf, "\r\n", 1, null, 1000, true);
                    }
                    else {
                        resVal = false;
                    }
                    if (!resVal)
                        return ret;
                    // The identity reply is parsed up to the CRLF terminator, and a true result
                    // from the comparison helper ends the transfer.
                    if (CommonUtil.ComparePropertiesTo(new IDN(default(IDN.Type), buf, "\r\n"), null))
                        return ret;
                    unit_dictionary = new Dictionary<EMemUnit, bool>();
                    // The reply carries one character per memory unit, where '1' marks a unit that
                    // holds data. If the reply is shorter than Unit_Count, the indexing below
                    // throws and the outer catch returns false.
                    if (!uc.SendReceive(":MEM:CHECK?\r\n", out buf, "\r\n", 1, null, 1000, true))
                        return ret;
                    for (int i = 0; i < BatteryConst.Unit_Count; i++)
                    {
                        unit_dictionary[(EMemUnit)i] = (buf[i] == '1');
                    }
                    unina_list = new List<string>();
                    // Builds the unit letters for the warning text; a flagged unit whose key has
                    // no case below is left out of the list.
                    foreach (KeyValuePair<EMemUnit, bool> u in unit_dictionary)
                    {
                        if(u.Value)
                        {
                            switch (u.Key)
                            {
                                case EMemUnit.A:
                                    unina_list.Add("A");
                                    break;
                                case EMemUnit.B:
                                    unina_list.Add("B");
                                    break;
                                case EMemUnit.C:
                                    unina_list.Add("C");
                                    break;
                                case EMemUnit.D:
                                    unina_list.Add("D");
                                    break;
                                case EMemUnit.E:
                                    unina_list.Add("E");
                                    break;
                                case EMemUnit.F:
                                    unina_list.Add("F");
                                    break;
                                case EMemUnit.G:
                                    unina_list.Add("G");
                                    break;
                                case EMemUnit.H:
                                    unina_list.Add("H");
                                    break;
                                case EMemUnit.J:
                                    unina_list.Add("J");
                                    break;
                                case EMemUnit.L:
                                    unina_list.Add("L");
                                    break;
                                case EMemUnit.N:
                                    unina_list.Add("N");
                                    break;
                                case EMemUnit.P:
                                    unina_list.Add("P");
                                    break;
                            }
                        }
                    }

                    // The user is asked only when at least one unit holds data; with none, the
                    // flow goes straight to building and sending.
                    if(unina_list.Count > 0)
                    {
                        string str_units = string.Join(", ", unina_list);
                        switch (MessageHelper.ShowMsgWarning_YesNoCancel(string.Format(Resources.Msg_Info_ChooseSaveBeforeTransferAllProfileTable, str_units)))
                        {
                            // Yes imports the device memory before it is cleared, and an import
                            // failure or exception ends the transfer.
                            case DialogResult.Yes:
                                try
                                {
                                    Worker.ReportProgress(10, Resources.Menu_Selection_ImportData);
                                    if(ImportMemory.ImportMemoryFromDeviceSync(unit_dictionary, uc, CommUsb))
                                    {
                                        Worker.ReportProgress(15, Resources.Msg_Info_ImportCompleted);
                                    }
                                    else
                                    {
                                        MessageHelper.ShowMsgError(Resources.Msg_Error_ImportFailed);
                                        return ret;
                                    }
                                }
                                catch (Exception ex)
                                {
                                    MessageHelper.ShowMsgError(ex.Message);
                                    return ret;
                                }
                                break;
                            // No deletes without importing, but only after a second confirmation;
                            // declining that confirmation cancels the worker.
                            case DialogResult.No:
                                if (MessageHelper.ShowMsgWarning_YesNo(Resources.Msg_Info_ConfirmDeleteMemory) != DialogResult.Yes)
                                {
                                    Worker.CancelAsync();
                                    return ret;
                                }
                                break;
                            case DialogResult.Cancel:
                                Worker.CancelAsync();
                                return ret;
                        }
                    }
                    Worker.ReportProgress(20, Resources.Menu_Selection_DeleteData);

                    // The clear command is sent only when some unit held data and is given seven
                    // seconds.
                    if (unina_list.Count > 0)
                    {
                        resVal = uc.SendReceive(String.Format(":MEM:CLEAR:PROFILE ALL\r\n"), out receivedStr, "\r\n", 1, null, 1000 * 7, true);
                    }

                    // Fails when TrimProfilesEnd rejects the table or when a text field is too
                    // long for its fixed slot.
                    if (!this.CreateTransferData(this.Table, out transfer_data, out count))
                        return ret;
                    str = string.Format(Resources.Txt_Transfer_Profile_ProgressMessage, 0, count);
                    Worker.ReportProgress(30, str);
                    if (!uc.Connect())
                        return ret;
                    // Tells the instrument how many blocks will follow; the transfer goes on only
                    // if the reply is exactly "OK".
                    if (BatteryConst.GetBatteryInstrumentType(CommUsb.Model) == EBInstrumentType._BT3554_50) {
                        resVal = uc.SendReceive(String.Format(":PROFILE:TABLE:TRANS {0}\r\n", count), out receivedStr, "\r\n", 1, null, 1000, true);
                    }
                    else {
                        receivedStr = null;
                        resVal = false;
                    }
                    if (!resVal)
                        return ret;
                    if (receivedStr != "OK")
                        return ret;
                    Arg.Total = transfer_data.Count;
                    Arg.Now = 0;
                    foreach (var _data in transfer_data)
                    {
                        if (BatteryConst.GetBatteryInstrumentType(CommUsb.Model) == EBInstrumentType._BT3554_50) {
                            // Sends one block and waits up to 5000 ms for a handshake reply of
                            // Handshake_Size bytes.
                            resVal = uc.SendReceive(_data, out received, BatteryConst.Handshake_Size, 5000);
                        }
                        else {
                            received = null;
                            resVal = false;
                        }
                        if (!resVal)
                            return ret;
                        // An empty reply counts as failure, and a first byte equal to
                        // HANDSHAKE_BYTE_ERR shows a message box and stops the transfer.
                        if (received.Count > 0)
                        {
                            if (BatteryConst.HANDSHAKE_BYTE_ERR == received[0])
                            {
                                MessageBox.Show("Handshake ERR");
                                return ret;
                            }
                        }
                        else
                        {
                            return ret;
                        }
                        // For example, with 4 blocks the message goes 1/4, 2/4, 3/4 and 4/4, and
                        // the percentage comes from Now over Total.
                        Arg.Now++;
                        str = string.Format(Resources.Txt_Transfer_Profile_ProgressMessage, Arg.Now, count);
                        Worker.ReportProgress(Arg.GetPercent(), str);
                    }
                }
                catch
                {
                    return ret;
                }
                finally
                {
                    // Runs on every exit from the try, including a failed connect or a return in
                    // the middle of the transfer. It sends a model-specific closing command,
                    // discards any unread serial input and closes the port.
                    if (BatteryConst.GetBatteryInstrumentType(CommUsb.Model) == EBInstrumentType._BT3554_50) {
                        resVal = uc.SendReceive(":APP:DUMMY\r\n", out receivedStr, "\r\n", 1, null, 1000, true);
                    }
                    else {
                        resVal = uc.SendReceive("QPID\r\n", out receivedStr, "\r\n", 1, null, 1000, true);
                    }
                    uc.SerialPort.ReadExisting();
                    uc.Close();
                }

                // This line is reached only when the loop has finished without a return.
                ret = true;
                return ret;
        }

        /// <summary>
        /// Parses a unit-status reply the same way Run does. On a short reply it returns false with
        /// a partly filled dictionary, not null.
        /// </summary>
        private bool GetProfileUnitManageDictionary(string received, out Dictionary<EMemUnit, bool> profile_unit_dictionary)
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
        /// Returns false with no message when TrimProfilesEnd fails or when a UTF-8 text field is
        /// longer than its slot. A null text field throws instead of returning false.
        /// </summary>
        private bool CreateTransferData(BatteryProfileTable table, out List<List<byte>> transfer_data_list, out int count)
        {
            bool ret = false;
            List<BatteryProfileTable.BProfile> profiles;
            count = 0;
            transfer_data_list = new List<List<byte>>();
            Encoding encoding = new UTF8Encoding();
            if (!TrimProfilesEnd(table.Profiles, out profiles, out count))
                return ret;
            foreach (var profile in profiles)
            {
                byte tmp;
                List<byte> bin = new List<byte>();
                // The header packs exist(1), Prof_Num(8), Battery_Num_Start(9),
                // Battery_Num_End(9), unit(4) and Memory_Num_Start(9) bits into 5 bytes. For
                // example, profile 5, batteries 10 to 20, unit 2 and memory 300 give 0x82, 0x82,
                // 0x82, 0x85, 44.
                if (profile.Prof_Exist)
                {
                    tmp = (byte)(profile.Prof_Exist ? 0x80 : 0x00);
                    tmp = (byte)(tmp | (((byte)(profile.Prof_Num >> 1)) & 0x7F));
                    bin.Add(tmp);

                    // Bit 0 of Prof_Num goes to the top of byte 1, and bits 8 to 2 of
                    // Battery_Num_Start fill the rest.
                    tmp = (byte)(((int)(profile.Prof_Num & 0x1) << 7) & 0x80);
                    tmp = (byte)(tmp | ((profile.Battery_Num_Start >> 2) & 0x7F));
                    bin.Add(tmp);

                    // Byte 2 takes the low 2 bits of Battery_Num_Start and bits 8 to 3 of
                    // Battery_Num_End.
                    tmp = (byte)(((int)profile.Battery_Num_Start << 6) & 0xC0);
                    tmp = (byte)(tmp | ((profile.Battery_Num_End >> 3) & 0x3F));
                    bin.Add(tmp);

                    // Byte 3 takes the low 3 bits of Battery_Num_End, the 4-bit unit in bits 4 to
                    // 1, and bit 8 of Memory_Num_Start in bit 0.
                    tmp = (byte)(((int)profile.Battery_Num_End << 5) & 0xE0);
                    tmp = (byte)(tmp | (((byte)profile.GetEMemUnit() << 1) & 0x1E));
                    tmp = (byte)(tmp | ((profile.Memory_Num_Start >> 8) & 0x01));
                    bin.Add(tmp);

                    tmp = (byte)((byte)profile.Memory_Num_Start & 0xFF);
                    bin.Add(tmp);

                    // The limit is checked in UTF-8 bytes, not characters, so multi-byte text
                    // fills the slot sooner; the rest of the slot is zero-padded.
                    int byte_count = encoding.GetByteCount(profile.Position_Info);
                    if (byte_count > BatteryConst.Profile_Position_Info_Length)
                        return ret;
                    bin.AddRange(encoding.GetBytes(profile.Position_Info));
                    for (int i = 0; i < (BatteryConst.Profile_Position_Info_Length - byte_count); i++)
                    {
                        bin.Add(0x00);
                    }

                    byte_count = encoding.GetByteCount(profile.Device_Info);
                    if (encoding.GetByteCount(profile.Device_Info) > BatteryConst.Profile_Device_Info_Length)
                        return ret;
                    bin.AddRange(encoding.GetBytes(profile.Device_Info));
                    for (int i = 0; i < (BatteryConst.Profile_Device_Info_Length - byte_count); i++)
                    {
                        bin.Add(0x00);
                    }
                }
                else
                {
                    // An unused profile keeps only its number, with the exist bit clear, followed
                    // by zeros to 149 bytes in total. For example, Prof_Num 7 gives 0x03, 0x80,
                    // then 147 zeros.
                    tmp = (byte)(((byte)(profile.Prof_Num >> 1)) & 0x7F);
                    bin.Add(tmp);
                    tmp = (byte)(((int)(profile.Prof_Num & 0x1) << 7) & 0x80);
                    bin.Add(tmp);
                    for (int i = 2; i < 149; i++)
                    {
                        bin.Add(0x00);
                    }
                }
                // Writes each block to the console as comma-separated decimal byte values.
                foreach (var b in bin)
                {
                    Console.Write(b.ToString() + ",");
                }
                Console.Write("\n");
                transfer_data_list.Add(bin);
            }
            // Returns the block count that Run announces to the instrument before the send loop.
            count = transfer_data_list.Count;
            ret = true;
            return ret;
        }

        /// <summary>
        /// Keeps profiles up to the last existing one and reports how many are kept. Errors are
        /// shown to the user and return false with a count of 0.
        /// </summary>
        private bool TrimProfilesEnd(List<BatteryProfileTable.BProfile> profiles, out List<BatteryProfileTable.BProfile> profiles_trim, out int count)
        {
            bool ret = false;
            int count_end = 0;
            profiles_trim = profiles.ToList();
            try
            {
                // count_end becomes the Prof_Num of the last existing profile in list order, not
                // the largest number.
                foreach (var profile in profiles)
                {
                    if (profile.Prof_Exist == true)
                        count_end = profile.Prof_Num;
                }
                if (count_end > BatteryConst.Profile_Data_Count || count_end < 0)
                {
                    MessageHelper.ShowMsgError(Resources.Msg_Error_General);
                    count = 0;
                    return ret;
                }
                // When the last slot is in use, nothing is trimmed.
                if (count_end == BatteryConst.Profile_Data_Count)
                {
                    count = BatteryConst.Profile_Data_Count;
                    ret = true;
                    return ret;
                }
                // With no existing profile, one entry is still kept, so at least one block is
                // always sent.
                if (count_end == 0)
                {
                    count_end = 1;
                    count = 1;
                }
                // Keeps the first count_end entries and expects the list to hold
                // Profile_Data_Count items. For example, if the last existing profile is number 3,
                // three entries remain. A shorter list makes RemoveRange throw, and the catch
                // below reports it.
                profiles_trim.RemoveRange(count_end, (BatteryConst.Profile_Data_Count - count_end));
                count = count_end;
                ret = true;
            }
            catch (Exception ex)
            {
                MessageHelper.ShowMsgError(ex.Message);
                count = 0;
                return ret;
            }
            return ret;
        }

        /// <summary>
        /// Decoded status of one profile slot, as read from one byte by GetProfileManageDictionary.
        /// </summary>
        private class ProfileInfo
        {
            public bool isExist { get; set; }
            public bool isUsed { get; set; }
            public EMemUnit Unit { get; set; }

            public ProfileInfo(bool exist, bool used, EMemUnit unit)
            {
                isExist = exist;
                isUsed = used;
                Unit = unit;
            }
        }
        /// <summary>
        /// Maps each input byte to a ProfileInfo keyed from 1 in input order, and always returns
        /// true. Empty input gives an empty dictionary.
        /// </summary>
        private static bool GetProfileManageDictionary(List<byte> _bin_source, out Dictionary<int, ProfileInfo> profile_dictionary)
        {
            profile_dictionary = new Dictionary<int, ProfileInfo>();
            int pronum = 1;
            foreach (var _src in _bin_source)
            {
                bool exist;
                bool used;
                if ((_src & 0x1) == 0x1)
                {
                    exist = true;
                }
                else
                {
                    exist = false;
                }
                if ((_src & 0x2) == 0x2)
                {
                    used = true;
                }
                else
                {
                    used = false;
                }
                // The unit comes from the high nibble, so byte 0x23 decodes as exist and used with
                // unit 2.
                EMemUnit unit = (EMemUnit)((_src & 0xF0) >> 4 & 0x0F);
                var pInfo = new ProfileInfo(exist, used, unit);
                profile_dictionary.Add(pronum, pInfo);
                pronum++;
            }
            return true;
        }

    }
}
