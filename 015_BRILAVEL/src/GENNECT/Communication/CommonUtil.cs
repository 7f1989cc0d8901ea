/*
 * Provides shared helpers for host input handling, rounding, property comparison and JSON
 * conversion through DataContractJsonSerializer. The JSON pair is what the settings and record
 * classes use to save, load and deep-copy their data.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Serialization.Json;
using System.Text;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 通信共通処理
    /// </summary>
    public static class CommonUtil
    {
        /// <summary>
        /// 入力値の種別 0:空 1:IPアドレス 2:ホスト名
        /// </summary>
        public static int GetHostNameType(string hostNameOrAddress)
        {
            // Null, empty or whitespace-only input gives 0. Anything IPAddress.TryParse accepts
            // after trimming gives 1, even a bare number such as "1". Everything else gives 2.
            if (string.IsNullOrWhiteSpace(hostNameOrAddress))
            {
                return 0;
            }
            IPAddress address;
            if (IPAddress.TryParse(hostNameOrAddress.Trim(), out address))
            {
                return 1;
            }
            return 2;
        }

        /// <summary>
        /// ホスト名(またはIPアドレス)からIPv4アドレスを解決する
        /// </summary>
        public static bool GetIpAddressByHostName(string hostNameOrAddress, out List<IPAddress> addresses)
        {
            addresses = new List<IPAddress>();
            if (string.IsNullOrWhiteSpace(hostNameOrAddress))
            {
                return false;
            }
            IPAddress address;
            // A literal address is returned as parsed, IPv6 included, without DNS lookup.
            if (IPAddress.TryParse(hostNameOrAddress.Trim(), out address))
            {
                addresses.Add(address);
                return true;
            }
            try
            {
                // DNS results are filtered to IPv4. A lookup failure or an IPv6-only result leaves
                // an empty list and returns false, but addresses is never null.
                addresses = Dns.GetHostAddresses(hostNameOrAddress.Trim())
                    .Where(a => a.AddressFamily == AddressFamily.InterNetwork).ToList();
            }
            catch (Exception)
            {
                addresses = new List<IPAddress>();
            }
            return addresses.Count > 0;
        }

        /// <summary>
        /// 指定桁数で丸める(浮動小数点の誤差を除く)
        /// </summary>
        public static double AdjustRound(double value, int digits)
        {
            // Midpoints round away from zero, so AdjustRound(1.25, 1) gives 1.3 where default
            // rounding gives 1.2. digits must be 0 to 15.
            return Math.Round(value, digits, MidpointRounding.AwayFromZero);
        }

        /// <summary>
        /// 公開プロパティの値がすべて等しいか。片方がnullの場合はもう片方のプロパティがすべてnullなら等しい。
        /// </summary>
        public static bool ComparePropertiesTo<T>(T self, T to) where T : class
        {
            if (self == null && to == null)
            {
                return true;
            }
            // Properties come from the runtime type of whichever argument is non-null and are
            // compared with object.Equals, so list or object properties match only by reference.
            // Against null, any value-type property boxes to non-null, so the result is false.
            var type = (self ?? to).GetType();
            foreach (var property in type.GetProperties().Where(p => p.CanRead && p.GetIndexParameters().Length == 0))
            {
                object a = self == null ? null : property.GetValue(self, null);
                object b = to == null ? null : property.GetValue(to, null);
                if (!Equals(a, b))
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// The serializer writes UTF-8 bytes, and each call here passes Encoding.UTF8 to turn them
        /// into a string.
        /// </summary>
        public static string JsonSerialize<T>(T obj, Encoding encoding)
        {
            using (var stream = new MemoryStream())
            {
                var serializer = new DataContractJsonSerializer(typeof(T));
                serializer.WriteObject(stream, obj);
                return encoding.GetString(stream.ToArray());
            }
        }

        public static T JsonDeserialize<T>(string json, Encoding encoding)
        {
            using (var stream = new MemoryStream(encoding.GetBytes(json)))
            {
                var serializer = new DataContractJsonSerializer(typeof(T));
                return (T)serializer.ReadObject(stream);
            }
        }
    }
}
