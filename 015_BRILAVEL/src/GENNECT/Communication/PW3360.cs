/*
 * Drives a power logger through the connection held by the base class by sending text commands and
 * parsing their replies. SetMeasItem turns the selected channel names into bit flags in two byte
 * arrays, measItemPowerSetting and measItemHarmonicSetting. The two command-string builders then
 * print those arrays as the power and harmonic item commands, so the arrays must be filled first.
 * SetMeasItem also records which command kinds are needed, and Harm_values only queries harmonic
 * values when that harmonic kind was recorded. The rest of the class sets the clock with a
 * firmware-dependent command, converts interval codes to and from milliseconds, picks default
 * units and tracks the first subunit seen for each channel.
 */
using BRILAVEL.GENNECT.Communication;
using System;
using System.Collections.Generic;
using System.Diagnostics.Contracts;
using System.Timers;
using System.Linq;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.Communication
{
    public class PW3360 : PowerLoggerBase
    {
        ////////////////////////////////////////////
        //Measureクラスで使用する内部データ変換用
        //  サブユニット記号と桁数の変換
        private Dictionary<string,string> subunit_digit_value = new Dictionary<string,string>();

        //    コンストラクタ
        public PW3360(string company,string model,string serial,string version,ConnectionBase connection,Dictionary<string,object> commonConfiguration)
            : base(company, model, serial, version, connection, commonConfiguration)
        {
            // Six bytes, one for each of the six numbers in the power item command. A new byte
            // array starts at zero, so no item is flagged until SetMeasItem runs.
            measItemPowerSetting = new byte[6];
            // Nine bytes, one for each of the nine numbers in the harmonic item command. Bytes 4
            // to 8 form a 40-bit mask of harmonic orders.
            measItemHarmonicSetting = new byte[9];
        }

        /// <summary>Specify the Logger's time</summary>
        /// <param name="time">default value is set time of PC.</param>
        /// <returns>If the setting is complete normally return 1. Use EndStatus to handle error situations.</returns>
        public override int SetClock(DateTime time = default(DateTime))
        {
            // ret stays 0 only if no branch below assigns it. A network failure returns the
            // NetworkError code, and SetClockInternal supplies the result on the fallback paths.
            int ret = 0;
            string answerMessage = string.Empty;
            // The status is reset before sending, and every EndStatus check after a Command call
            // reads it to detect a network failure.
            mEndStatus = HTcpClient.EndStatus.SuccessEnd;
            // Turns response headers off before any clock command is sent. The reply to the clock
            // command is then checked only for the acknowledgement text.
            string ch = string.Format(":HEADER OFF");
            answerMessage = Command(ch);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return (int)GnetErrorCodeEnum.NetworkError;
            }
            // Firmware newer than V3.19 takes the single GENNECT:CLOCK command. Older firmware
            // goes straight to SetClockInternal.
            CompatibleVersion version = new CompatibleVersion(this.Version);
            if(version.IsGreaterThan(new CompatibleVersion("V3.19")))
            {
                // The time the instrument receives comes from WaitJustSec, not directly from the
                // time argument.
                DateTime set_clock_time = WaitJustSec(time);
                //安全のために、2桁年を渡すのではなく、４桁年を渡すため、ここでも「GENNECT:CLOCK」コマンドを使用。
                ch = string.Format(":GENNECT:CLOCK {0},{1},{2},{3},{4},{5}", set_clock_time.Year, set_clock_time.Month, set_clock_time.Day, set_clock_time.Hour, set_clock_time.Minute, set_clock_time.Second);
                answerMessage = Command(ch);
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return (int)GnetErrorCodeEnum.NetworkError;
                }
                // Only a reply containing "ALL RIGHT" counts as success. Any other reply falls
                // back to SetClockInternal with the original time argument, not the adjusted one.
                if(answerMessage.Contains("ALL RIGHT"))
                {
                    ret = 1;
                }
                else
                {
                    ret = SetClockInternal(time);
                }
            }
            else
            {
                ret = SetClockInternal(time);
            }

            return ret;
        }

        /// <summary>Convert the interval of query results to milliseconds.</summary>
        /// <param name="interval">Inquiry results for the interval of the recorded data.</param>
        /// <returns>Integer value in ms.</returns>
        public override int GetIntervalMs(byte interval)
        {
            // If no EInterval member has the given byte value, the result stays 1000 ms.
            int result = 1000;
            // Finds the enum member whose numeric value equals the byte, then converts that
            // member's name to milliseconds. The first match ends the loop.
            foreach (EInterval i in Enum.GetValues(typeof(EInterval)))
            {
                if ((byte)i == interval)
                {
                    result = ConvertStrToIntervalMs(i.ToString());
                    break;
                }
            }
            return result;
        }
        

        protected override List<string> GetAllChannel()
        {
            // Only delegates to the base class.
            return base.GetAllChannel();
        }

        //計測項目指定が必要か
        protected override void SetMeasItem(List<string> selectedChannels)
        {
            // Clears the record of which command kinds are needed, so only the channels in this
            // call decide them. The two byte arrays are not cleared here, so flags set by earlier
            // calls remain.
            this.m_MeasureCommand_Send = 0;
            bool next_flag = true;

            // Groups: 1 is the item name, found by a lazy match, 2 is the trailing digits, 3 is
            // the statistic suffix and 4 is anything after it. For example, "U1_AVG" gives "U",
            // "1", "_AVG" and "", while "ULV2_MAX_05" gives "ULV", "2", "_MAX" and "_05".
            Regex regex_power=new Regex("^(.+?)([0-9]*)(_INS|_AVG|_MIN|_MAX)(.*)?$");
            // Fallback for names without a statistic suffix. Group 1 takes the whole name and
            // groups 2 to 4 match empty, so these names always take the non-harmonic-order path.
            Regex regex_harm = new Regex("^(.+)(.*)(.*)(.*)$");
            string upper_channel="";
            foreach(string channel in selectedChannels)
            {
                upper_channel = channel.ToUpper();
                next_flag = false;
                Match match=regex_power.Match(upper_channel);
                if (!match.Success)
                {
                    match = regex_harm.Match(upper_channel);
                }
                // A non-empty group 4 means a harmonic order follows the statistic suffix. Only
                // those names take the harmonic-order branch further down.
                if (match.Groups[4].ToString()=="")
                {
                    next_flag=false;
                }
                else
                {
                    next_flag = true;
                }
                if (next_flag == false)
                {
                    // A THD name without an order, such as "UTHDF1_AVG", goes to the harmonic
                    // command. Its group 1 is "UTHDF", which flags byte 0 bit 3 and byte 2 bit 0.
                    if (Regex.IsMatch(upper_channel.ToUpper(), "^.+THD.+$"))
                    {
                        SetCommandSend(ESendCommandKind.MEASURE_HARMONIC);
                        if ((match.Groups[1].ToString()).ToUpper().Trim() == "UTHDF" || (match.Groups[1].ToString()).ToUpper().Trim() == "UTHDR")
                        {
                            SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],3);
                            SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2],0);
                        }
                        if ((match.Groups[1].ToString()).ToUpper().Trim() == "ITHDF" || (match.Groups[1].ToString()).ToUpper().Trim() == "ITHDR")
                        {
                            SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],3);
                            SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2],1);
                        }
                        // The channel digits flag byte 0 bits 4 to 6 for channels 1 to 3. No flag
                        // is set here for "12".
                        if (((match.Groups[2].ToString()).ToUpper()).Trim() == "1")
                        {
                            SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],4);
                        }
                        if (((match.Groups[2].ToString()).ToUpper()).Trim() == "2")
                        {
                            SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],5);
                        }
                        if (((match.Groups[2].ToString()).ToUpper()).Trim() == "3")
                        {
                            SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],6);
                        }
                        // The statistic suffix flags byte 1, with bits 0 to 3 for _INS, _AVG, _MAX
                        // and _MIN. The harmonic-order branch and the power branch use the same
                        // layout.
                        if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_INS")
                        {
                            SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[1],0);
                        }
                        if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_AVG")
                        {
                            SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[1],1);
                        }
                        if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_MAX")
                        {
                            SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[1],2);
                        }
                        if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_MIN")
                        {
                            SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[1],3);
                        }
                    }
                    else
                    {
                        // Every other name goes to the power command.
                        SetCommandSend(ESendCommandKind.MEASURE_POWER);
                        // Voltage items, with "U" as the leading letter. Byte 0 bits 0 to 3 select
                        // the value kind, and byte 2 bits 0 to 2 select the channel.
                        if(Regex.IsMatch(upper_channel.ToUpper(),"^U"))
                        {
                            if ((match.Groups[1].ToString()).ToUpper() == "U")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[0],0);
                            }
                            if ((match.Groups[1].ToString()).ToUpper() == "UFND")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[0],1);
                            }
                            if ((match.Groups[1].ToString()).ToUpper() == "UDEG")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[0],2);
                            }
                            if ((match.Groups[1].ToString()).ToUpper() == "UPEAK")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[0],3);
                            }
                            
                            if (((match.Groups[2].ToString()).ToUpper()).Trim() == "1")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[2],0);                                
                            }
                            if (((match.Groups[2].ToString()).ToUpper()).Trim() == "2")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[2],1);                                
                            }
                            // Channel "12" sets the same bit as channel "3", so either name
                            // requests that channel.
                            if (((match.Groups[2].ToString()).ToUpper()).Trim() == "3" || ((match.Groups[2].ToString()).ToUpper()).Trim()=="12")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[2],2);
                            }
                        }
                        // Current items use the same byte 0 bits as voltage. Their channel flags
                        // go in byte 2 bits 4 to 6.
                        if(Regex.IsMatch(upper_channel.ToUpper(),"^I"))
                        {
                            if ((match.Groups[1].ToString()).ToUpper() == "I")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[0],0);
                            }
                            if ((match.Groups[1].ToString()).ToUpper() == "IFND")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[0],1);
                            }
                            if ((match.Groups[1].ToString()).ToUpper() == "IDEG")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[0],2);
                            }
                            if ((match.Groups[1].ToString()).ToUpper() == "IPEAK")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[0],3);
                            }
                            if (((match.Groups[2].ToString()).ToUpper()).Trim() == "1")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[2],4);
                            }
                            if (((match.Groups[2].ToString()).ToUpper()).Trim() == "2")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[2],5);
                            }
                            if (((match.Groups[2].ToString()).ToUpper()).Trim() == "3" || ((match.Groups[2].ToString()).ToUpper()).Trim()=="12")
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerSetting[2],6);
                            }
                        }
                        // Exact names take priority. If group 1 is one of these names, none of the
                        // substring checks below are tried.
                        if ((match.Groups[1].ToString()).ToUpper().Trim() == "FREQ")
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[3],0);
                        }
                        else if((match.Groups[1].ToString()).ToUpper().Trim() == "P")
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[3],1);
                        }
                        else if((match.Groups[1].ToString()).ToUpper().Trim() == "S")
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[3],2);
                        }
                        else if((match.Groups[1].ToString()).ToUpper().Trim() == "Q")
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[3],3);
                        }
                        else if((match.Groups[1].ToString()).ToUpper().Trim() == "PF" || (match.Groups[1].ToString()).ToUpper().Trim() == "DPF")
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[3],4);
                        }
                         
                        //積分系と電力量系
                        else if(upper_channel.ToUpper().Contains("WPPLUSDEM") || upper_channel.ToUpper().Contains("WPMINUSDEM"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[5],0);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],7);
                        }
                        else if(upper_channel.ToUpper().Contains("WQLAGDEM") || upper_channel.ToUpper().Contains("WQLEADDEM"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[5],1);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],7);
                        }
                        else if(upper_channel.ToUpper().Contains("PDEMPLUS") || upper_channel.ToUpper().Contains("PDEMMINUS"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[5],2);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],7);
                        }
                        else if(upper_channel.ToUpper().Contains("QDEMLAG") || upper_channel.ToUpper().Contains("QDEMLEAD"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[5],3);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],7);
                        }
                        else if(upper_channel.ToUpper().Contains("PFDEM"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[5],4);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],7);
                        }
                        else if(upper_channel.ToUpper().Contains("PDEM_MAX"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[5],5);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],7);
                        }
                        else if(upper_channel.ToUpper().Contains("PULSE"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[5],6);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],7);
                        }
                        else if(upper_channel.ToUpper().Contains("WPPLUS"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[4],0);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],6);
                        }
                        else if(upper_channel.ToUpper().Contains("WPMINUS"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[4],1);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],6);
                        }
                        else if(upper_channel.ToUpper().Contains("WQLAG"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[4],2);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],6);
                        }
                        else if(upper_channel.ToUpper().Contains("WQLEAD"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[4],3);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],6);
                        }
                        else if (upper_channel.ToUpper().Contains("ECOST"))
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[4],4);
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],6);
                        }


                        // The statistic suffix is read again for every power item, including
                        // energy and demand items whose name matched the power pattern.
                        if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_INS")
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],0);
                        }
                        if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_AVG")
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],1);
                        }
                        if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_MAX")
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],2);
                        }
                        if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_MIN")
                        {
                            SetReceiveMeasItem_Bit(ref measItemPowerSetting[1],3);
                        }
                    }
                }
                else if (next_flag == true)
                {
                    SetCommandSend(ESendCommandKind.MEASURE_HARMONIC);
                    if ((match.Groups[1].ToString()).ToUpper() == "ULV")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],0);
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2],0);
                    }
                    else if ((match.Groups[1].ToString()).ToUpper() == "UPER")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],1);
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2],0);
                    }
                    else if ((match.Groups[1].ToString()).ToUpper() == "UPHASE")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],2);
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2],0);
                    }
                    if ((match.Groups[1].ToString()).ToUpper() == "ILV")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],0);
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2],1);
                    }
                    else if ((match.Groups[1].ToString()).ToUpper() == "IPER")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],1);
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2],1);
                    }
                    else if ((match.Groups[1].ToString()).ToUpper() == "IPHASE")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],2);
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2],1);
                    }
                    if ((match.Groups[1].ToString()).ToUpper() == "PLV")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],0);
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2],3);
                    }
                    else if ((match.Groups[1].ToString()).ToUpper() == "PPER")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],1);
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2],3);

                    }
                    else if ((match.Groups[1].ToString()).ToUpper() == "PPHASE")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],2);
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2],3);
                    }
                    if (((match.Groups[2].ToString()).ToUpper()).Trim() == "1")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],4);
                    }
                    if (((match.Groups[2].ToString()).ToUpper()).Trim() == "2")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],5);
                    }
                    if (((match.Groups[2].ToString()).ToUpper()).Trim() == "3")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],6);
                    }
                    // Unlike the power path, "12" has its own bit here, bit 7 of byte 0.
                    if (((match.Groups[2].ToString()).ToUpper()).Trim() == "12")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0],7);
                    }
                    if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_INS")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[1],0);
                    }
                    if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_AVG")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[1],1);
                    }
                    if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_MAX")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[1],2);
                    }
                    if (((match.Groups[3].ToString()).ToUpper()).Trim() == "_MIN")
                    {
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[1],3);
                    }
                    // num keeps the value TryParse gives it. When group 4 is not a number, no
                    // order bit is set.
                    int num = 0;
                    // Underscores and spaces are trimmed, so "_05" parses to 5.
                    if (int.TryParse((match.Groups[4].ToString()).Trim('_', ' '), out num))
                    {
                        // Orders count from 1: bytes 4 to 8 hold eight orders each. For example,
                        // order 5 gives (5-1)/8+4 = byte 4, bit 4, and order 12 gives byte 5, bit
                        // 3.
                        SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[(num - 1) / 8 + 4],((num - 1) % 8));
                    }
                    // Byte 3 is set to 40 whenever a name with a harmonic order is processed.
                    measItemHarmonicSetting[3] = 40;

                }
            }
        }

        /// <summary>
        /// Writes the six power bytes as comma-separated decimal numbers, in array order. The bytes
        /// must already be filled by SetMeasItem.
        /// </summary>
        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING()
        {
            return string.Format("{0} {1},{2},{3},{4},{5},{6}",
                                        ":MEASURE:ITEM:POWER ",
                                        measItemPowerSetting[0], //前半１
                                        measItemPowerSetting[1], //前半２
                                        measItemPowerSetting[2], //前半３
                                        measItemPowerSetting[3], //前半４
                                        measItemPowerSetting[4], //前半５
                                        measItemPowerSetting[5] //前半６
                              );
        }
        
        /// <summary>
        /// Writes all nine harmonic bytes as comma-separated decimal numbers, in the same way as
        /// the power command. Positions 4 to 8 carry the harmonic-order mask.
        /// </summary>
        protected override string Get_MEAS_ITEM_HARMONIC_COMMANDSTRING()
        {
            return string.Format("{0} {1},{2},{3},{4},{5},{6},{7},{8},{9}",
                                        ":MEASURE:ITEM:HARMONIC ",
                                        measItemHarmonicSetting[0], //前半１
                                        measItemHarmonicSetting[1], //前半２
                                        measItemHarmonicSetting[2], //前半３
                                        measItemHarmonicSetting[3], //前半４
                                        measItemHarmonicSetting[4], //前半５
                                        measItemHarmonicSetting[5], //前半６
                                        measItemHarmonicSetting[6], //前半７
                                        measItemHarmonicSetting[7], //前半８
                                        measItemHarmonicSetting[8] //前半９
                              );
        }

        /// <summary>
        /// Fills m_Measure_Channels with the channel names found in the harmonic query reply. Each
        /// name is passed through Ch_name_convert.
        /// </summary>
        protected override void Harm_ChannelNames()
        {
            Dictionary<string, object> Harmonic_values = new Dictionary<string, object>();

            string queryString = Query(COMMAND_MAP["query_meas_harmonic"]);
            // The reply holds entries separated by ';'. In each entry, the first token, split on
            // m_separators, is the channel name.
            string[] queryString_separate = queryString.Split(';');
            string[] queryString_separate_short = null;
            // A blank reply adds nothing.
            if (string.IsNullOrWhiteSpace(queryString))
            {
                return;
            }
            foreach (string queryString_separate_val in queryString_separate)
            {
                queryString_separate_short = queryString_separate_val.Split(m_separators, StringSplitOptions.RemoveEmptyEntries);
                m_Measure_Channels.Add(Ch_name_convert(queryString_separate_short[0]));
            }
            // Date, time and status fields come back in the same reply but are not measurement
            // channels, so they are removed after conversion.
            m_Measure_Channels.RemoveAll(n => n.Contains("Date") || n.Contains("Time") || n.Contains("Status"));

        }

        protected override bool IsWith_Harm()
        {
            // Matches a hyphen, one digit and then "1" anywhere in the model string. For example,
            // "ABC-21" matches and "ABC-20" does not.
            Regex regex = new Regex("\\-\\d1");
            return regex.IsMatch(Model);
        }


        protected override byte GetInterval(int intervalMs)
        {
            // If no EInterval member converts to exactly intervalMs, the code returned is 6.
            byte result = 6;
            foreach (EInterval i in Enum.GetValues(typeof(EInterval)))
            {
                // The reverse of GetIntervalMs: the first member whose name converts to the
                // requested milliseconds gives its byte value.
                if (ConvertStrToIntervalMs(i.ToString()) == intervalMs)
                {
                    result = (byte)i;
                    break;
                }
            }
            return result;
        }


        /// <summary>
        /// 計測値の取得
        /// </summary>
        protected override bool Harm_values()
        {
            // Harmonic values are queried only when SetMeasItem recorded the harmonic kind.
            // Otherwise the method still returns true.
            if (IsCommandSend(ESendCommandKind.MEASURE_HARMONIC))
            {
                Dictionary<string, object> Harmonic_values = new Dictionary<string, object>();

                string queryString = Query(COMMAND_MAP["query_meas_harmonic"]);
                // A failed query is the only case that returns false. An empty reply or a skipped
                // query still counts as success.
                if (mEndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }

                if (!string.IsNullOrWhiteSpace(queryString))
                {
                    string[] queryString_separate = queryString.Split(';');
                    string[] queryString_separate_short = null;
                    foreach (string queryString_separate_val in queryString_separate)
                    {
                        queryString_separate_short = queryString_separate_val.Split(m_separators, StringSplitOptions.RemoveEmptyEntries);
                        // Each entry gives a converted channel name as the key and the second
                        // token, converted by Convert_value, as the value. The first two tokens
                        // must be present.
                        m_measures.Add(Ch_name_convert(queryString_separate_short[0]), (object)Convert_value(queryString_separate_short[1]));
                    }
                    m_measures.Remove(n => n.Contains("Date") || n.Contains("Time") || n.Contains("Status"));
                }
            }
            else
            {
                string s = string.Format("{0}:{1}{2}",
                                         "コマンド送信なし",
                                         Model,
                                         COMMAND_MAP["query_meas_harmonic"]);
            }

            return true;
        }

        protected override string GetUnit(string channel)
        {
            // Only delegates to the base class.
            return base.GetUnit(channel);
        }



        protected override string GetDefaultUnit(string channel)
        {
            // Returns an empty string when no key in DEFAULT_UNIT occurs in the channel name.
            string unit = "";
            
            // The first non-blank key found anywhere inside the channel name wins. Because the
            // order of DEFAULT_UNIT decides the result, a short key met before a longer one that
            // contains it takes precedence.
            foreach(var strUnit_pair in DEFAULT_UNIT)
            {
                if(!string.IsNullOrWhiteSpace(strUnit_pair.Key) && (channel.IndexOf(strUnit_pair.Key)>=0))
                {
                    unit = strUnit_pair.Value;
                    break;
                }                
            }
            return unit;
        }


        //サブユニット取得。
        //基準となるサブユニットは、最初のchannelとして登録（電圧がない場合は電流、電流がない場合は電力・・・）。
        protected override bool CompareSubunit(string si, string channel, out string si_first, out string digit)
        {
            // The first call for a channel stores its subunit and reports a match with digit "0".
            if (!subunit_digit_value.ContainsKey(channel))
            {
                subunit_digit_value[channel] = si;
                si_first = subunit_digit_value[channel];
                digit = "0";
            }
            else
            {
                // When a later subunit differs from the stored one, the result is false. digit
                // comes from CalcSubUnit(new, first), and si_first returns the stored subunit so
                // the caller can rescale to it.
                if (si != subunit_digit_value[channel])
                {
                    digit = CalcSubUnit(si, subunit_digit_value[channel]);
                    si_first = subunit_digit_value[channel];
                    return false;
                }
                else
                {
                    // An identical subunit needs no shift.
                    si_first = si;
                    digit = "0";
                    return true;
                }
            }


            return true;
        }
        /// <summary>
        /// Turns an interval name into milliseconds. For example, ":INTERVAL 30S" gives 30 * 1000 =
        /// 30000 and ":INTERVAL 5M" gives 5 * 60000 = 300000.
        /// </summary>
        private int ConvertStrToIntervalMs(string str)
        {
            int result = 1000;

            // The seconds pattern accepts any leading run of letters and colons. The minutes
            // pattern below needs the exact ":INTERVAL " prefix.
            if (Regex.IsMatch(str, "^[a-zA-Z:]+ [0-9]+S$"))
            {

                // Removing the leading letters leaves " 30S". Deleting "S" leaves " 30", which
                // int.Parse accepts with its leading space.
                result = int.Parse(Regex.Replace(str, @"^[a-zA-Z:]+", "").Replace("S", "")) * 1000;
            }
            else if (Regex.IsMatch(str, "^:INTERVAL [0-9]+M$"))
            {
                result = int.Parse(Regex.Replace(str, @"^[a-zA-Z:]+", "").Replace("M", "")) * 1000 * 60;
            }
            else
            {
                // Any other text falls back to one second.
                result = 1000;

            }
            return result;
        }



    }
}
