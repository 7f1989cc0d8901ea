/*
 * Keeps the UI display settings (vector colours, bar graphs, wave axes, channel pens, event list)
 * in one shared instance and stores them as JSON in pw336xsettings.dat under a caller-given
 * folder. Load must run first. It sets DataPath and FullPath and always leaves UiParams set,
 * falling back to defaults when the file is missing, empty or unreadable. The text read at load is
 * kept, and IsModify and Save compare a fresh serialization of UiParams against it to decide
 * whether anything changed. PW336XVectorParam and Params call Default when deserializing begins,
 * and Load calls it on every fallback.
 */
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using System;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// Colours for the vector view. Every member has a default, so partial stored data still yields
    /// usable colours.
    /// </summary>
    [DataContract]
    public class PW336XVectorParam
    {
        /// <summary>
        /// When a serializer that honours [OnDeserializing] reads this object, this runs before the
        /// stored members are applied. Any colour absent from the stored data then keeps its
        /// default instead of an empty Color.
        /// </summary>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            Default();
        }

        /// <summary>
        /// Must list the same colours as the property initializers, so that a reset object and a
        /// fresh object agree.
        /// </summary>
        public void Default()
        {
            BackColor = SystemColors.Control;
            CircleColor = Color.Green;
            VectorColor = Color.Black;
            SelectColor = Color.Red;
            GuageColor = Color.Black;
            DegreeColor = Color.Black;
        }

        [DataMember]
        public Color BackColor { get; set; } = SystemColors.Control;
        [DataMember]
        public Color CircleColor { get; set; } = Color.Green;
        [DataMember]
        public Color VectorColor { get; set; } = Color.Black;
        [DataMember]
        public Color SelectColor { get; set; } = Color.Red;
        [DataMember]
        public Color GuageColor { get; set; } = Color.Black;
        [DataMember]
        public Color DegreeColor { get; set; } = Color.Black;
    }

    public class PW336XUiSettings
    {
        /// <summary>
        /// The single shared instance, created on the first GetInstance call.
        /// </summary>
        static PW336XUiSettings pw336XUiSettings;

        /// <summary>
        /// Null until Load runs; every path through Load assigns it.
        /// </summary>
        public Params UiParams { get; private set; }

        /// <summary>
        /// Raw file text from the last read. IsModify and Save compare a new serialization against
        /// it, and it stays empty when the file was missing or empty.
        /// </summary>
        string loadParams = string.Empty;

        const string PARAM_FILE = "pw336xsettings.dat";

        /// <summary>
        /// Directory passed to Load. IsModify treats an empty value as nowhere to save.
        /// </summary>
        public string DataPath = string.Empty;
        /// <summary>
        /// DataPath joined with PARAM_FILE; Save writes here.
        /// </summary>
        public string FullPath = string.Empty;

        /// <summary>
        /// Protected so that callers go through GetInstance.
        /// </summary>
        protected PW336XUiSettings()
        {

        }

        public static PW336XUiSettings GetInstance()
        {
            if (pw336XUiSettings == null)
            {
                pw336XUiSettings = new PW336XUiSettings();
            }
            return pw336XUiSettings;
        }

        /// <summary>
        /// Root of the serialized settings. The array lengths (3 bar graphs, 2 wave axes, 3 left
        /// and 4 right channel pens) must stay in step with Default and WaveDefaultChannelColors,
        /// which index fixed slots.
        /// </summary>
        [DataContract]
        public class Params
        {
            [DataMember]
            public PW336XVectorParam VectorParam { get; set; } = new PW336XVectorParam();

            [DataMember]
            public PW336XBarGraphParam[] BarGraphParams { get; set; } = new PW336XBarGraphParam[]
            {
                new PW336XBarGraphParam(),
                new PW336XBarGraphParam(),
                new PW336XBarGraphParam(),
            };

            [DataMember]
            public PW336XBarVectListCommon BarVectListCommon { get; set; } = new PW336XBarVectListCommon();
            [DataMember]
            public PW336XBarVectListOther BarVectListOther { get; set; } = new PW336XBarVectListOther();

            [DataMember]
            public WaveAxisSettingParam[] WaveAxisSettingParams { get; set; } = new WaveAxisSettingParam[]
            {
                new WaveAxisSettingParam(),
                new WaveAxisSettingParam()
            };

            [DataMember]
            public WaveAxisSettingOther WaveAxisSettingOther { get; set; } = new WaveAxisSettingOther();

            [DataMember]
            public WaveGraphChannelParam[] WaveGraphChannelParamsL { get; set; } = new WaveGraphChannelParam[]
            {
                new WaveGraphChannelParam(),
                new WaveGraphChannelParam(),
                new WaveGraphChannelParam(),
            };

            [DataMember]
            public WaveGraphChannelParam[] WaveGraphChannelParamsR { get; set; } = new WaveGraphChannelParam[]
            {
                new WaveGraphChannelParam(),
                new WaveGraphChannelParam(),
                new WaveGraphChannelParam(),
                new WaveGraphChannelParam(),
            };

            [DataMember]
            public WaveEventListParam WaveEventListParam { get; set; } = new WaveEventListParam();

            /// <summary>
            /// Rebuilds every member before stored values are applied, as PW336XVectorParam does.
            /// </summary>
            [OnDeserializing]
            internal void OnDeserializing(StreamingContext sc) { Default(); }

            /// <summary>
            /// Replaces every sub-object rather than resetting it in place, then calls each one's
            /// own Default.
            /// </summary>
            public void Default()
            {
                VectorParam = new PW336XVectorParam();
                VectorParam.Default();

                BarGraphParams = new PW336XBarGraphParam[3];
                for (int i = 0; i < BarGraphParams.Length; ++i)
                {
                    BarGraphParams[i] = new PW336XBarGraphParam();
                    BarGraphParams[i].Default();
                }

                BarVectListCommon = new PW336XBarVectListCommon();
                BarVectListCommon.Default();
                BarVectListOther = new PW336XBarVectListOther();
                BarVectListOther.Default();

                WaveAxisSettingParams = new WaveAxisSettingParam[2];
                for (int i = 0; i < WaveAxisSettingParams.Length; ++i)
                {
                    WaveAxisSettingParams[i] = new WaveAxisSettingParam();
                    WaveAxisSettingParams[i].Default();
                }

                WaveAxisSettingOther = new WaveAxisSettingOther();
                WaveAxisSettingOther.Default();

                WaveGraphChannelParamsL = new WaveGraphChannelParam[3];
                for (int i = 0; i < WaveGraphChannelParamsL.Length; ++i)
                {
                    WaveGraphChannelParamsL[i] = new WaveGraphChannelParam();
                    WaveGraphChannelParamsL[i].Default();
                }

                WaveGraphChannelParamsR = new WaveGraphChannelParam[4];
                for (int i = 0; i < WaveGraphChannelParamsR.Length; ++i)
                {
                    WaveGraphChannelParamsR[i] = new WaveGraphChannelParam();
                    WaveGraphChannelParamsR[i].Default();
                }

                // Chained assignment gives each pen the same PenColor and DefaultColor. These
                // colours must match WaveDefaultChannelColors.
                WaveGraphChannelParamsL[0].PenColor = WaveGraphChannelParamsL[0].DefaultColor = Color.FromArgb(255, 0, 0);
                WaveGraphChannelParamsL[1].PenColor = WaveGraphChannelParamsL[1].DefaultColor = Color.FromArgb(0, 255, 0);
                WaveGraphChannelParamsL[2].PenColor = WaveGraphChannelParamsL[2].DefaultColor = Color.FromArgb(0, 0, 255);
                WaveGraphChannelParamsR[0].PenColor = WaveGraphChannelParamsR[0].DefaultColor = Color.FromArgb(160, 90, 90);
                WaveGraphChannelParamsR[1].PenColor = WaveGraphChannelParamsR[1].DefaultColor = Color.FromArgb(20, 20, 20);
                WaveGraphChannelParamsR[2].PenColor = WaveGraphChannelParamsR[2].DefaultColor = Color.FromArgb(230, 30, 230);
                WaveGraphChannelParamsR[3].PenColor = WaveGraphChannelParamsR[3].DefaultColor = Color.FromArgb(90, 0, 160);

                WaveEventListParam = new WaveEventListParam();
                WaveEventListParam.Default();
            }

            /// <summary>
            /// Resets only DefaultColor and leaves the loaded PenColor intact. It needs at least 3
            /// left and 4 right entries, or it throws IndexOutOfRangeException.
            /// </summary>
            public void WaveDefaultChannelColors()
            {
                WaveGraphChannelParamsL[0].DefaultColor = Color.FromArgb(255, 0, 0);
                WaveGraphChannelParamsL[1].DefaultColor = Color.FromArgb(0, 255, 0);
                WaveGraphChannelParamsL[2].DefaultColor = Color.FromArgb(0, 0, 255);
                WaveGraphChannelParamsR[0].DefaultColor = Color.FromArgb(160, 90, 90);
                WaveGraphChannelParamsR[1].DefaultColor = Color.FromArgb(20, 20, 20);
                WaveGraphChannelParamsR[2].DefaultColor = Color.FromArgb(230, 30, 230);
                WaveGraphChannelParamsR[3].DefaultColor = Color.FromArgb(90, 0, 160);
            }
        }

        /// <summary>
        /// Returns true only when the file exists, has text and deserializes. Each false path
        /// leaves UiParams as fresh defaults. Must run before IsModify or Save, since it sets
        /// FullPath.
        /// </summary>
        public bool Load(string dataPath)
        {
            DataPath = dataPath;
            FullPath = Path.Combine(dataPath, PARAM_FILE);

            if (!File.Exists(FullPath))
            {
                UiParams = new Params();
                UiParams.Default();
                return false;
            }

            // 設定リスト読出し
            try
            {
                using (StreamReader sr = new StreamReader(FullPath, Encoding.UTF8))
                {
                    loadParams = sr.ReadToEnd();
                }

                // An empty file leaves loadParams empty, so IsModify later reports a change.
                if (string.IsNullOrEmpty(loadParams))
                {
                    UiParams = new Params();
                    UiParams.Default();
                    return false;
                }

                UiParams = JsonSerializer.Deserialize<Params>(loadParams, Encoding.UTF8);
                // After deserializing, default colours are taken from code rather than from the
                // file.
                UiParams.WaveDefaultChannelColors();
            }
            catch (Exception)
            {
                // Any read or parse failure falls back to defaults. If the read itself succeeded,
                // loadParams still holds the file text.
                UiParams = new Params();
                UiParams.Default();
                return false;
            }
            return true;
        }

        /// <summary>
        /// 前回保存した内容との差分検知（保存確認用）
        /// </summary>
        /// <returns>true:差分なし、false:差分有り</returns>
        public bool IsModify()
        {
            //--保存先が入ってない
            if (string.IsNullOrEmpty(DataPath))
            {
                // Nothing has been loaded, so there is nowhere to save and no change is reported.
                return false;
            }
            //--読込時文字列がない場合
            if (string.IsNullOrEmpty(loadParams))
            {
                // With no loaded text to compare against, the current settings always count as
                // changed.
                return true;
            }
            try
            {
                //--現在の設定をシリアライズ
                string new_params = JsonSerializer.Serialize(UiParams, Encoding.UTF8);
                //--変化なしなら何もしない
                if (new_params == loadParams)
                {
                    // This is plain string equality, so any difference in the serialized text
                    // counts as a change.
                    return false;
                }
            }
            catch (Exception)
            {
                // A serialization failure is reported as no change.
                return false;
            }
            return true;
        }

        /// <summary>
        /// ファイルに保存。保存を行ったらtrue、保存しなくていい条件で外に出たらfalse
        /// </summary>
        /// <returns></returns>
        public bool Save()
        {
            try
            {
                // Serialized the same way as in IsModify, so the two agree on whether a change
                // exists.
                string saveParams = JsonSerializer.Serialize(UiParams, Encoding.UTF8);
                //--変化なしなら何もしない
                if (saveParams == loadParams)
                {
                    return false;
                }

                // Passing false for append overwrites the whole file.
                using (StreamWriter sw = new StreamWriter(FullPath, false, Encoding.UTF8))
                {
                    sw.Write(saveParams);
                }
            }
            catch (Exception)
            {
                // Failure returns false, the same as the unchanged case, so callers cannot tell
                // the two apart.
                return false;
            }
            return true;
        }
    }
}
