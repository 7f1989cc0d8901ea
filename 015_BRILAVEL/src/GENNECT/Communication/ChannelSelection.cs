/*
 * Start gathers every product's used channels on one background thread and reports them through
 * GetAllChannelCompleted. Each product in order is started with the given timeouts, queried, and
 * stored under "Model#Serial". After the loop the product list is closed and the event fires on
 * that worker thread, so UI handlers must marshal back themselves.
 */
using System;
using System.Collections.Generic;
using System.Threading;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// チャンネル取得完了の通知
    /// </summary>
    public class ChannelCompletedEventArgs : EventArgs
    {
        /// <summary>
        /// "Model#Serial"→(チャンネルID→表示名)
        /// </summary>
        public Dictionary<string, Dictionary<string, string>> InstrumentChannels { get; private set; }

        public ChannelCompletedEventArgs(Dictionary<string, Dictionary<string, string>> instrumentChannels)
        {
            this.InstrumentChannels = instrumentChannels;
        }
    }

    /// <summary>
    /// 機器のチャンネル一覧を別スレッドで取得する
    /// </summary>
    public class ChannelSelection
    {
        public delegate void GetAllChannelCompletedEventHandler(object sender, ChannelCompletedEventArgs e);

        public event GetAllChannelCompletedEventHandler GetAllChannelCompleted;

        public void Start(ProductList products, int connectTimeout = 1000, int receiveTimeout = 3000)
        {
            var thread = new Thread(() =>
            {
                var result = new Dictionary<string, Dictionary<string, string>>();
                foreach (var product in products.Products)
                {
                    var channels = new Dictionary<string, string>();
                    // A product that fails to start still gets an entry, with an empty channel
                    // map.
                    if (product.StartupChannel(connectTimeout, receiveTimeout))
                    {
                        channels = product.GetAllUsedChannel();
                    }
                    // Two products with the same model and serial map to one key, and the later
                    // one overwrites the earlier.
                    result[string.Format("{0}#{1}", product.Model, product.Serial)] = channels;
                }
                products.Close();
                GetAllChannelCompleted?.Invoke(this, new ChannelCompletedEventArgs(result));
            });
            // A background thread does not keep the process alive, so at exit the event may never
            // fire.
            thread.IsBackground = true;
            thread.Start();
        }
    }
}
