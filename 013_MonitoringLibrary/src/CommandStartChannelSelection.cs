/*
 * Starts monitoring channel selection for the LAN instruments that are both checked and ready. It
 * splits them into instruments the repository reports as dashboard-capable and instruments it does
 * not, reports the second group with their required versions, and records the first group as
 * monitoring targets. It then shows the channel selection dialog on the view's thread. On OK it
 * pushes products, selected channels and calculated channels into the RT main controller, while a
 * progress form holds the map editor. When the dialog asks for formulas, calculated channels
 * Z1–Z16 are built from a channel settings object: formulas are parsed, constants substituted,
 * Z-references expanded, checked, and linked to the C01–C99 channels they use.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using MonitoringLibrary.Properties;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XController;
using MonitoringLibrary.XViews;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using CalcFormula = BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula;
using BRILAVEL.GENNECT.One.Common.Setting;
using PluginContract.Helper;

namespace MonitoringLibrary
{
    /// <summary>
    /// Command object driven through Execute. It declares no fields of its own. Each settings
    /// helper below calls GennectOneCommonAppChannelSetting.LoadSetting itself, so the formula path
    /// loads the settings up to three times in one Execute.
    /// </summary>
    internal class CommandStartChannelSelection : CommandCommon, ICommand
    {
        /// <summary>
        /// Passes the controller to the base class; the code below reaches the repository, the view
        /// and the RT main controller through ViewController.
        /// </summary>
        public CommandStartChannelSelection(MainViewController viewController) : base(viewController)
        {
        }

        /// <summary>
        /// Expects the map editor controller under the key "mapEditorController". Every early
        /// return before the version check shows the same "instruments not selected" message and
        /// changes nothing.
        /// </summary>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // The as-cast yields null when the entry holds another type, while a missing key makes
            // the Dictionary indexer throw KeyNotFoundException.
            MapEditorFunctionController mapEditorController = parameter["mapEditorController"] as MapEditorFunctionController;

            // Because of the null-conditionals, a missing controller, model or repository ends up
            // as a null list and takes the first early return below.
            RepositoryInterface repositoryModel = this.ViewController?.Model?.RepositoryInterface;
            List<LanInterface> lanInterfaceList = repositoryModel?.LanRepository;
            if (lanInterfaceList == null)
            {
                MessageHelper.ShowMsgInformationEx_Ok(Resources.Msg_Info_InstrumentsNotSelected, this.ViewController?.View);
                return;
            }
            // An empty repository list is reported the same way as a missing one.
            if (lanInterfaceList.Count == 0)
            {
                MessageHelper.ShowMsgInformationEx_Ok(Resources.Msg_Info_InstrumentsNotSelected, this.ViewController?.View);
                return;
            }

            // Only instruments that are both ready and checked go on. For example, three entries
            // where one is ready but unchecked, one is checked but not ready, and one is both
            // leave a single instrument.
            var readyLanInterface = lanInterfaceList.Where(l => l.ReadyState == ELanReadyState.Ready && l.IsChecked)?.ToList();
            if (readyLanInterface.Count == 0)
            {
                MessageHelper.ShowMsgInformationEx_Ok(Resources.Msg_Info_InstrumentsNotSelected, this.ViewController?.View);
                return;
            }

            // These dictionaries are the product descriptions later handed to the dialog and to
            // the RT main controller. The keys model and serial are read back by name further
            // down.
            List<Dictionary<string, object>> compatibleProductInfo = new List<Dictionary<string, object>>();
            List<Dictionary<string, object>> discompatibleProductInfo = new List<Dictionary<string, object>>();
            // The Where predicate has a side effect: each instrument not reported as
            // dashboard-capable is added to discompatibleProductInfo and dropped. Because LINQ
            // runs lazily, that list fills only when ToList runs at the end of this statement,
            // which is why it is read only afterwards.
            compatibleProductInfo = readyLanInterface.Where(l =>
            {
                // With a null repository the ?? falls back to false, so every instrument takes the
                // incompatible branch.
                if (repositoryModel?.IsLanDashboardAvailable(l, out var minCompatibleVersion) ?? false)
                {
                    return true;
                }

                // Incompatible instruments are described with the same keys as compatible ones, so
                // the version message can read model and serial from either list alike.
                var info = new Dictionary<string, object>
                {
                    { "company",  l.Vendor },
                    { "model", l.Instrument },
                    { "serial", l.Serial },
                    { "version", l.Version },
                    { "connection", new ConnectionLan(l.Ip, l.Port, l.Uuid, l.Mac, l.Instrument, false) },
                    { "commonConfiguration", new Dictionary<string, object>
                        {
                            { "ReadyState", l.ReadyState }
                        }
                    }
                 };
                discompatibleProductInfo.Add(info);
                return false;
            }).Select(l =>
            {
                // Compatible instruments get their dictionary in a separate Select, because Where
                // only passes the LanInterface through.
                return new Dictionary<string, object>
                {
                    { "company",  l.Vendor },
                    { "model", l.Instrument },
                    { "serial", l.Serial },
                    { "version", l.Version },
                    { "connection", new ConnectionLan(l.Ip, l.Port, l.Uuid, l.Mac, l.Instrument, false) },
                    { "commonConfiguration", new Dictionary<string, object>
                        {
                            { "ReadyState", l.ReadyState }
                        }
                    }
                 };
            }).ToList();
            // Incompatible instruments are reported in one message but do not stop the command;
            // compatible ones still continue below.
            if (discompatibleProductInfo.Count > 0)
            {
                StringBuilder consolidatedVersionMsgStr = new StringBuilder();
                // The leading empty line separates the resource text from the list of instruments
                // that follows it.
                consolidatedVersionMsgStr.AppendLine(string.Empty);
                    foreach (Dictionary<string, object> info in discompatibleProductInfo)
                    {
                        // Writes one line per instrument: model#serial, then the monitoring
                        // version the repository gives for that model between two resource labels.
                        // For example, model X with serial 12 yields "X#12 <label>:<version>
                        // <label>".
                        consolidatedVersionMsgStr.AppendLine($"{info["model"]}#{info["serial"]} {Resources.Txt_Compatible_Version}:{repositoryModel.GetCompatibleVersion(FunctionalityType.Monitoring, (string)info["model"])} {Resources.Txt_Version_Later}");
                    }
                // The resource format receives the dashboard function name as its first argument
                // and the consolidated instrument lines as its second.
                MessageHelper.ShowMsgInformationEx_Ok(string.Format(Resources.Msg_Info_Instrument_Not_CompatibleVersion, Resources.Txt_Function_Dashboard, consolidatedVersionMsgStr.ToString()), this.ViewController.View);
            }
           
            // Stops here when every ready instrument was incompatible; the user has already seen
            // the version message.
            if (compatibleProductInfo.Count == 0)
            {
                return;
            }

            // The flag is set before the dialog opens, so it stays set even if the user later
            // cancels.
            mapEditorController.IsEdited = true;
            // Records the compatible model/serial pairs for the monitoring feature. When Load()
            // returns null, nothing is recorded and the command continues.
            CommFeatureManager.Load()?.Update(CommFeatureType.Monitoring, compatibleProductInfo.Select(p => new ModelSerialInfo(p["model"] as string, p["serial"] as string)).ToList());

            //ビュー起動（チャンネル設定画面応答待ち）
            ViewController?.View?.Invoke(new MethodInvoker(() =>
            {
                // Control.Invoke runs this delegate on the view's UI thread and blocks until it
                // finishes, so the modal dialog and all controller updates complete before Execute
                // returns. A null view skips the whole block silently.
                bool useFormula = false;
                
                MonitoringChannelSelectionFrm chSelectionForm = new MonitoringChannelSelectionFrm(compatibleProductInfo);
                chSelectionForm.StartPosition = FormStartPosition.CenterParent;
                // Only OK applies the selection; any other dialog result leaves the RT controller
                // untouched.
                if (chSelectionForm.ShowDialog(this.ViewController.View) == DialogResult.OK)
                {
                    // The map editor form may be absent. In that case no progress form is shown
                    // and no controls are toggled, but the updates still run.
                    MapEditorFunctionFrm mapEditorFrm = mapEditorController?.GetView() as MapEditorFunctionFrm;
                    // Created in every case, but shown and closed only when the map editor form
                    // exists.
                    ProgressIndicatorFrm progressIndicatorFrm = new ProgressIndicatorFrm(Resources.Msg_Info_StopMonitorOnProcess);
                   
                    // Read right after OK, while the dialog object still holds the user's choice.
                    useFormula = chSelectionForm.UseFormula;// デバック関数利用されるかどうか

                    if (mapEditorFrm != null)
                    {
                        // Shown modeless over the map editor, so the controller updates below run
                        // while progress is visible and the editor controls are disabled.
                        progressIndicatorFrm.StartPosition = FormStartPosition.CenterParent;
                        progressIndicatorFrm.Show(mapEditorFrm);
                        mapEditorFrm.UpdateControlEnability(false);
                    }

                    try
                    {
                        // The snapshot is taken before UpdateSelectedChannels, so the comparison
                        // below sees the previous selection. It holds new lists of new ChannelInfo
                        // objects rather than the controller's own lists.
                        var oldChannels = ViewController.RTMainController.SelectedChannels
                             .ToDictionary(kv => kv.Key,
                                           kv => kv.Value.Select(c => new ChannelInfo(c)).ToList());

                        // Products are set first, then selected channels, then calculated
                        // channels. UpdateInstrumentsChannels is called last, after all three have
                        // been set.
                        ViewController.RTMainController.UpdateProduct(compatibleProductInfo);
                        ViewController.RTMainController.UpdateSelectedChannels(chSelectionForm.SelectedChannels);
                        // The result is true when any instrument key, channel count, or the model,
                        // serial or id at some position differs.
                        mapEditorController.IsChSelectionChanged = IsChannelSelectionChanged(oldChannels, chSelectionForm.SelectedChannels);

                        if (useFormula)
                        {
                            // Calculated channels come from the settings helpers below and may
                            // show a warning box listing disabled channels before returning.
                            List<ChannelCalcInfo> calcChannels = CraeteCalcChannelsForDebugging(chSelectionForm.SelectedChannels);

                            ViewController.RTMainController.UpdateCalcChannels(calcChannels);
                        }
                        else
                        {
                            // Without formulas, UpdateCalcChannels still runs, with an empty list.
                            List<ChannelCalcInfo> calcChannels = new List<ChannelCalcInfo>();

                            ViewController.RTMainController.UpdateCalcChannels(calcChannels);
                        }

                        ViewController.RTMainController.UpdateInstrumentsChannels();
                    }
                    finally
                    {
                        // This block runs even when a controller update throws, so the editor
                        // controls are re-enabled and the progress form closed; the exception
                        // still propagates out of Invoke.
                        if (mapEditorFrm != null)
                        {
                            mapEditorFrm.UpdateControlEnability(true);
                            progressIndicatorFrm.Close();
                        }
                    }
                }
            }));

        }

        /// <summary>
        /// Builds calculated channels Z1–Z16 from lists of 16 slots that line up by index (slot i
        /// is Z(i+1)). It reads the formula entries, checks them, substitutes constants, expands
        /// Z-references and checks again along with the limits. It then drops failing channels with
        /// a warning and attaches the C01–C99 channels each remaining formula mentions. When no
        /// settings are found, no slot is marked for calculation, so the result is empty.
        /// </summary>
        private List<ChannelCalcInfo> CraeteCalcChannelsForDebugging(Dictionary<string, List<ChannelInfo>> selectedChannels)
        {
            // Starting formulas for each slot; a settings entry with a formula field overwrites
            // the formula of the slot it names.
            List<string> listFormula = new List<string>() { "(C01+C02+C03)/2", "C01-C02*C03/C04+2", "-1*C01+C02/2.5-(C03/C04)*(-0.5)", "(C01-C02)*C03/(C04+2)",
                                                            "PWR(LOG(C01+C02*C03),2.5)", "ABS(C01*(C02-C03))", "LN(ABS(CBR(PWR(C01*2.0,3)+PWR(C02*0.5,3))))", "ROUND(EXP(10*C04)+EXP(C03),3)",
                                                            "1/6*(PWR(C01,2)+PWR(C02,2)+PWR(C03,2))", "2/SQR(3)*SQR((Z1*(Z1-C01)*(Z1-C02)*(Z1-C03)))", "SQR(Z9+Z10)/SQR(Z9-Z10)*100", "TAN(C01)",
                                                            "PWR(C01*COS(C04)+C02*COS(C05+120)+C03*COS(C06+240),2)+PWR(C01*SIN(C04)+C02*SIN(C05+120)+C03*SIN(C06+240),2)", "FLOOR(SQR(Z13),2)",
                                                            "(PWR(C01,4)+PWR(C02,4)+PWR(C03,4))/PWR(PWR(C01,2)+PWR(C02,2)+PWR(C03,2),2)", "SQR((1-SQR(3-6*Z15))/(1+SQR(3-6*Z15)))*1000"};
            // Starting units, which are also overwritten per slot by the settings.
            List<string> listUnit = new List<string>() { "V", "A", "W", "var", "", "YEN", "\\", "V/min", "V^2", "V^2", "%", "°", "deg.^2", "%", "A^4", "‰" };
            List<string> listComment = new List<string>();
            List<bool> listCalc = new List<bool>();
            List<bool> listInvalid = new List<bool>();
            List<double> listUpper = new List<double>();
            List<double> listLower = new List<double>();
            List<bool> listConstantFormulaError = new List<bool>();
            // Defaults: not calculated, no error, empty comment, and limits at ±3.4e+38, values
            // the limit check below treats as unset.
            for (int i = 0; i < 16; i++)
            {
                listCalc.Add(false);
                listInvalid.Add(false);
                listConstantFormulaError.Add(false);
                listUpper.Add(3.4e+38);
                listLower.Add(-3.4e+38);
                listComment.Add("");
            }

            bool flg;
            // flg is false when the settings object is missing or a list is short. In that case
            // every slot stays unmarked and the block below is skipped.
            flg = GetFormulaAndUnitForFile(listFormula, listUnit, listComment, listCalc, listUpper, listLower);
            if (flg)
            {
                // The first check runs on the formula as written, before constant letters are
                // replaced; a throw from the checker marks the slot with an error.
                for (int i = 0; i < 16; i++)
                {
                    if (listCalc[i])
                    {
                        try
                        {
                            CalcFormula.Check.Formura(listFormula[i], 0);
                        }
                        catch
                        {
                            listConstantFormulaError[i] = true;
                        }
                    }
                }

                // Constants are substituted before Z-references are expanded, so every referenced
                // formula already carries its constant values when it is spliced in.
                flg = GetConstantForFileAndReplaceFormula(listFormula);
                // Sets listInvalid[i] to true when the Z-references of slot i were fully expanded,
                // and to false when the formula has a self-reference, an out-of-range name or hit
                // the round limit.
                flg = ReplaceFormulaNameWithFormulaString(listFormula, listInvalid);
            }

            // The second check runs on the expanded formula when the first check passed or
            // expansion succeeded. The error flag is only ever set here, never cleared, so an
            // earlier failure stays.
            for (int i = 0; i < 16; i++)
            {
                if (listCalc[i])
                {
                    if ((listConstantFormulaError[i] == false) || (listInvalid[i]))
                    {
                        try
                        {
                            CalcFormula.Check.Formura(listFormula[i], 0);
                        }
                        catch
                        {
                            listConstantFormulaError[i] = true;
                        }
                    }
                }
            }

            // Limits conflict only when both are set, meaning strictly inside ±3.4e+38, and upper
            // is below lower. Upper 10 with lower 20 is an error, while upper 3.4e+38 with lower
            // 20 is not.
            for (int i = 0; i < 16; i++)
            {
                if (listCalc[i])
                {
                    double dblUpper = listUpper[i];
                    double dblLower = listLower[i];
                    if ((dblUpper < 3.4e+38) && (dblUpper > -3.4e+38) &&
                        (dblLower < 3.4e+38) && (dblLower > -3.4e+38) && (dblUpper < dblLower))
                    {
                        listConstantFormulaError[i] = true;
                    }
                }
            }

            bool disableCalcCh = false;
            string disableCalcChNo = "";
            string calcChNo = "";
            // A calculated slot is disabled when listInvalid is false or any check or limit test
            // failed. Its name is appended, giving for example "Z2, Z5", and its formula is
            // cleared. Slots not marked for calculation are cleared silently.
            for (int i = 0; i < 16; i++)
            {
                if (listCalc[i])
                {
                    if ((!listInvalid[i]) || (listConstantFormulaError[i]))
                    {
                        calcChNo = string.Format("Z{0}", (i + 1));
                        if (disableCalcCh)
                        {
                            disableCalcChNo += ", ";
                        }
                        disableCalcChNo += calcChNo;
                        disableCalcCh = true;
                        listFormula[i] = string.Empty;
                    }
                }
                else
                {
                    listFormula[i] = string.Empty;
                }
            }
            if (disableCalcCh)
            {
                // One warning lists every disabled slot after the resource text and a line break.
                disableCalcChNo = Resources.Msg_Formula_Disable + "\n" + disableCalcChNo;
                MessageBox.Show(disableCalcChNo, Resources.Msg_Formula_Msg_Caption, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1);
            }

            // channelAll holds one entry per label C01–C99 in order, so index i matches label
            // C(i+1) written with two digits.
            List<ChannelCalcUsedInfo> channelAll = new List<ChannelCalcUsedInfo>();
            List<ChannelCalcUsedInfo>[] channelUsedInfo = new List<ChannelCalcUsedInfo>[16];
            List<string> listModel = new List<string>();
            List<string> listSerial = new List<string>();
            List<string> listId = new List<string>();
            int i2;
            // Creates 99 empty slots, the size LoadChannelAssignmentDataAndSetList requires before
            // it writes anything.
            for (i2 = 0; i2 < 99; i2++)
            {
                listModel.Add("");
                listSerial.Add("");
                listId.Add("");
            }

            // When the settings are missing, every label still gets an entry, with empty model,
            // serial and id values.
            flg = LoadChannelAssignmentDataAndSetList(listModel, listSerial, listId);
            if (flg)
            {
                for (i2 = 0; i2 < 99; i2++)
                {
                    // The id from the settings fills both of the last two ChannelInfo arguments.
                    ChannelCalcUsedInfo chInfo = new ChannelCalcUsedInfo(new ChannelInfo(listModel[i2], listSerial[i2], listId[i2], listId[i2]), string.Format("C{0}", (i2 + 1).ToString("00")));
                    channelAll.Add(chInfo);
                }
            }
            else
            {
                for (i2 = 0; i2 < 99; i2++)
                {
                    ChannelCalcUsedInfo chInfo = new ChannelCalcUsedInfo(new ChannelInfo(string.Empty, string.Empty, string.Empty, string.Empty), string.Format("C{0}", (i2 + 1).ToString("00")));
                    channelAll.Add(chInfo);
                }
            }

            List<ChannelCalcInfo> calcChList = new List<ChannelCalcInfo>();
            // Only slots whose formula survived the disabling step become channels;
            // channelUsedInfo stays null for every other slot.
            for (int ch = 0; ch < 16; ch++)
            {
                if (string.IsNullOrEmpty(listFormula[ch]) == false)
                {
                    channelUsedInfo[ch] = new List<ChannelCalcUsedInfo>();
                    // Used channels are found by substring: "(C01+C12)*2" links C01 and C12.
                    // Labels always have two digits, so a bare C1 in a formula matches nothing.
                    for (int i = 0; i < 99; i++)
                    {
                        string strCh = string.Format("C{0}", (i + 1).ToString("00"));
                        if (listFormula[ch].Contains(strCh))
                        {
                            // The same channelAll entry object is shared by every formula that
                            // mentions that label.
                            channelUsedInfo[ch].Add(channelAll[i]);
                        }
                    }
                    // Each calculated channel gets model CALC, serial 999999999, id Z n, and
                    // display name Z n followed by its comment in parentheses, plus the unit, the
                    // final formula and the limits of its slot.
                    ChannelCalcInfo cInfo = new ChannelCalcInfo(
                        "CALC",
                        "999999999",
                        string.Format("Z{0}", (ch + 1)),
                        string.Format("Z{0}({1})", (ch + 1), listComment[ch]),
                        true,
                        channelUsedInfo[ch],
                        listUnit[ch],
                        listFormula[ch],
                        listUpper[ch],
                        listLower[ch]);
                    calcChList.Add(cInfo);
                }
            }
            return calcChList;
        }

        /// <summary>
        /// Parses the sixteen FormulaNN setting strings into the slot lists. Each string is
        /// tab-separated: field 0 names the slot (Z1–Z16, matched after trimming), then come
        /// comment, unit, formula, an unread field 4, the ON flag, and the upper and lower limits.
        /// An entry fills the slot it names, not its own position, so Formula01 naming Z5 fills
        /// slot 4, and a later entry naming the same slot overwrites an earlier one. The method
        /// returns false and changes nothing when a list is null or short, or when the settings
        /// object is missing.
        /// </summary>
        private bool GetFormulaAndUnitForFile(List<string> listFormula, List<string> listUnit, List<string> listComment, List<bool> listCalc, List<double> listUpper, List<double> listLower)
        {
            bool flg = false;
            if (listFormula == null || listUnit == null || listCalc == null || listUpper == null || listLower == null)
            {
                return flg;
            }
            if ((listFormula.Count < 16) || (listUnit.Count < 16) || listCalc.Count < 16 ||
                (listUpper.Count < 16) || (listLower.Count < 16))
            {
                return flg;
            }

            int i, j, k;
            int chNo;
            bool use;
            string chStr;
            List<string> commonString = new List<string>();
            for (i = 0; i < 16; i++)
            {
                commonString.Add("");
            }

            // The settings are loaded before any slot is touched, so a missing settings object
            // leaves all lists exactly as the caller prepared them.
            GennectOneCommonAppChannelSetting gennectOneCommonAppChannelSetting = GennectOneCommonAppChannelSetting.LoadSetting();
            if (gennectOneCommonAppChannelSetting != null)
            {
                commonString[0] = gennectOneCommonAppChannelSetting.Formula01;
                commonString[1] = gennectOneCommonAppChannelSetting.Formula02;
                commonString[2] = gennectOneCommonAppChannelSetting.Formula03;
                commonString[3] = gennectOneCommonAppChannelSetting.Formula04;
                commonString[4] = gennectOneCommonAppChannelSetting.Formula05;
                commonString[5] = gennectOneCommonAppChannelSetting.Formula06;
                commonString[6] = gennectOneCommonAppChannelSetting.Formula07;
                commonString[7] = gennectOneCommonAppChannelSetting.Formula08;
                commonString[8] = gennectOneCommonAppChannelSetting.Formula09;
                commonString[9] = gennectOneCommonAppChannelSetting.Formula10;
                commonString[10] = gennectOneCommonAppChannelSetting.Formula11;
                commonString[11] = gennectOneCommonAppChannelSetting.Formula12;
                commonString[12] = gennectOneCommonAppChannelSetting.Formula13;
                commonString[13] = gennectOneCommonAppChannelSetting.Formula14;
                commonString[14] = gennectOneCommonAppChannelSetting.Formula15;
                commonString[15] = gennectOneCommonAppChannelSetting.Formula16;
                flg = true;
            }
            else
            {
                //ファイルがない場合
                return false;
            }
            // Names are compared exactly after trimming, so "z1" or "Z01" select no slot.
            string[] calcNumber = new string[] { "Z1", "Z2", "Z3", "Z4", "Z5", "Z6", "Z7", "Z8", "Z9", "Z10", "Z11", "Z12", "Z13", "Z14", "Z15", "Z16" };
            double dtmp;
            for (i = 0; i < 16; i++)
            {
                // Entries with fewer fields stop early: "Z3\tFlow" sets only the comment of slot 2
                // and leaves its unit, formula and flag untouched.
                string[] strValue = commonString[i].Split('\t');
                chNo = 0;
                use = false;
                string strNo = string.Empty;
                for (k = 0; k < 8; k++)
                {
                    if (strValue.Length <= k)
                    {
                        break;
                    }

                    // When field 0 matches no name, use stays false; the remaining fields are
                    // still read but none is stored.
                    if (k == 0)
                    {
                        strNo = strValue[0].Trim();
                        for (j = 0; j < 16; j++)
                        {
                            chStr = calcNumber[j];
                            if (strNo.Equals(chStr))
                            {
                                chNo = j + 1;
                                use = true;
                                break;
                            }
                        }
                    }
                    else if (k == 1)
                    {
                        if (use)
                        {
                            // An empty comment falls back to the default calculated-channel name
                            // resource.
                            if (string.IsNullOrEmpty(strValue[k]))
                            {
                                listComment[chNo - 1] = Resources.Txt_CalculatedChannelDefaultName;
                            }
                            else
                            {
                                listComment[chNo - 1] = strValue[k];
                            }
                        }
                    }
                    else if (k == 2)
                    {
                        if (use)
                        {
                            // The unit is stored as written, including an empty string.
                            listUnit[chNo - 1] = strValue[k];
                        }
                    }
                    else if (k == 3)
                    {
                        if (use)
                        {
                            // The parentheses keep the formula's precedence when it is spliced
                            // into another: Z1 = C01+C02 referenced as Z1*2 becomes (C01+C02)*2.
                            listFormula[chNo - 1] = "(" + strValue[k] + ")";
                        }
                    }
                    else if (k == 5)
                    {
                        if (use)
                        {
                            // Only the exact text ON enables the slot; "on", " ON" or a missing
                            // field leave it off.
                            if (strValue[k].Equals("ON"))
                            {
                                listCalc[chNo - 1] = true;
                            }
                            else
                            {
                                listCalc[chNo - 1] = false;
                            }
                        }
                    }
                    else if (k == 6)
                    {
                        // The limits are written only when field 0 named a channel.
                        if (!double.TryParse(strValue[k], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out dtmp))
                        {
                            // An unparsable or out-of-range upper limit becomes +3.4e+38, which
                            // counts as unset: "abc" and 5e40 both give 3.4e+38. Parsing uses the
                            // invariant culture, so the decimal separator is always '.'.
                            dtmp = 3.4e+38;
                        }
                        else
                        {
                            if ((dtmp > 3.4e+38) || (dtmp < -3.4e+38))
                            {
                                dtmp = 3.4e+38;
                            }
                        }
                        if (use)
                        {
                            listUpper[chNo - 1] = dtmp;
                        }
                    }
                    else if (k == 7)
                    {
                        // The lower limit mirrors the upper one with -3.4e+38, so out-of-range
                        // values are treated as unset rather than clamped: -5e40 and 5e40 both
                        // become -3.4e+38.
                        if (!double.TryParse(strValue[k], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out dtmp))
                        {
                            dtmp = -3.4e+38;
                        }
                        else
                        {
                            if ((dtmp > 3.4e+38) || (dtmp < -3.4e+38))
                            {
                                dtmp = -3.4e+38;
                            }
                        }
                        if (use)
                        {
                            listLower[chNo - 1] = dtmp;
                        }
                    }
                }
            }
            // flg is true at this point whenever the settings object was found.
            return flg;
        }
        /// <summary>
        /// Reads sixteen constants a–p from the settings, each written as letter, tab, value. It
        /// then replaces every occurrence of each lowercase letter in all sixteen formulas with
        /// that constant's value text. Negative values are wrapped in parentheses, so constant b =
        /// -2 in "C01*b" gives "C01*(-2)". The method returns false only for a null or short
        /// formula list.
        /// </summary>
        private bool GetConstantForFileAndReplaceFormula(List<string> listFormula)
        {
            if (listFormula == null)
            {
                return false;
            }
            if (listFormula.Count < 16)
            {
                return false;
            }

            int i, j, k;
            //アファインション編集画面　定数文字列リスト
            List<string> commonString = new List<string>();
            //アファインション編集画面　定数文字リスト
            List<string> constNum = new List<string>() { "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l", "m", "n", "o", "p" };
            //定数文字値
            List<string> listConstant = new List<string>();
            //定数番号
            int constNo;
            //定数名
            string constStr;

            //初期化
            for (i = 0; i < 16; i++)
            {
                commonString.Add("");
                listConstant.Add("");
            }

            // The same settings source as the formula entries is reloaded here.
            GennectOneCommonAppChannelSetting ch = GennectOneCommonAppChannelSetting.LoadSetting();
            if (ch != null)
            {
                commonString[0] = ch.Constant_a;
                commonString[1] = ch.Constant_b;
                commonString[2] = ch.Constant_c;
                commonString[3] = ch.Constant_d;
                commonString[4] = ch.Constant_e;
                commonString[5] = ch.Constant_f;
                commonString[6] = ch.Constant_g;
                commonString[7] = ch.Constant_h;
                commonString[8] = ch.Constant_i;
                commonString[9] = ch.Constant_j;
                commonString[10] = ch.Constant_k;
                commonString[11] = ch.Constant_l;
                commonString[12] = ch.Constant_m;
                commonString[13] = ch.Constant_n;
                commonString[14] = ch.Constant_o;
                commonString[15] = ch.Constant_p;
            }

            for (i = 0; i < 16; i++)
            {
                if (commonString[i] != null)
                {
                    // Only fields 0 and 1 are read; any further tab-separated fields are ignored.
                    string[] strValue = commonString[i].Split('\t');
                    constNo = 0;

                    for (j = 0; j < 2; j++)
                    {
                        if (strValue.Length <= j)
                        {
                            break;
                        }
                        if (j == 0)
                        {
                            // Field 0 is trimmed and looked up among the sixteen letters; its
                            // index selects the slot in listConstant.
                            string strNo = strValue[0].Trim();
                            for (k = 0; k < 16; k++)
                            {
                                constStr = constNum[k];
                                if (strNo.Equals(constStr))
                                {
                                    constNo = k;
                                    break;
                                }
                            }
                            if (constNo < 0)
                            {
                                break;
                            }
                            if ((constNo < 16))
                            {
                                continue;
                            }
                            break;
                        }
                        else
                        {
                            if ((constNo < 0) || constNo >= 16)
                            {
                                break;
                            }

                            double dtmp = 0;
                            bool bMinus = false;
                            // Values that do not parse are copied as written without parentheses;
                            // only a value that parses below zero is wrapped.
                            if (double.TryParse(strValue[j], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out dtmp))
                            {
                                if (dtmp < 0)
                                {
                                    bMinus = true;
                                }
                            }

                            if (bMinus)
                            {
                                listConstant[constNo] = "(" + strValue[j] + ")";
                            }
                            else
                            {
                                listConstant[constNo] = strValue[j];
                            }
                        }
                    }
                }
            }

            string strFormula = "";
            // Replacement runs letter by letter from a to p over every slot, including slots not
            // marked for calculation. String.Replace is case-sensitive, so uppercase names such as
            // ABS, PWR or the C and Z labels are untouched.
            for (j = 0; j < listFormula.Count; j++)
            {
                strFormula = listFormula[j];
                for (k = 0; k < 16; k++)
                {
                    strFormula = strFormula.Replace(constNum[k], listConstant[k]);
                }
                listFormula[j] = strFormula;
            }
            return true;
        }
        /// <summary>
        /// Expands references to other calculated channels in each formula by splicing in that
        /// channel's formula text, repeating until none remains. Z10–Z16 are expanded in a first
        /// range before Z1–Z9, because "Z1" is a substring of "Z10" to "Z16" and would otherwise
        /// rewrite the start of those names. listValidity[i] ends true when expansion finished, and
        /// false for Z0 or Z17–Z99, a self-reference, or hitting the round limit. The method
        /// returns true once the size checks pass.
        /// </summary>
        private bool ReplaceFormulaNameWithFormulaString(List<string> listFormula, List<bool> listValidity)
        {
            if (listFormula == null || listValidity == null)
            {
                return false;
            }
            if ((listFormula.Count < 16) || (listValidity.Count < 16))
            {
                return false;
            }

            string calcThisCh = "";
            string calcOtherCh = "";
            string replaceCh = "";
            bool thisCh = false;
            bool removeFlg;
            int existCount = 0;
            // Slots are processed in order, and listFormula[j] is read at the moment of splicing.
            // A lower slot therefore contributes its already expanded text, and a higher slot its
            // raw text, which later rounds expand further.
            for (int i = 0; i < 16; i++)
            {
                replaceCh = listFormula[i];
                calcThisCh = "Z" + (i + 1).ToString();
                thisCh = false;
                listValidity[i] = true;
                // Each round scans the range once and splices every name it finds; at most 16
                // rounds run.
                for (existCount = 0; existCount < 16; existCount++)
                {
                    // Names outside Z1–Z16, such as Z0, Z17 or Z25, make the slot invalid at once.
                    if (System.Text.RegularExpressions.Regex.IsMatch(replaceCh, "Z(0|1[7-9]|[2-9][0-9])"))
                    {
                        listValidity[i] = false;
                        break;
                    }

                    removeFlg = false;
                    for (int j = 9; j < 16; j++)
                    {
                        calcOtherCh = "Z" + (j + 1).ToString();
                        // A slot that mentions its own name can never finish expanding, and cycles
                        // surface this way. With Z10 = (Z11) and Z11 = (Z10), slot Z10 becomes
                        // ((Z10)) after one round and then matches its own name.
                        if (i == j)
                        {
                            if (replaceCh.Contains(calcThisCh))
                            {
                                thisCh = true;
                                break;
                            }
                        }
                        else
                        {
                            if (replaceCh.Contains(calcOtherCh))
                            {
                                // Example: with Z11 = (Z12+1) and Z12 = (C05), the first round
                                // turns slot Z11 into ((C05)+1).
                                replaceCh = replaceCh.Replace(calcOtherCh, listFormula[j]);
                                listFormula[i] = replaceCh;
                                removeFlg = true;
                            }
                        }
                    }

                    if (thisCh)
                    {
                        listValidity[i] = false;
                        break;
                    }
                    // A round with no replacement means nothing in this range is left to expand.
                    if (removeFlg == false)
                    {
                        break;
                    }
                }

                // A slot whose loop reached round index 15 is marked invalid, even if that round
                // found nothing left to replace.
                if (existCount >= 15)
                {
                    listValidity[i] = false;
                }

                // The second range, Z1–Z9, is expanded only for slots still valid, and works on
                // the text the first range left.
                if (listValidity[i])
                {
                    for (existCount = 0; existCount < 16; existCount++)
                    {
                        if (System.Text.RegularExpressions.Regex.IsMatch(replaceCh, "Z(0|1[7-9]|[2-9][0-9])"))
                        {
                            listValidity[i] = false;
                            break;
                        }

                        removeFlg = false;
                        for (int j = 0; j < 9; j++)
                        {
                            // This loop works like the first one over Z1–Z9; for slots in this
                            // range, finding the slot's own name marks it invalid.
                            calcOtherCh = "Z" + (j + 1).ToString();
                            if (i == j)
                            {
                                if (replaceCh.Contains(calcThisCh))
                                {
                                    thisCh = true;
                                    break;
                                }
                            }
                            else
                            {
                                if (replaceCh.Contains(calcOtherCh))
                                {
                                    replaceCh = replaceCh.Replace(calcOtherCh, listFormula[j]);
                                    listFormula[i] = replaceCh;
                                    removeFlg = true;
                                }
                            }
                        }

                        if (thisCh)
                        {
                            listValidity[i] = false;
                            break;
                        }
                        if (removeFlg == false)
                        {
                            break;
                        }
                    }

                    // The same round limit as in the first range applies.
                    if (existCount >= 15)
                    {
                        listValidity[i] = false;
                    }
                }
            }

            return true;
        }
        /// <summary>
        /// Fills the three 99-slot lists from the Channel01–Channel99 settings, each written as
        /// Cnn, model, serial and id separated by tabs, with the name matched after trimming. An
        /// entry fills the slot its name gives, so Channel07 naming C12 fills slot 11. The method
        /// returns false and leaves the lists as given when a list is shorter than 99 or the
        /// settings object is missing; the caller then builds empty channel entries.
        /// </summary>
        private bool LoadChannelAssignmentDataAndSetList(List<string> strModel, List<string> strSerial, List<string> strId)
        {
            bool flg = false;

            if (strModel.Count < 99 || strSerial.Count < 99 || strId.Count < 99)
            {
                return flg;
            }

            List<string> commonString = new List<string>();
            int j;
            int k;
            int i;
            for (j = 0; j < 99; j++)
            {
                commonString.Add("");
            }

            GennectOneCommonAppChannelSetting gennectOneCommonAppChannelSetting = GennectOneCommonAppChannelSetting.LoadSetting();
            if (gennectOneCommonAppChannelSetting != null)
            {
                commonString[0] = gennectOneCommonAppChannelSetting.Channel01;
                commonString[1] = gennectOneCommonAppChannelSetting.Channel02;
                commonString[2] = gennectOneCommonAppChannelSetting.Channel03;
                commonString[3] = gennectOneCommonAppChannelSetting.Channel04;
                commonString[4] = gennectOneCommonAppChannelSetting.Channel05;
                commonString[5] = gennectOneCommonAppChannelSetting.Channel06;
                commonString[6] = gennectOneCommonAppChannelSetting.Channel07;
                commonString[7] = gennectOneCommonAppChannelSetting.Channel08;
                commonString[8] = gennectOneCommonAppChannelSetting.Channel09;
                commonString[9] = gennectOneCommonAppChannelSetting.Channel10;
                commonString[10] = gennectOneCommonAppChannelSetting.Channel11;
                commonString[11] = gennectOneCommonAppChannelSetting.Channel12;
                commonString[12] = gennectOneCommonAppChannelSetting.Channel13;
                commonString[13] = gennectOneCommonAppChannelSetting.Channel14;
                commonString[14] = gennectOneCommonAppChannelSetting.Channel15;
                commonString[15] = gennectOneCommonAppChannelSetting.Channel16;
                commonString[16] = gennectOneCommonAppChannelSetting.Channel17;
                commonString[17] = gennectOneCommonAppChannelSetting.Channel18;
                commonString[18] = gennectOneCommonAppChannelSetting.Channel19;
                commonString[19] = gennectOneCommonAppChannelSetting.Channel20;
                commonString[20] = gennectOneCommonAppChannelSetting.Channel21;
                commonString[21] = gennectOneCommonAppChannelSetting.Channel22;
                commonString[22] = gennectOneCommonAppChannelSetting.Channel23;
                commonString[23] = gennectOneCommonAppChannelSetting.Channel24;
                commonString[24] = gennectOneCommonAppChannelSetting.Channel25;
                commonString[25] = gennectOneCommonAppChannelSetting.Channel26;
                commonString[26] = gennectOneCommonAppChannelSetting.Channel27;
                commonString[27] = gennectOneCommonAppChannelSetting.Channel28;
                commonString[28] = gennectOneCommonAppChannelSetting.Channel29;
                commonString[29] = gennectOneCommonAppChannelSetting.Channel30;
                commonString[30] = gennectOneCommonAppChannelSetting.Channel31;
                commonString[31] = gennectOneCommonAppChannelSetting.Channel32;
                commonString[32] = gennectOneCommonAppChannelSetting.Channel33;
                commonString[33] = gennectOneCommonAppChannelSetting.Channel34;
                commonString[34] = gennectOneCommonAppChannelSetting.Channel35;
                commonString[35] = gennectOneCommonAppChannelSetting.Channel36;
                commonString[36] = gennectOneCommonAppChannelSetting.Channel37;
                commonString[37] = gennectOneCommonAppChannelSetting.Channel38;
                commonString[38] = gennectOneCommonAppChannelSetting.Channel39;
                commonString[39] = gennectOneCommonAppChannelSetting.Channel40;
                commonString[40] = gennectOneCommonAppChannelSetting.Channel41;
                commonString[41] = gennectOneCommonAppChannelSetting.Channel42;
                commonString[42] = gennectOneCommonAppChannelSetting.Channel43;
                commonString[43] = gennectOneCommonAppChannelSetting.Channel44;
                commonString[44] = gennectOneCommonAppChannelSetting.Channel45;
                commonString[45] = gennectOneCommonAppChannelSetting.Channel46;
                commonString[46] = gennectOneCommonAppChannelSetting.Channel47;
                commonString[47] = gennectOneCommonAppChannelSetting.Channel48;
                commonString[48] = gennectOneCommonAppChannelSetting.Channel49;
                commonString[49] = gennectOneCommonAppChannelSetting.Channel50;
                commonString[50] = gennectOneCommonAppChannelSetting.Channel51;
                commonString[51] = gennectOneCommonAppChannelSetting.Channel52;
                commonString[52] = gennectOneCommonAppChannelSetting.Channel53;
                commonString[53] = gennectOneCommonAppChannelSetting.Channel54;
                commonString[54] = gennectOneCommonAppChannelSetting.Channel55;
                commonString[55] = gennectOneCommonAppChannelSetting.Channel56;
                commonString[56] = gennectOneCommonAppChannelSetting.Channel57;
                commonString[57] = gennectOneCommonAppChannelSetting.Channel58;
                commonString[58] = gennectOneCommonAppChannelSetting.Channel59;
                commonString[59] = gennectOneCommonAppChannelSetting.Channel60;
                commonString[60] = gennectOneCommonAppChannelSetting.Channel61;
                commonString[61] = gennectOneCommonAppChannelSetting.Channel62;
                commonString[62] = gennectOneCommonAppChannelSetting.Channel63;
                commonString[63] = gennectOneCommonAppChannelSetting.Channel64;
                commonString[64] = gennectOneCommonAppChannelSetting.Channel65;
                commonString[65] = gennectOneCommonAppChannelSetting.Channel66;
                commonString[66] = gennectOneCommonAppChannelSetting.Channel67;
                commonString[67] = gennectOneCommonAppChannelSetting.Channel68;
                commonString[68] = gennectOneCommonAppChannelSetting.Channel69;
                commonString[69] = gennectOneCommonAppChannelSetting.Channel70;
                commonString[70] = gennectOneCommonAppChannelSetting.Channel71;
                commonString[71] = gennectOneCommonAppChannelSetting.Channel72;
                commonString[72] = gennectOneCommonAppChannelSetting.Channel73;
                commonString[73] = gennectOneCommonAppChannelSetting.Channel74;
                commonString[74] = gennectOneCommonAppChannelSetting.Channel75;
                commonString[75] = gennectOneCommonAppChannelSetting.Channel76;
                commonString[76] = gennectOneCommonAppChannelSetting.Channel77;
                commonString[77] = gennectOneCommonAppChannelSetting.Channel78;
                commonString[78] = gennectOneCommonAppChannelSetting.Channel79;
                commonString[79] = gennectOneCommonAppChannelSetting.Channel80;
                commonString[80] = gennectOneCommonAppChannelSetting.Channel81;
                commonString[81] = gennectOneCommonAppChannelSetting.Channel82;
                commonString[82] = gennectOneCommonAppChannelSetting.Channel83;
                commonString[83] = gennectOneCommonAppChannelSetting.Channel84;
                commonString[84] = gennectOneCommonAppChannelSetting.Channel85;
                commonString[85] = gennectOneCommonAppChannelSetting.Channel86;
                commonString[86] = gennectOneCommonAppChannelSetting.Channel87;
                commonString[87] = gennectOneCommonAppChannelSetting.Channel88;
                commonString[88] = gennectOneCommonAppChannelSetting.Channel89;
                commonString[89] = gennectOneCommonAppChannelSetting.Channel90;
                commonString[90] = gennectOneCommonAppChannelSetting.Channel91;
                commonString[91] = gennectOneCommonAppChannelSetting.Channel92;
                commonString[92] = gennectOneCommonAppChannelSetting.Channel93;
                commonString[93] = gennectOneCommonAppChannelSetting.Channel94;
                commonString[94] = gennectOneCommonAppChannelSetting.Channel95;
                commonString[95] = gennectOneCommonAppChannelSetting.Channel96;
                commonString[96] = gennectOneCommonAppChannelSetting.Channel97;
                commonString[97] = gennectOneCommonAppChannelSetting.Channel98;
                commonString[98] = gennectOneCommonAppChannelSetting.Channel99;
                flg = true;
            }
            else
            {
                //ファイルがない場合
                return false;
            }

            for (j = 0; j < 99; j++)
            {
                // Fields beyond the fourth are ignored, and an entry with fewer fields fills only
                // the fields it has.
                string[] strValue = commonString[j].Split('\t');
                int chNo = 0;

                for (k = 0; k < 4; k++)
                {
                    if (strValue.Length <= k)
                    {
                        break;
                    }

                    if (k == 0)
                    {
                        string chStr = string.Empty;
                        string strNo = strValue[0].Trim();
                        for (i = 0; i < 99; i++)
                        {
                            // Names need two digits, so "C1" matches nothing while "C01" gives
                            // slot 0.
                            chStr = "C" + (i + 1).ToString("D2");
                            if (strNo.Equals(chStr))
                            {
                                chNo = i + 1;
                                break;
                            }
                        }
                    }
                    else
                    {
                        // chNo stays 0 when field 0 matched no name, so the other fields of that
                        // entry are skipped.
                        if ((chNo <= 0) || (chNo >= 100))
                        {
                            continue;
                        }

                        switch (k)
                        {
                            case 1:
                                strModel[chNo - 1] = strValue[k];
                                break;
                            case 2:
                                strSerial[chNo - 1] = strValue[k];
                                break;
                            case 3:
                                strId[chNo - 1] = strValue[k];
                                break;
                            default:
                                break;

                        }
                    }
                }
            }

            return flg;
        }

        /// <summary>
        /// Compares the channel selection before and after the dialog, one list per dictionary key.
        /// A null on either side counts as changed, as do differing key sets or list lengths. For
        /// example, old keys A and B against new keys A and C differ at the lookup of B, even
        /// though the counts match.
        /// </summary>
        private bool IsChannelSelectionChanged(Dictionary<string, List<ChannelInfo>> oldDict,
                                               Dictionary<string, List<ChannelInfo>> newDict)
        {
            if (oldDict == null || newDict == null) return true;  
            if (oldDict.Count != newDict.Count) return true;

            foreach (var kv in oldDict)
            {
                if (!newDict.TryGetValue(kv.Key, out var newList)) return true;

                var oldList = kv.Value;
                if (oldList.Count != newList.Count) return true;

                // The comparison depends on order: the same channels in a different order count as
                // a change. Only the instrument and id of each channel are compared.
                for (int i = 0; i < oldList.Count; ++i)
                {
                    // The three fields are joined into one string, and the separator keeps
                    // neighbouring fields apart: model M1 with serial 2 gives "M1#2#…", while
                    // model M with serial 12 gives "M#12#…", so the two stay distinct.
                    if ($"{oldList[i].Model}#{oldList[i].Serial}#{oldList[i].Id}" != $"{newList[i].Model}#{newList[i].Serial}#{newList[i].Id}") return true;

                }
            }
            // False only when every key exists on both sides and every position holds the same
            // model, serial and id.
            return false;
        }

    }
}
