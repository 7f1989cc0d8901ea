/*
 * Holds every connected instrument and fans each operation out to all of them, keying the
 * per-instrument results as "Model#Serial". Products are created through ProductFactory in
 * AddProduct, then startup, channel, sensor, measurement, stop and timeout calls are forwarded to
 * each product in list order. The measurement methods run one thread per product, wait for all of
 * them, and merge their rows into one list. They also report each product's EndStatus. Products
 * that share a model and serial share one result key, and the later entry overwrites the earlier
 * one.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Threading;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 機器ごとの通信機能
    /// </summary>
    public class ProductList
    {
        /// <summary>
        /// Backing list created empty by the constructor; the Products setter can replace it,
        /// including with null.
        /// </summary>
        private List<ProductBase> mProducts;

        /// <summary>
        /// ２台以上の機器の情報を保持
        /// </summary>
        public List<ProductBase> Products
        {
            get { return mProducts; }
            set { mProducts = value; }
        }

        
        /// <summary>
        /// 測定(データ送)_測定時刻用ストップウォッチ
        /// </summary>
        public StopWatch_SP qmeasLog
        {
            get { return mqmeasLog; }
        }

        /// <summary>
        /// Created once with the object; Qmeas records a lap time before and after each measurement
        /// round.
        /// </summary>
        private StopWatch_SP mqmeasLog = new StopWatch_SP();

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ProductList()
        {
            mProducts = new List<ProductBase>();
        }

        /// <summary>
        /// 機器を覚える
        /// </summary>
        /// <param name="company">メーカー識別文字列</param>
        /// <param name="model">機種名</param>
        /// <param name="serial">製造番号</param>
        /// <param name="version">版</param>
        /// <param name="connection">接続方法上位</param>
        public void AddProduct(string company, string model, string serial, string version, ConnectionBase connection,
            Dictionary<string, object> commonConfiguration)
        {
            // When the factory returns null, the device is not added and no error is raised.
            ProductBase product = ProductFactory.Create(company, model, serial, version, connection, commonConfiguration);
            if (product != null)
            {
                Products.Add(product);
            }
        }

        /// <summary>
        /// 計測器挿抜を加味したチャンネル情報(XML読込情報に対する差分)取得
        /// </summary>
        /// <param name="connectTimeout">通信タイムアウト(ミリ秒)</param>
        /// <param name="receiveTimeout">受信タイムアウト(ミリ秒)</param>
        public Dictionary<string, string> GetAllUsedChannels(int connectTimeout = 1000, int receiveTimeout = 3000)
        {
            var result = new Dictionary<string, string>();

            foreach (var product in Products)
            {
                // Products whose channel startup returns false add nothing to the result.
                if (product.StartupChannel(connectTimeout, receiveTimeout))
                {
                    foreach (var channel in product.GetAllUsedChannel())
                    {
                        // Key example: model "M", serial "S" and channel "CH1" give "M#S_CH1".
                        result[string.Format("{0}#{1}_{2}", product.Model, product.Serial, channel.Key)] = channel.Value;
                    }                                        
                }
            }

            return result;
        }

        /// <summary>
        /// ソケットを閉じる
        /// </summary>
        public void Close()
        {
            foreach (ProductBase product in Products)
            {
                // Each close is wrapped in its own try/catch, so a failure on one product does not
                // stop the rest from closing.
                try
                {
                    product.Close();
                }
                catch (System.Exception)
                {
                }
            }
        }

        public List<Dictionary<string, string>> GetSensors()
        {
            var sensors = new List<Dictionary<string, string>>();

            Products.ForEach(product =>
            {
                // Filter channels are read once per product and used both to query sensors and to
                // filter the reply.
                var filterChannels = product.GetFilterChannels();
                var instrumentSensors = product.GetSensors(filterChannels);

                sensors.AddRange(instrumentSensors.Where(sensor =>
                {
                    // Keeps a sensor only when its "ch" value is one of the product's filter
                    // channels.
                    if (filterChannels.Contains(sensor["ch"]))
                    {
                        return true;
                    }

                    return false;
                }).ToList());
            });

            return sensors;
        }

        /// <summary>
        /// 測定（データ送 フェッチ応答形式）
        /// </summary>
        public List<Dictionary<string, object>> Qmeas(out Dictionary<string, HTcpClient.EndStatus> instrumentStatus)
        {
            instrumentStatus = new Dictionary<string, HTcpClient.EndStatus>();

            var result = new List<Dictionary<string, object>>();
            var mapQmeas = new Dictionary<string, List<Dictionary<string, object>>>();
            var threads = new List<Thread>();

            foreach (var product in Products)
            {
                // Every product gets its own empty list before any thread starts, so each thread
                // finds its key already present.
                mapQmeas[string.Format("{0}#{1}", product.Model, product.Serial)] = new List<Dictionary<string, object>>();
            }

            //**********
            qmeasLog.Lap_time_withoutConsoleWrite("ロギングデータリスト(測定ループ内)測定開始(１測定)");
            //**********

            foreach (var product in Products)
            {
                var filterChannels = product.GetFilterChannels();

                // foreach gives each iteration its own product variable, so each thread captures
                // its own product and filter list.
                var thread = new Thread(() =>
                {
                    product.Qmeas(filterChannels, ref mapQmeas);
                });

                thread.Priority = ThreadPriority.Highest;
                thread.Start();
                threads.Add(thread);
            }

            // Joining every thread keeps the merge and status reads below from starting until all
            // products have finished.
            foreach (var thread in threads)
            {
                thread.Join();
            }

            //**********
            qmeasLog.Lap_time_withoutConsoleWrite("ロギングデータリスト(測定ループ内)測定終了(１測定)");
            //**********

            foreach (var product in mapQmeas)
            {
                // Rows are merged per product key, so one product's rows stay together in the
                // result.
                result.AddRange(product.Value);
            }

            foreach (var product in Products)
            {
                // Status is read after the joins, so it reflects each product's state once its
                // measurement is done.
                instrumentStatus[string.Format("{0}#{1}", product.Model, product.Serial)] = product.EndStatus;
            }

            return result;
        }

        /// <summary>
        /// 測定（データ送 フェッチ応答形式）（試験用）
        /// </summary>
        /// <returns></returns>
        public List<Dictionary<string, object>> QmeasTest(out Dictionary<string, HTcpClient.EndStatus> instrumentStatus)
        {
            instrumentStatus = new Dictionary<string, HTcpClient.EndStatus>();

            var result = new List<Dictionary<string, object>>();
            var mapQmeas = new Dictionary<string, List<Dictionary<string, object>>>();
            var threads = new List<Thread>();

            foreach (var product in Products)
            {
                mapQmeas[string.Format("{0}#{1}", product.Model, product.Serial)] = new List<Dictionary<string, object>>();
            }

            foreach (var product in Products)
            {
                var filterChannels = product.GetFilterChannels();

                var thread = new Thread(() =>
                {
                    product.QmeasTest(filterChannels, ref mapQmeas);
                });

                thread.Priority = ThreadPriority.Highest;
                // Background threads do not keep the process running if it exits; Qmeas leaves its
                // threads in the foreground.
                thread.IsBackground = true;
                thread.Start();
                threads.Add(thread);
            }

            foreach (var thread in threads)
            {
                thread.Join();
            }


            foreach (var product in mapQmeas)
            {
                result.AddRange(product.Value);
            }

            foreach (var product in Products)
            {
                instrumentStatus[string.Format("{0}#{1}", product.Model, product.Serial)] = product.EndStatus;
            }

            return result;

        }

        /// <summary>
        /// 測定停止
        /// </summary>
        public void Stop(bool isStopInstrument = true)
        {
            foreach (ProductBase product in Products)
            {
                // The flag is forwarded unchanged to each product.
                product.Stop(isStopInstrument);
            }
        }

        /// <summary>
        /// 各機器のロギング開始結果を返す
        /// </summary>
        public Dictionary<string, bool> StartupLogging(int connectTimeout = 1000, int receiveTimeout = 3000)
        {
            var result = new Dictionary<string, bool>();

            foreach (var product in Products)
            {
                var success = product.StartupLogging(connectTimeout, receiveTimeout);
                // Products are started one after another, so the total wait can reach the sum of
                // the per-product timeouts.
                result[string.Format("{0}#{1}", product.Model, product.Serial)] = success;
            }

            return result;
        }

        /// <summary>
        /// 各機器のモニタ開始結果を返す
        /// </summary>
        public Dictionary<string, bool> StartupMonitoring(int connectTimeout = 1000, int receiveTimeout = 3000)
        {
            var result = new Dictionary<string, bool>();

            foreach (var product in Products)
            {
                var success = product.StartupMonitoring(connectTimeout, receiveTimeout);
                result[string.Format("{0}#{1}", product.Model, product.Serial)] = success;
            }

            return result;
        }

        /// <summary>
        /// 各機器のロギング開始結果を返す(試験用)
        /// </summary>
        /// <returns></returns>
        public Dictionary<string, bool> StartupLoggingTest(int connectTimeout = 1000, int receiveTimeout = 3000)
        {
            var result = new Dictionary<string, bool>();

            foreach (var product in Products)
            {
                var success = product.StartupLoggingTest(connectTimeout, receiveTimeout);
                result[string.Format("{0}#{1}", product.Model, product.Serial)] = success;
            }

            return result;
        }

        /// <summary>
        /// 各機器のモニタ開始結果を返す(試験用)
        /// </summary>
        /// <returns></returns>
        public Dictionary<string, bool> StartupMonitoringTest(int connectTimeout = 1000, int receiveTimeout = 3000)
        {
            var result = new Dictionary<string, bool>();

            foreach (var product in Products)
            {
                var success = product.StartupMonitoringTest(connectTimeout, receiveTimeout);
                result[string.Format("{0}#{1}", product.Model, product.Serial)] = success;
            }

            return result;
        }

        /// <summary>
        /// <para>タイムアウト値を更新する</para>
        /// </summary>
        /// <param name="connectTimeout">通信タイムアウト(ミリ秒)</param>
        /// <param name="receiveTimeout">受信タイムアウト(ミリ秒)</param>
        public void UpdateTimeout(int connectTimeout, int receiveTimeout)
        {
            foreach (var product in Products)
            {
                // Each product receives the same pair of timeout values.
                product.UpdateTimeout(connectTimeout, receiveTimeout);
            }
        }
    }
}
