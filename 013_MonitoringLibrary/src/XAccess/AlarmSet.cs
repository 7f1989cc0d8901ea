/*
 * Holds an alarm's upper and lower limits and whether alarming is active, treating any limit whose
 * magnitude is at or beyond 3.4e+38 as unbounded. The two-value constructor derives IsAlarm and
 * normalises unbounded limits, while the three-value constructor stores its arguments as given.
 */
using System;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace MonitoringLibrary.XAccess
{
    /// <summary>
    /// アラーム設定を表現するクラスです。
    /// </summary>
    public class AlarmSet
    {
        #region "プロパティ"
        /// <summary>
        /// アラーム有り無しからなる判定結果値を取得、設定します
        /// </summary>
        /// <value>アラーム有り無しからなる判定結果値</value>
        public bool IsAlarm { get; set; }

        /// <summary>
        /// アラーム設定(上限値)を取得、設定します
        /// </summary>
        /// <value>アラーム設定(上限値)</value>
        public double AlarmHiValue { get; set; } = 3.4e+38;

        /// <summary>
        /// アラーム設定(下限値)を取得、設定します
        /// </summary>
        /// <value>アラーム設定(下限値)</value>
        public double AlarmLoValue { get; set; } = -3.4e+38;

        #endregion

        #region "コンストラクタ"
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public AlarmSet()
        {
            // Repeats the property initialisers, so a default instance has no alarm and both
            // limits unbounded.
            IsAlarm = false;
            AlarmHiValue = 3.4e+38;
            AlarmLoValue = -3.4e+38;
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="hiValue">アラーム設定(上限値)</param>
        /// <param name="loValue">アラーム設定(下限値)</param>
        public AlarmSet(double hiValue, double loValue)
        {
            // Math.Abs means a high limit of -3.4e+38 also counts as unbounded and is stored below
            // as +3.4e+38.
            bool isHi = CommonUtility.IsEquals(Math.Abs(hiValue), 3.4e+38, true) || Math.Abs(hiValue) > 3.4e+38;
            bool isLo = CommonUtility.IsEquals(Math.Abs(loValue), 3.4e+38, true) || Math.Abs(loValue) > 3.4e+38;
            // Only when both limits are unbounded is IsAlarm false; for example, hiValue 3.4e+38
            // and loValue 10 take the next branch, giving IsAlarm true, high 3.4e+38 and low 10.
            if (isHi && isLo)
            {
                this.IsAlarm = false;
                this.AlarmHiValue = 3.4e+38;
                this.AlarmLoValue = -3.4e+38;
            }
            else if (isHi)
            {
                this.IsAlarm = true;
                this.AlarmHiValue = 3.4e+38;
                this.AlarmLoValue = loValue;
            }
            else if (isLo)
            {
                this.IsAlarm = true;
                this.AlarmHiValue = hiValue;
                this.AlarmLoValue = -3.4e+38;
            }
            else
            {
                this.IsAlarm = true;
                this.AlarmHiValue = hiValue;
                this.AlarmLoValue = loValue;
            }
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="isAlarm">アラーム有り無しからなる判定結果値</param>
        /// <param name="hiValue">アラーム設定(上限値)</param>
        /// <param name="loValue">アラーム設定(下限値)</param>
        public AlarmSet(bool isAlarm, double hiValue, double loValue)
        {
            // No sentinel check here, so IsAlarm can disagree with the limits.
            IsAlarm = isAlarm;
            AlarmHiValue = hiValue;
            AlarmLoValue = loValue;
        }
        #endregion
    }
}
