using System.Collections.Generic;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.Setting
{
    /// <summary>
    /// 機種ごとの測定項目の種類（集計の方法）の設定
    /// </summary>
    [DataContract]
    public class GennectOneCommonAppDatakindSetting
    {
        /// <summary>
        /// 集計の種類。3 以上は需要・電力量などの集計対象です。
        /// </summary>
        public enum MeasAggrKind
        {
            /// <summary> 電圧など（平均・最大・最小） </summary>
            U_PLA,
            /// <summary> 力率 </summary>
            PF,
            /// <summary> 電流 </summary>
            I,
            /// <summary> 有効電力 </summary>
            P_P,
            /// <summary> 電力量 </summary>
            E1,
            /// <summary> 電力量の差分 </summary>
            DELTA_E1,
            /// <summary> 需要電力 </summary>
            P_DEM,
            /// <summary> 接点（ON/OFF） </summary>
            SWITCH
        }

        /// <summary>
        /// 測定項目の番号
        /// </summary>
        public enum MeasItemIdx
        {
            VALUE_OTHER,
            VALUE_POWER_DEMAND_P
        }

        /// <summary>
        /// 測定項目（チャンネルIDの名前と集計の種類）
        /// </summary>
        [DataContract]
        public class DataKindInfo
        {
            [DataMember(Order = 0)]
            public string IdName { get; set; } = string.Empty;

            [DataMember(Order = 1)]
            public MeasAggrKind AggrKind { get; set; }

            [DataMember(Order = 2)]
            public MeasItemIdx ItemIdx { get; set; }
        }

        /// <summary>
        /// 測定項目の一覧
        /// </summary>
        [DataMember(Order = 0)]
        public List<DataKindInfo> DataInfo { get; set; } = new List<DataKindInfo>();

        [OnDeserializing()]
        private void OnDeserializing(StreamingContext context)
        {
            this.DataInfo = new List<DataKindInfo>();
        }
    }
}
