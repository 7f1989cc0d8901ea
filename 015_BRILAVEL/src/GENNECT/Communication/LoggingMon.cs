/*
 * Produces demo logging rows without contacting an instrument. Start and Stop hand the base
 * Logging class an empty product list. DoQmeas builds one row per filtered channel of the products
 * kept from Start, with values from CalcValue. The rows go through LoggingData.RoundDatetime like
 * real data, and the values are then recomputed at the rounded time so they match the timestamp
 * they are stored under.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Threading;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// デモ用のロギング。計測器とは通信せず、各チャンネルの値を時刻の正弦波(振幅amplitude)で計算する。
    /// 間隔・分割・停止の処理はLoggingと同じ。
    /// </summary>
    public class LoggingMon : Logging
    {
        /// <summary>
        /// 正弦波の周期(ミリ秒)
        /// </summary>
        private const double PeriodMs = 60000.0;

        private double mAmplitude;
        private ProductList mProducts;

        public double Amplitude
        {
            get { return mAmplitude; }
        }

        public LoggingMon(int intervalMs, int intervalMonitorMs, TimeSpan duration, int divisionCount, double amplitude, CancellationTokenSource cancelTokenSource = null)
            : base(intervalMs, intervalMonitorMs, duration, divisionCount, cancelTokenSource)
        {
            this.mAmplitude = amplitude;
        }

        /// <summary>
        /// 計測器の起動は行わず、productsのチャンネルについて計算値でロギングする
        /// </summary>
        public override void Start(ProductList products, LoggingConst.MeasurementValueType valueType = LoggingConst.MeasurementValueType.Logging, int connectTimeout = 1000, int receiveTimeout = 3000)
        {
            // The real list is kept here for DoQmeas, while the base startup is given no products
            // at all.
            this.mProducts = products;
            base.Start(new ProductList(), valueType, connectTimeout, receiveTimeout);
        }

        /// <summary>
        /// 計測器には停止を送らない
        /// </summary>
        public override void Stop(ProductList products, bool isStopInstrument = false)
        {
            // The products argument and isStopInstrument are ignored; an empty list and false are
            // passed on.
            base.Stop(new ProductList(), false);
        }

        protected override List<Dictionary<string, object>> DoQmeas(ProductList products, bool isFirst, out DateTime datetime, out Dictionary<string, HTcpClient.EndStatus> instrumentStatus, out bool isValueExists)
        {
            instrumentStatus = new Dictionary<string, HTcpClient.EndStatus>();
            var qmeas = new List<Dictionary<string, object>>();
            // positions records each row's channel index and channel count in row order, so the
            // second loop recomputes qmeas[i] from positions[i].
            var positions = new List<KeyValuePair<int, int>>();
            DateTime now = DateTime.Now;
            if (mProducts != null)
            {
                foreach (var product in mProducts.Products)
                {
                    var channels = product.GetFilterChannels();
                    for (int i = 0; i < channels.Count; i++)
                    {
                        // "E4" gives scientific text with four decimals, so 2 becomes
                        // "2.0000E+000"; InvariantCulture keeps "." as the decimal mark.
                        string text = CalcValue(now, i, channels.Count).ToString("E4", CultureInfo.InvariantCulture);
                        positions.Add(new KeyValuePair<int, int>(i, channels.Count));
                        qmeas.Add(new Dictionary<string, object>()
                        {
                            { "datetime", now },
                            { "value", text },
                            { "exp", text },
                            { "unit", "V" },
                            { "si", string.Empty },
                            { "sensor", new Dictionary<string, string>() { { "model", product.Model }, { "serial", product.Serial }, { "ch", channels[i] } } },
                        });
                    }
                    // Each product is reported as SuccessEnd under the key "Model#Serial".
                    instrumentStatus[string.Format("{0}#{1}", product.Model, product.Serial)] = HTcpClient.EndStatus.SuccessEnd;
                }
            }
            this.LoggingData.RoundDatetime(ref qmeas, isFirst, out datetime, out isValueExists);
            // 値は丸めた測定時刻で計算しなおす
            for (int i = 0; i < qmeas.Count; i++)
            {
                string text = CalcValue(datetime, positions[i].Key, positions[i].Value).ToString("E4", CultureInfo.InvariantCulture);
                qmeas[i]["value"] = text;
                qmeas[i]["exp"] = text;
            }
            return qmeas;
        }

        /// <summary>
        /// チャンネルiの値: amplitude * sin(2π(t / 周期 + i / チャンネル数))
        /// </summary>
        public double CalcValue(DateTime time, int channelIndex, int channelCount)
        {
            // The phase spreads the channels evenly over one cycle; a channelCount of 0 falls back
            // to phase 0.
            double phase = channelCount > 0 ? (double)channelIndex / channelCount : 0.0;
            // t uses the time of day, so the wave repeats every 60 s. With amplitude 2 and 4
            // channels, channel 1 at 12:00:00.000 gives t = 720 and phase 0.25, so sin(2π·720.25)
            // = 1 and the value is 2.
            double t = time.TimeOfDay.TotalMilliseconds / PeriodMs;
            return mAmplitude * Math.Sin(2.0 * Math.PI * (t + phase));
        }
    }
}
