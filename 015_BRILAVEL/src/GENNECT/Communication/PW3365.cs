/*
 * Implements the model-specific hooks of PowerLoggerBase for one power-logger model reached over a
 * ConnectionBase. SetMeasItem turns the selected channel names into bit flags in two byte arrays,
 * one for power items and one for harmonic items, and marks which measure commands need sending.
 * The two Get_..._COMMANDSTRING methods then render those arrays as comma-separated command
 * arguments. Harm_ChannelNames and Harm_values both parse the semicolon-separated reply to the
 * harmonic query, one for channel names and one for name/value pairs. IsWith_Harm gates the
 * harmonic steps on the Version string, and the interval helpers map between EInterval bytes and
 * milliseconds.
 */
using System;
using System.Text.RegularExpressions;
using System.Collections.Generic;
using System.Linq;
using System.Net.Sockets;
using Microsoft.VisualBasic;
namespace BRILAVEL.GENNECT.Communication
{
    public class PW3365 : PowerLoggerBase
    {
        /// <summary>
        /// Holds the first sub-unit string seen for each channel, keyed by channel name.
        /// CompareSubunit fills it and never overwrites an entry, so the first reading fixes the
        /// reference for the rest of this instance's life.
        /// </summary>
        private Dictionary<string, string> subunit_digit_value = new Dictionary<string, string>();

        public PW3365(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration) : base(company, model, serial, version, connection, commonConfiguration)
        {
            // Six power bytes, one for each argument of the power item command built in
            // Get_MEAS_ITEM_POWER_COMMANDSTRING.
            this.measItemPowerSetting = new byte[6];
            // Nine harmonic bytes: bytes 0 to 3 carry item kind, statistic, quantity and a fixed
            // value, and bytes 4 to 8 carry one bit per harmonic order, eight orders per byte.
            this.measItemHarmonicSetting = new byte[9];
        }

        /// <summary>
        /// Sends the header command before setting the clock. Returns -2 without calling
        /// SetClockInternal if that command does not end with SuccessEnd; otherwise returns
        /// whatever SetClockInternal returns.
        /// </summary>
        public override int SetClock(DateTime time = default(DateTime))
        {
            string sendCommand = string.Empty;
            this.mEndStatus = HTcpClient.EndStatus.SuccessEnd;
            // The format string has no placeholders, so this yields the literal command unchanged.
            sendCommand = string.Format(":HEADER OFF");
            this.Command(sendCommand);
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -2;
            }
            return this.SetClockInternal(time);
        }

        protected override List<string> GetAllChannel()
        {
            return base.GetAllChannel();
        }

