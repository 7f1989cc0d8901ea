/*
 * Builds channel names and a three-level label tree (x, y, z) for one instrument by sending
 * category queries through the CommonProduct passed to the constructor, then reads live values for
 * that tree. GetStruct fills LabelList from the product's filter channels and category queries,
 * and GetMonitorValue later walks LabelList to fetch values keyed the same way, so GetStruct must
 * run first. Channel names take the form x__y, or x__y_zzz when a z level exists. Most steps
 * return early with the partial result when the product's EndStatus is not Normal after a query.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace BRILAVEL.GENNECT.Communication
{
    public class CommonLabelManager
    {
        #region 変数

        /// <summary>
        /// Instrument link used for every query; set once by the constructor and never replaced.
        /// </summary>
        private CommonProduct CP = null;
        /// <summary>
        /// Shared output of GetMeasureChannelNames, Harm_channelNames and the string overload of
        /// BugCheck_PQ3198; nothing here clears it, so repeated calls keep appending to the same
        /// list.
        /// </summary>
        private List<string> m_Measure_Channels = new List<string>();
        #endregion

        #region プロパティ

        /// <summary>
        /// Root of the label tree rebuilt by GetStruct and read by GetMonitorValue; it is cleared
        /// and filled in place, so it must be assigned before GetStruct is called.
        /// </summary>
        public List<XLabelManager> LabelList { get; set; }

        #endregion

        #region コンストラクタ

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="Pro">装置</param>
        public CommonLabelManager(CommonProduct Pro)
        {
            this.CP = Pro;
        }

        #endregion

        #region メソッド

        /// <summary>
        /// 配列が登録された配列と同じ個数か比較します
        /// </summary>
        /// <param name="label_count">登録数</param>
        /// <param name="res_count">配列の数</param>
        /// <returns>
        /// true:同じ個数
        /// false:同じ個数ではない</returns>
        public bool CompareLabelCount(int label_count, int res_count)
        {

            // Example: 3 registered y labels and 3 fetched values give true; 3 and 2 give false.
            if (label_count == res_count)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// 測定チャンネル名の配列止まり
        /// </summary>
        /// <returns></returns>
        public List<string> GetMeasureChannelNames()
        {
            // True when the instrument reports any z category at all; only then is a per-pair z
            // query sent below.
            bool IsExistZCat = false;

            //zカテゴリ存在確認
            string res = this.CP.Query(":HOK:ZCAT?");
            // On a failed query the list is returned as it stands, which may be empty or hold
            // names from earlier calls.
            if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return this.m_Measure_Channels; }

            //あればz採用
            if (res != "NONE") { IsExistZCat = true; }

            //xカテゴリ一覧
            res = this.CP.Query(":HOK:XCAT?");
            if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return this.m_Measure_Channels; }

            // The x response is comma-separated; each piece is used as is in the follow-up y
            // query.
            string[] xs = res.Split(',');
            foreach (string x in xs)
            {

                //yカテゴリ一覧
                res = this.CP.Query(":HOK:YCAT? " + x);
                if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return this.m_Measure_Channels; }

                string[] ys = res.Split(',');
                foreach (string y in ys)
                {

                    //yカテゴリがなければ飛ばす
                    if (y == "")
                    {
                        continue;
                    }

                    // The pair query is sent only when z categories exist; its EndStatus is not
                    // checked, so a failure reply other than "NONE" still leads into
                    // Harm_channelNames.
                    if (IsExistZCat && this.CP.Query(":HOK:ZCAT? " + x + "," + y) != "NONE")
                    {
                        Harm_channelNames(x, y);
                    }
                    else
                    {
                        // Example: x "A" and y "B" with no z level give the name "A__B".
                        this.m_Measure_Channels.Add(x + "__" + y);
                    }
                }

            }

            return m_Measure_Channels;
        }

        /// <summary>
        /// NewDataクラスを取得する
        /// </summary>
        /// <returns></returns>
        public bool GetStruct()
        {
            // Clearing first means a false return below leaves LabelList empty or only partly
            // rebuilt.
            this.LabelList.Clear();

            string[] del = new string[] { "__" };

            List<string> XLabel = new List<string>();
            List<string> YLabel = new List<string>();
            List<string> ZLabel = new List<string>();

            // Each filter channel name is cut at "__"; for "A__B_001" this gives {"A", "B_001"},
            // and only the first piece is used to collect x labels.
            List<string[]> resLabels = this.CP.GetFilterChannels().Select(name => name.Split(del, StringSplitOptions.None)).ToList();

            if (resLabels == null || resLabels.Count == 0)
            {
                return false;
            }

            resLabels.ForEach(x => XLabel.Add(x[0]));//xラベルのリストを作る


            // Several channels share one x label, so duplicates are dropped to build one x node
            // per label.
            XLabel = XLabel.Distinct().ToList();//配列の重複削除


            foreach (string xkey in XLabel)//xラベル回す
            {
                XLabelManager xStrct = new XLabelManager()
                {
                    xkey = xkey,
                    xlabellist = new List<YLabelManager>()//yラベルの初期化
                };

                string res = this.CP.Query(":HOK:YCAT? " + xkey);//yラベルリストを取る
                if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return false; }

                YLabel = res.Split(',').ToList();//カンマで切って配列にする



                // A y response containing "NONE" leaves this x node with no y children, but the
                // node is still added to LabelList below.
                if (!YLabel.Contains("NONE"))
                {
                    foreach (string ykey in YLabel)//yラベル回し
                    {
                        YLabelManager y_strct = new YLabelManager()
                        {
                            ylabellist = new List<ZLabelManager>()
                        };
                        y_strct.ykey = ykey;

                        // The general z presence query is repeated for every y label rather than
                        // cached.
                        res = this.CP.Query(":HOK:ZCAT?");//zラベルの下の階層あり無し取る
                        if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return false; }

                        if (res != "NONE")//下の階層があるやつの時
                        {

                            // The pair query's EndStatus is not checked; its reply is split as
                            // returned.
                            ZLabel = this.CP.Query(":HOK:ZCAT? " + xkey + "," + ykey)//zラベルリストを取る
                                .Split(',')//カンマで切って
                                .ToList();//配列にする



                            //最深部を作る
                            foreach (string zkey in ZLabel)
                            {
                                ZLabelManager zStruct = new ZLabelManager();//１つのZ要素取得用クラス初期化


                                // A "NONE" or "CMDERR" reply is registered under an empty key,
                                // giving the y label a single z entry, which
                                // GetMonitorValueInternal treats as a plain x__y channel.
                                if (zkey == "NONE" || zkey == "CMDERR")
                                {
                                    y_strct.Regist("", zStruct);//構造体登録(zが存在しなかった時）
                                }
                                else
                                {
                                    // Numeric z labels are padded to three digits, so "7" becomes
                                    // "007"; longer labels stay unchanged.
                                    string padding = zkey.PadLeft(3, '0');
                                    y_strct.Regist(padding, zStruct);//構造体登録
                                }
                            }
                        }
                        else//下の階層がないやつの時
                        {
                            ZLabelManager zStruct = new ZLabelManager();//１つのZ要素取得用クラス初期化
                            y_strct.Regist("", zStruct);//構造体登録(zが存在しなかった時）
                        }

                        xStrct.xlabellist.Add(y_strct);
                    }
                }
                this.LabelList.Add(xStrct);
            }

            // Succeeds when at least one x node was built, even if every node has no y children.
            if (this.LabelList.Count > 0)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// 機種とContext.xmlの値の整合性を整える
        /// </summary>
        /// <returns></returns>
        public bool GetMonitorValue(out Dictionary<string, object> dict)
        {
            // Starts empty so callers always get a non-null dictionary, even when the hold command
            // fails.
            dict = new Dictionary<string, object>();
            bool res = false;

            // Data hold is requested before any fetch; if it fails no value is read and the method
            // returns false.
            this.CP.Command(":HOK:DATAHOLD ON");//とりあえずデータホールド

            if (this.CP.EndStatus != HTcpClient.EndStatus.Normal)
            {
                return false;
            }

            // A model string containing this name takes the variant that fills mismatched plain
            // channels with "--" instead of failing.
            if (this.CP.Model.Contains("LR8450"))
            {
                res = GetMonitorValueInternalForLR8450(this.LabelList, out dict);//メイン処理

            }
            else
            {
                res = GetMonitorValueInternal(this.LabelList, out dict);//メイン処理
            }


            return res;
        }

        /// <summary>
        /// 機種とContext.xmlの値の整合性を整える
        /// </summary>
        /// <returns></returns>
        private bool GetMonitorValueInternal(List<XLabelManager> xCatalogs, out Dictionary<string, object> monitorValues)
        {
            // On a false return the caller still receives the entries added so far.
            monitorValues = new Dictionary<string, object>();

            foreach (XLabelManager xCatalog in xCatalogs)//xラベル回し
            {
                List<YLabelManager> Yes = xCatalog.xlabellist;

                string res = this.CP.Query(":HOK:YFETC? " + xCatalog.xkey);//yでデータを取りに行く
                if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return false; }

                List<string> valsArr = res.Split(',')//カンマで切る
                    .ToList();//配列にする

                // Filler replies are removed so the remaining values line up with the registered y
                // labels by position.
                valsArr.RemoveAll(Val=>Val.Contains("NONE")||Val.Contains("CMDERR"));


                // Position of the current y label; it advances for every y label, including those
                // read through the z fetch, so plain values are indexed by y position.
                int index = 0;
                foreach (YLabelManager Y in Yes)//yラベル回し
                {
                    List<ZLabelManager> Zes = Y.ylabellist;

                    // A single z entry marks a plain channel whose value comes from the y fetch;
                    // more entries need a separate z fetch.
                    if (Zes.Count == 1)
                    {
                        // Example: 3 y labels and a reply "1.0,NONE,2.0,3.0" leave 3 values after
                        // filtering, so the counts match and valsArr[index] is used.
                        if (CompareLabelCount(Yes.Count, valsArr.Count))//登録数と配列の要素数が一緒の時
                        {
                            monitorValues.Add(xCatalog.xkey + "__" + Y.ykey,
                                this.CP.GetFormattedValue(valsArr[index]));//測定値と測定単位を格納する
                        }
                        else//一緒じゃない時
                        {
                            // A count mismatch clears the product's channel-list flag and aborts
                            // the whole read.
                            CP.IsGetChannelList = false;
                            return false;//データの取得に失敗したらデータを減らす
                        }
                    }
                    else
                    {
                        res = this.CP.Query(":HOK:ZFETC? " + xCatalog.xkey + "," + Y.ykey);
                        if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return false; }

                        List<string> vals = res.Split(',')//カンマで切る
                            .ToList();//配列にする
                        if (CompareLabelCount(Zes.Count, vals.Count))
                        {
                            int subindex = 0;
                            foreach (ZLabelManager Z in Zes)
                            {
                                // Keys join x, y and the stored z key, for example "A__B_001"; a
                                // key seen twice makes Dictionary.Add throw.
                                monitorValues.Add(xCatalog.xkey + "__" + Y.ykey + "_" + Z.zkey,
                                    this.CP.GetFormattedValue(vals[subindex]));//測定値と測定単位を格納する
                                subindex++;
                            }
                        }
                        else
                        {
                            CP.IsGetChannelList = false;
                            return false;
                        }
                    }
                    index++;
                }
            }

            return true;
        }

        /// <summary>
        /// 機種とContext.xmlの値の整合性を整える(LR8450)
        /// </summary>
        /// <returns></returns>
        private bool GetMonitorValueInternalForLR8450(List<XLabelManager> xCatalogs, out Dictionary<string, object> monitorValues)
        {
            // Same walk as GetMonitorValueInternal; only the plain-channel count mismatch is
            // handled differently.
            monitorValues = new Dictionary<string, object>();

            foreach (XLabelManager xCatalog in xCatalogs)//xラベル回し
            {
                List<YLabelManager> Yes = xCatalog.xlabellist;

                string res = this.CP.Query(":HOK:YFETC? " + xCatalog.xkey);//yでデータを取りに行く
                if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return false; }

                List<string> valsArr = res.Split(',')//カンマで切る
                    .ToList();//配列にする

                valsArr.RemoveAll(Val => Val.Contains("NONE") || Val.Contains("CMDERR"));


                int index = 0;
                foreach (YLabelManager Y in Yes)//yラベル回し
                {
                    List<ZLabelManager> Zes = Y.ylabellist;

                    if (Zes.Count == 1)
                    {
                        // When counts match, values are taken by y position exactly as in the
                        // general path.
                        if (CompareLabelCount(Yes.Count, valsArr.Count))//登録数と配列の要素数が一緒の時
                        {
                            monitorValues.Add(xCatalog.xkey + "__" + Y.ykey,
                                this.CP.GetFormattedValue(valsArr[index]));//測定値と測定単位を格納する
                        }
                        else
                        {
                            // Dummyを期待値から外すとここに来てしまう
                            monitorValues.Add(xCatalog.xkey + "__" + Y.ykey, "--");//データを減らさない
                        }
                    }
                    else
                    {
                        // z fetches still abort on a count mismatch, as in the general path.
                        res = this.CP.Query(":HOK:ZFETC? " + xCatalog.xkey + "," + Y.ykey);
                        if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return false; }

                        List<string> vals = res.Split(',')//カンマで切る
                            .ToList();//配列にする
                        if (CompareLabelCount(Zes.Count, vals.Count))
                        {
                            int subindex = 0;
                            foreach (ZLabelManager Z in Zes)
                            {
                                monitorValues.Add(xCatalog.xkey + "__" + Y.ykey + "_" + Z.zkey,
                                    this.CP.GetFormattedValue(vals[subindex]));//測定値と測定単位を格納する
                                subindex++;
                            }
                        }
                        else
                        {
                            CP.IsGetChannelList = false;
                            return false;
                        }
                    }
                    index++;
                }
            }

            return true;
        }

        /// <summary>
        /// Expands one x/y pair into zero-padded z channel names, for example "A__B_001";
        /// overridable by subclasses.
        /// </summary>
        protected virtual void Harm_channelNames(string xLabel, string yLabel)
        {
            string res;
            List<string> vals = new List<string>();

            res = this.CP.Query(":HOK:ZCAT? " + xLabel + "," + yLabel);
            if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return; }

            vals = res.Split(',').ToList();//配列にする

            foreach (string Val in vals)//取ってきた配列分回し
            {
                // The first value containing a dot ends the loop, so it and every later value are
                // skipped while earlier names stay added.
                if(Val.Contains('.'))
                {
                    return;
                }

                string padding_zkey = Val.PadLeft(3, '0');
                this.m_Measure_Channels.Add(xLabel + "__" + yLabel + "_" + padding_zkey);
            }
        }

        #endregion

        #region メソッド(PQ3198固有)

        /// <summary>
        /// PQ3198の0.1sオプションを捨てる
        /// </summary>
        /// <param name="x"></param>
        /// <returns></returns>
        private bool PFCheck(string x)
        {
            // Returns false only when the model matches, x contains "PF", the query succeeds and
            // the reply is exactly "DC"; a failed query returns true.
            if (this.CP.Model == "PQ3198" && x.Contains("PF"))
            {
                string res = this.CP.Query(":CH4?");
                if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return true; }
                if (res == "DC") 
                { 
                    return false; 
                }
            }

            return true;//とりあえずどこにも書かない
        }

        /// <summary>
        /// うっかりバグ
        /// Pphaseの下には中途半端に三相３線用の"1"または４線用の"0"を信じて黙ってぽっちを足していく
        /// Pharmには全部足してしまう
        /// </summary>
        /// <param name="x">Pphase</param>
        /// <returns></returns>
        private void GetValue_PQ3198(string x,XLabelManager xStrct)
        {
            // Builds one fixed "SUM" y node whose z entries are numbered rather than read from the
            // z reply text.
            YLabelManager structY = new YLabelManager()
            {
                ykey = "SUM",
                ylabellist = new List<ZLabelManager>()
            };

            string res = this.CP.Query(":HOK:ZCAT? " + x + ",SUM");//001を取る
            if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return; }

            // Only the count of comma-separated items is used; their contents are ignored.
            int arrayLength = res.Split(',').Count();//カンマで切る

            int start = 0;
            // Labels containing "Pphase" start at 1, so a reply of 5 items gives z keys 001 to 004
            // instead of 000 to 004.
            if (x.Contains("Pphase"))
            {
                start = 1;
            }

            for (int start_for_counter = start; start_for_counter < arrayLength; start_for_counter++)
            {
                string z_key = start_for_counter.ToString().PadLeft(3, '0');
                ZLabelManager structZ = new ZLabelManager()
                {
                    zkey = z_key
                };

                structY.ylabellist.Add(structZ);
            }


            xStrct.xlabellist.Add(structY);
            // Adds the x node to LabelList itself, so a caller must not add the same node again.
            this.LabelList.Add(xStrct);
        }

        /// <summary>
        /// 測定モードをチェックし、そのモードが機種とあっているか確認する
        /// </summary>
        /// <returns></returns>
        private bool ModeCheck_PQ3198()
        {
            // True only when the wiring reply contains "3P3W"; a failed query gives false.
            string mode = this.CP.Query(":WIRing?");//現在の測定モード
            if (this.CP.EndStatus != HTcpClient.EndStatus.Normal) { return false; }

            //モードにSUMはない
            if (mode.Contains("3P3W"))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// SUMがあるものにSUMあるよで判断してたので３P３Wの時は抜く
        /// </summary>
        /// <param name="x"></param>
        /// <param name="x_strct"></param>
        private bool BugCheck_PQ3198(string xkey,XLabelManager x_strct)
        {
            // When this returns true, the SUM node has already been built and stored in LabelList
            // by GetValue_PQ3198.
            if (this.CP.Model == "PQ3198" && ModeCheck_PQ3198())//モードチェック
            {
                if (xkey.Contains("Pphase") ||              //バグ対象
                    xkey.Contains("Pharm"))
                {
                    GetValue_PQ3198(xkey,x_strct);
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// 一部を除いてPQ3198のSUMを外す
        /// </summary>
        /// <param name="xkey"></param>
        private bool BugCheck_PQ3198(string xkey)
        {
            if (this.CP.Model == "PQ3198")
            {
                if (xkey.Contains("Pharm") || xkey.Contains("Pphase"))
                {
                    if (ModeCheck_PQ3198())
                    {
                        int start = 0;
                        if (xkey.Contains("Pphase"))//Pphaseは１相目の方向性と全相の方向性があるから１から始める
                        {
                            start = 1;
                        }
                        // Appends a fixed range with no instrument query: 50 names from 000 to
                        // 049, or 49 starting at 001 when the label contains "Pphase".
                        for (int Zcounter = start; Zcounter < 50; Zcounter++)
                        {
                            string padding_z = Zcounter.ToString().PadLeft(3, '0');
                            this.m_Measure_Channels.Add(xkey + "__SUM" + "_" + padding_z);
                        }
                        return true;
                    }
                }
                
            }

            return false;
        }

        #endregion
    }
}
