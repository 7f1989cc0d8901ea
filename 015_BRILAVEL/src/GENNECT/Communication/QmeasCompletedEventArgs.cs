/*
 * Immutable record of one measurement round: its time, the merged data rows, a status per
 * instrument, and the division and logging flags. The constructor stores the given lists and
 * dictionary by reference without copying them, so later changes made through those references
 * show through Qmeas and InstrumentStatus. All properties are read-only after construction.
 */
using System;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 測定（データ送 フェッチ応答形式）
    /// </summary>
    public class QmeasCompletedEventArgs
    {
        private DateTime mMeasurementTime;
        private List<Dictionary<string, object>> mQmeas;
        private Dictionary<string, HTcpClient.EndStatus> mInstrumentStatus;
        private bool mIsDivision;
        private bool mIsLogging;

        public DateTime MeasurementTime
        {
            get { return mMeasurementTime; }
        }

        public List<Dictionary<string, object>> Qmeas
        {
            get { return mQmeas; }
        }

        public Dictionary<string, HTcpClient.EndStatus> InstrumentStatus
        {
            get {return mInstrumentStatus;}
        }

        public bool IsDivision
        {
            get { return mIsDivision; }
        }

        public bool IsLogging
        {
            get { return mIsLogging; }
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public QmeasCompletedEventArgs(DateTime measurementTime,
            List<Dictionary<string, object>> qmeas,
            Dictionary<string, HTcpClient.EndStatus> instrumentStatus,
            bool isDivision,
            bool isLogging)
        {
            mMeasurementTime = measurementTime;
            mQmeas = qmeas;
            mInstrumentStatus = instrumentStatus;
            mIsDivision = isDivision;
            mIsLogging = isLogging;
        }
    }
}