        protected override void SetMeasItem(List<String> selectedChannels)
        {
            // Only the send flags are reset here. The two setting arrays are not cleared by this
            // method, so bits requested earlier stay set.
            this.m_MeasureCommand_Send = 0;
            bool exitFlag = true;
            // Group 1 is the shortest prefix, group 2 the digits before the suffix, group 3 the
            // statistic suffix, and group 4 any trailing text. For example, "U12_INS" gives "U",
            // "12", "_INS" and "", and "ULV1_AVG_5" gives "ULV", "1", "_AVG" and "_5".
            Regex regPower = new Regex(@"^(.+?)([0-9]*)(_INS|_AVG|_MIN|_MAX)(.*)?$");
            // Used when no statistic suffix is found. The greedy first group takes the whole name,
            // so groups 2 to 4 are empty. Such names never reach the harmonic-order branch and
            // never get phase or statistic bits.
            Regex regNonePower = new Regex(@"^(.+)(.*)(.*)(.*)$");
            String col_name = "";
            foreach (String name in selectedChannels)
            {
                col_name = name.ToUpper();
                exitFlag = false;
                Match mPower = regPower.Match(col_name);
                if (!mPower.Success)
                {
                    mPower = regNonePower.Match(col_name);
                }
                // exitFlag becomes true only when text follows the statistic suffix, which routes
                // the name to the harmonic-order branch below.
                if (mPower.Groups[4].ToString() == "")
                {
                    exitFlag = false;
                }
                else
                {
                    exitFlag = true;
                }
                if (!exitFlag)
                {
                    // Needs at least one character before and after "THD". A THD name goes to the
                    // harmonic command even though it has no order suffix.
                    if (Regex.IsMatch(col_name.ToUpper(), @"^.+THD.+$"))
                    {
                        this.SetCommandSend(PowerLoggerBase.ESendCommandKind.MEASURE_HARMONIC);
                        // Voltage THD names request byte 0 bit 3 with byte 2 bit 0. Current THD
                        // names request byte 0 bit 3 with byte 2 bit 1.
                        if (mPower.Groups[1].ToString().ToUpper().Trim() == "UTHDF" |
                            mPower.Groups[1].ToString().ToUpper().Trim() == "UTHDR")
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 3);
                            this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[2], 0);
                        }
                        if (mPower.Groups[1].ToString().ToUpper().Trim() == "ITHDF" |
                            mPower.Groups[1].ToString().ToUpper().Trim() == "ITHDR")
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 3);
                            this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[2], 1);
                        }
                        // Phase digits 1, 2 and 3 map to byte 0 bits 4, 5 and 6. Any other digit
                        // string requests no phase bit.
                        if (mPower.Groups[2].ToString().ToUpper().Trim() == "1")
                            this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 4);
                        if (mPower.Groups[2].ToString().ToUpper().Trim() == "2")
                            this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 5);
                        if (mPower.Groups[2].ToString().ToUpper().Trim() == "3")
                            this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 6);
                        // Statistic suffixes _INS, _AVG, _MAX and _MIN map to bits 0 to 3 of byte
                        // 1. The power branch uses the same mapping on its own byte 1.
                        if (mPower.Groups[3].ToString().ToUpper().Trim() == "_INS")
                            this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[1], 0);
                        if (mPower.Groups[3].ToString().ToUpper().Trim() == "_AVG")
                            this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[1], 1);
                        if (mPower.Groups[3].ToString().ToUpper().Trim() == "_MAX")
                            this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[1], 2);
                        if (mPower.Groups[3].ToString().ToUpper().Trim() == "_MIN")
                            this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[1], 3);
                    }
                    else
                    {
                        // Every name that has no order suffix and no THD lands here and marks the
                        // power command for sending.
                        this.SetCommandSend(PowerLoggerBase.ESendCommandKind.MEASURE_POWER);
                        if (Regex.IsMatch(col_name.ToUpper(), @"^U"))
                        {
                            // Group 1 is compared here without Trim, unlike the comparisons
                            // further down.
                            if (mPower.Groups[1].ToString().ToUpper() == "U")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[0], 0);
                            if (mPower.Groups[1].ToString().ToUpper() == "UFND")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[0], 1);
                            if (mPower.Groups[1].ToString().ToUpper() == "UDEG")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[0], 2);
                            if (mPower.Groups[1].ToString().ToUpper() == "UPEAK")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[0], 3);
                            if (mPower.Groups[2].ToString().ToUpper().Trim() == "1")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[2], 0);
                            if (mPower.Groups[2].ToString().ToUpper().Trim() == "2")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[2], 1);
                            if (mPower.Groups[2].ToString().ToUpper().Trim() == "3" || mPower.Groups[2].ToString().ToUpper().Trim() == "12")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[2], 2);
                        }
                        // Same layout as the U block above, with the phase bits moved to the upper
                        // half of byte 2.
                        if (Regex.IsMatch(col_name.ToUpper(), @"^I"))
                        {
                            if (mPower.Groups[1].ToString().ToUpper() == "I")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[0], 0);
                            if (mPower.Groups[1].ToString().ToUpper() == "IFND")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[0], 1);
                            if (mPower.Groups[1].ToString().ToUpper() == "IDEG")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[0], 2);
                            if (mPower.Groups[1].ToString().ToUpper() == "IPEAK")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[0], 3);
                            if (mPower.Groups[2].ToString().ToUpper().Trim() == "1")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[2], 4);
                            if (mPower.Groups[2].ToString().ToUpper().Trim() == "2")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[2], 5);
                            if (mPower.Groups[2].ToString().ToUpper().Trim() == "3" || mPower.Groups[2].ToString().ToUpper().Trim() == "12")
                                this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[2], 6);
                        }
                        // The first match in this chain wins. Exact group-1 names come first, then
                        // substring tests, so longer names must stay ahead of their prefixes:
                        // "WPPLUSDEM" also contains "WPPLUS", and "WQLAGDEM" also contains
                        // "WQLAG". Example: "P1_AVG" gives group 1 "P", so it requests byte 3 bit
                        // 1, and its digit "1" is ignored because it does not start with U or I.
                        if (mPower.Groups[1].ToString().ToUpper().Trim() == "FREQ")
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[3], 0);
                        else if (mPower.Groups[1].ToString().ToUpper().Trim() == "P")
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[3], 1);
                        else if (mPower.Groups[1].ToString().ToUpper().Trim() == "S")
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[3], 2);
                        else if (mPower.Groups[1].ToString().ToUpper().Trim() == "Q")
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[3], 3);
                        else if (mPower.Groups[1].ToString().ToUpper().Trim() == "PF" || mPower.Groups[1].ToString().ToUpper().Trim() == "DPF")
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[3], 4);
                        else if (col_name.ToUpper().Contains("WPPLUSDEM") || col_name.ToUpper().Contains("WPMINUSDEM"))
                        {
                            // Each demand item requests its own bit in byte 5 and also byte 1 bit
                            // 7, so byte 1 bit 7 is on whenever any demand item is selected.
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[5], 0);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 7);
                        }
                        else if (col_name.ToUpper().Contains("WQLAGDEM") || col_name.ToUpper().Contains("WQLEADDEM"))
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[5], 1);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 7);
                        }
                        else if (col_name.ToUpper().Contains("PDEMPLUS") || col_name.ToUpper().Contains("PDEMMINUS"))
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[5], 2);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 7);
                        }
                        else if (col_name.ToUpper().Contains("QDEMLAG") || col_name.ToUpper().Contains("QDEMLEAD"))
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[5], 3);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 7);
                        }
                        else if (col_name.ToUpper().Contains("PFDEM"))
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[5], 4);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 7);
                        }
                        else if (col_name.ToUpper().Contains("PDEM_MAX"))
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[5], 5);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 7);
                        }
                        else if (col_name.ToUpper().Contains("PULSE"))
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[5], 5);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 7);
                        }
                        else if (col_name.ToUpper().Contains("WPPLUS"))
                        {
                            // Each energy or cost item requests its own bit in byte 4 and also
                            // byte 1 bit 6.
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[4], 0);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 6);
                        }
                        else if (col_name.ToUpper().Contains("WPMINUS"))
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[4], 1);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 6);
                        }
                        else if (col_name.ToUpper().Contains("WQLAG"))
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[4], 2);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 6);
                        }
                        else if (col_name.ToUpper().Contains("WQLEAD"))
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[4], 3);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 6);
                        }
                        else if (col_name.ToUpper().Contains("ECOST"))
                        {
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[4], 4);
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 6);
                        }
                        // These statistic bits share byte 1 with the demand and energy bits 7 and
                        // 6 set above.
                        if (mPower.Groups[3].ToString().ToUpper().Trim() == "_INS")
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 0);
                        if (mPower.Groups[3].ToString().ToUpper().Trim() == "_AVG")
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 1);
                        if (mPower.Groups[3].ToString().ToUpper().Trim() == "_MAX")
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 2);
                        if (mPower.Groups[3].ToString().ToUpper().Trim() == "_MIN")
                            this.SetReceiveMeasItem_Bit(ref this.measItemPowerSetting[1], 3);
                    }
                }
                else
                {
                    // Harmonic-order branch. Example: "ULV1_AVG_5" requests byte 0 bit 0, byte 2
                    // bit 0 (from "ULV"), byte 0 bit 4 (phase "1"), byte 1 bit 1 (_AVG), and order
                    // 5.
                    this.SetCommandSend(PowerLoggerBase.ESendCommandKind.MEASURE_HARMONIC);
                    if (mPower.Groups[1].ToString().ToUpper() == "ULV")
                    {
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 0);
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[2], 0);
                    }
                    if (mPower.Groups[1].ToString().ToUpper() == "UPER")
                    {
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 1);
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[2], 0);
                    }
                    if (mPower.Groups[1].ToString().ToUpper() == "UPHASE")
                    {
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 2);
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[2], 0);
                    }
                    if (mPower.Groups[1].ToString().ToUpper() == "ILV")
                    {
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 0);
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[2], 1);
                    }
                    if (mPower.Groups[1].ToString().ToUpper() == "IPER")
                    {
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 1);
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[2], 1);
                    }
                    if (mPower.Groups[1].ToString().ToUpper() == "IPHASE")
                    {
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 2);
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[2], 1);
                    }
                    if (mPower.Groups[1].ToString().ToUpper() == "PLV")
                    {
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 0);
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[2], 3);
                    }
                    if (mPower.Groups[1].ToString().ToUpper() == "PPER")
                    {
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 1);
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[2], 3);
                    }
                    if (mPower.Groups[1].ToString().ToUpper() == "PPHASE")
                    {
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 2);
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[2], 3);
                    }                    
                    if (mPower.Groups[2].ToString().ToUpper().Trim() == "1")
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 4);
                    if (mPower.Groups[2].ToString().ToUpper().Trim() == "2")
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 5);
                    if (mPower.Groups[2].ToString().ToUpper().Trim() == "3")
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[0], 6);
                    if (mPower.Groups[3].ToString().ToUpper().Trim() == "_INS")
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[1], 0);
                    if (mPower.Groups[3].ToString().ToUpper().Trim() == "_AVG")
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[1], 1);
                    if (mPower.Groups[3].ToString().ToUpper().Trim() == "_MAX")
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[1], 2);
                    if (mPower.Groups[3].ToString().ToUpper().Trim() == "_MIN")
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[1], 3);
                    // Underscores and spaces are trimmed from the trailing text, then the rest is
                    // parsed as the order number. If it is not numeric, no order bit is requested,
                    // but the harmonic command is still marked.
                    int num = 0;
                    if (int.TryParse(mPower.Groups[4].ToString().Trim(new char[] { '_', ' ' }), out num))
                    {
                        // Order n goes to byte 4 + (n-1)/8, bit (n-1)%8. For example, 5 gives byte
                        // 4 bit 4, 9 gives byte 5 bit 0, and 40 gives byte 8 bit 7.
                        this.SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[((num - 1) / 8) + 4], (num - 1) % 8);
                    }
                    // Byte 3 is assigned outright rather than bit-set, with the same fixed value
                    // each time a name reaches this branch.
                    measItemHarmonicSetting[3] = 13;
                }
            }
        }

        /// <summary>
        /// The literal already ends in a space and the format adds another, so the result looks
        /// like ":MEASURE:ITEM:POWER  1,2,0,0,0,0", with bytes written as decimal numbers in index
        /// order 0 to 5.
        /// </summary>
        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING()
        {
            return string.Format("{0} {1},{2},{3},{4},{5},{6}",
                ":MEASURE:ITEM:POWER ",
                this.measItemPowerSetting[0],this.measItemPowerSetting[1],this.measItemPowerSetting[2],
                this.measItemPowerSetting[3],this.measItemPowerSetting[4],this.measItemPowerSetting[5]);
        }
        /// <summary>
        /// Built the same way as the power string, from harmonic bytes 0 through 5.
        /// </summary>
        protected override string Get_MEAS_ITEM_HARMONIC_COMMANDSTRING()
        {
            return string.Format("{0} {1},{2},{3},{4},{5},{6}",
                ":MEASURE:ITEM:HARMONIC ",
                this.measItemHarmonicSetting[0], this.measItemHarmonicSetting[1], this.measItemHarmonicSetting[2],
                this.measItemHarmonicSetting[3], this.measItemHarmonicSetting[4], this.measItemHarmonicSetting[5]);
        }

        /// <summary>
        /// Stops at the first command that does not end with SuccessEnd and returns false. The
        /// harmonic command is sent only when IsWith_Harm is true; skipping it still counts as
        /// success.
        /// </summary>
        protected override bool Update_item_all()
        {
            this.Command(this.COMMAND_MAP["meas_item_power_all"]);
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            if (this.IsWith_Harm())
            {
                this.Command(this.COMMAND_MAP["meas_item_harmonic_all_3365"]);
                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Appends one channel name per semicolon-separated segment of the harmonic query reply to
        /// m_Measure_Channels. A blank reply adds nothing.
        /// </summary>
        protected override void Harm_ChannelNames()
        {
            string str1 = this.Query(this.COMMAND_MAP["query_meas_harmonic"]);
            string[] strArray1 = str1.Split(new char[] { ';' });
            string[] strArray2 = null;
            if (string.IsNullOrWhiteSpace(str1))
            {
                return;
            }
            foreach (string str2 in strArray1)
            {
                strArray2 = str2.Split(this.m_separators, StringSplitOptions.RemoveEmptyEntries);
                // The first token of each segment, split on m_separators with empty pieces
                // dropped, is the raw name passed through Ch_name_convert.
                this.m_Measure_Channels.Add(this.Ch_name_convert(strArray2[0]));
            }
            // Substring match, so any converted name containing Date, Time or Status is dropped,
            // not just the exact words.
            this.m_Measure_Channels.RemoveAll(str => str.Contains("Date") || str.Contains("Time") || str.Contains("Status"));
        }

        protected override string GetUnit(string channel)
        {
            return base.GetUnit(channel);
        }

        /// <summary>
        /// Returns the value of the first entry, in DEFAULT_UNIT's enumeration order, whose
        /// non-blank key occurs anywhere in the channel name. Returns an empty string if none
        /// match, so entry order decides between overlapping keys.
        /// </summary>
        protected override string GetDefaultUnit(string channel)
        {
            string unit = "";
            foreach (KeyValuePair<string, string> u in this.DEFAULT_UNIT)
            {
                if (!String.IsNullOrWhiteSpace(u.Key) && channel.IndexOf(u.Key) >= 0)
                {
                    unit = u.Value;
                    break;
                }

            }

            return unit;
        }

        /// <summary>
        /// The first call for a channel stores si and reports a match with digit "0". Later calls
        /// compare against that stored value. For example, if the first value was "k" and a later
        /// call passes "M", it returns false, si_first is "k", and digit comes from
        /// CalcSubUnit("M", "k").
        /// </summary>
        protected override bool CompareSubunit(string si, string channel, out string si_first, out string digit)
        {
            if (!this.subunit_digit_value.ContainsKey(channel))
            {
                this.subunit_digit_value[channel] = si;
                si_first = this.subunit_digit_value[channel];
                digit = "0";
                return true;
            }

            if (si != this.subunit_digit_value[channel])
            {
                digit = this.CalcSubUnit(si, this.subunit_digit_value[channel]);
                si_first = this.subunit_digit_value[channel];
                return false;
            }
            si_first = si;
            digit = "0";
            return true;
        }

        /// <summary>
        /// True only when Version is at most one leading character followed by d.dd and that number
        /// times 100 reaches 200. For example, "V2.01" gives 201 and true, "1.50" gives false, and
        /// "V10.00" fails the pattern and gives false.
        /// </summary>
        protected override bool IsWith_Harm()
        {
            System.Text.RegularExpressions.Regex reg = new System.Text.RegularExpressions.Regex(@"^(.?)(\d\.\d\d$)");
            Match m = reg.Match(Version);
            if(m.Success)
            {
                float floatVersion;
                float.TryParse(m.Groups[2].ToString(), out floatVersion);
                return (floatVersion * 100) >= 200 ? true : false;
            }
            return false;
        }

        /// <summary>
        /// Looks for the EInterval member whose byte value equals interval and passes that member's
        /// name to ConvertStrToIntervalMs. If no member matches, the result is 1000 ms.
        /// </summary>
        public override int GetIntervalMs(byte interval)
        {
            int intervalms = 1 * 1000;
            foreach(object powerLoggerName in Enum.GetValues(typeof(PowerLoggerBase.EInterval)))
            {
                if((byte)powerLoggerName == interval)
                {
                    intervalms = ConvertStrToIntervalMs(powerLoggerName.ToString());
                    break;
                }
            }
            return intervalms;
        }

        /// <summary>
        /// Reverse of GetIntervalMs: returns the first EInterval member whose converted name equals
        /// intervalMs. If none does, it falls back to the byte 6.
        /// </summary>
        protected override byte GetInterval(int intervalMs)
        {
            byte ret = 6;
            foreach (object powerLogger in Enum.GetValues(typeof(PowerLoggerBase.EInterval)))
            {
                if(ConvertStrToIntervalMs(powerLogger.ToString()) == intervalMs)
                {
                    ret = (byte)powerLogger;
                    break;
                }
            }
            return ret;
        }

        /// <summary>
        /// Returns true without querying when the harmonic command was not marked by SetMeasItem.
        /// Returns false only when the query itself fails.
        /// </summary>
        protected override bool Harm_values()
        {
            if (this.IsCommandSend(ESendCommandKind.MEASURE_HARMONIC))
            {
                string strResult = this.Query(this.COMMAND_MAP["query_meas_harmonic"]);
                if (this.mEndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }
                if (!string.IsNullOrWhiteSpace(strResult))
                {
                    // Each semicolon-separated segment is split on m_separators; its first token
                    // becomes the converted channel name and its second token the converted value.
                    string[] strLines = strResult.Split(new char[] { ';' });
                    string[] lineItems = null;
                    foreach (var line in strLines)
                    {
                        lineItems = line.Split(this.m_separators, StringSplitOptions.RemoveEmptyEntries);
                        this.m_measures.Add(this.Ch_name_convert(lineItems[0]), this.Convert_value(lineItems[1]));
                    }

                    // Drops the same Date, Time and Status entries that Harm_ChannelNames drops,
                    // keeping values aligned with the channel list.
                    this.m_measures.Remove(Keys => Keys.Contains("Date") || Keys.Contains("Time") || Keys.Contains("Status"));
                }
            }

            return true;
        }

        /// <summary>
        /// Accepts a leading run of letters or colons, a space, digits, and S or M. For example,
        /// ":INTERVAL 30S" strips to " 30S", then to " 30", giving 30000 ms.
        /// </summary>
        private int ConvertStrToIntervalMs(string str)
        {
            int intervalMs = 1 * 1000;
            if (Regex.IsMatch(str, @"^[a-zA-Z:]+ [0-9]+S$"))
            {
                // int.Parse accepts the leading space left after the prefix is removed.
                intervalMs = (int.Parse(Regex.Replace(str, @"^[a-zA-Z:]+", "").Replace("S", "")) * 1000);
            }
            // The minutes form ":INTERVAL <n>M" multiplies by 60000, e.g. 5M would be 300000.
            // Every string in neither form leaves this method with one second.
            else if(Regex.IsMatch(str,@"^:INTERVAL [0-9]+M$"))
            {
                intervalMs = (int.Parse(Regex.Replace(str, @"^[a-zA-Z:]+", "").Replace("M", "")) * 1000 * 60);
            }
            else
            {
                intervalMs = 1 * 1000;
            }
            return intervalMs;
        }
    }

}
