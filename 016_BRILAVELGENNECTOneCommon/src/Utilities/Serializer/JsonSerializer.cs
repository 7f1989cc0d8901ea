/*
 * Turns objects into JSON text and back with DataContractJsonSerializer, in memory or through
 * files. The file methods wrap Serialize and Deserialize, using one encoding for both the text and
 * the file, UTF-8 when none is given.
 */
using System.IO;
using System.Runtime.Serialization.Json;
using System.Text;

namespace BRILAVEL.GENNECT.One.Common.Utilities.Serializer
{
    /// <summary>
    /// DataContractJsonSerializer による JSON の読み書き
    /// （辞書は [{"Key":..,"Value":..}] の形式になります）
    /// </summary>
    public static class JsonSerializer
    {
        /// <summary>
        /// オブジェクトを JSON 文字列にします。
        /// </summary>
        public static string Serialize<T>(T obj, Encoding encoding = null)
        {
            Encoding enc = encoding ?? Encoding.UTF8;
            var serializer = new DataContractJsonSerializer(typeof(T));
            using (var ms = new MemoryStream())
            {
                // The false argument keeps the writer from closing ms, which ToArray still reads
                // after the writer is disposed.
                using (var writer = JsonReaderWriterFactory.CreateJsonWriter(ms, enc, false))
                {
                    serializer.WriteObject(writer, obj);
                    // Pushes buffered output into ms before its bytes are taken.
                    writer.Flush();
                }
                return enc.GetString(ms.ToArray());
            }
        }

        /// <summary>
        /// JSON 文字列からオブジェクトを復元します。
        /// </summary>
        public static T Deserialize<T>(string json, Encoding encoding = null)
        {
            Encoding enc = encoding ?? Encoding.UTF8;
            var serializer = new DataContractJsonSerializer(typeof(T));
            using (var ms = new MemoryStream(enc.GetBytes(json)))
            {
                return (T)serializer.ReadObject(ms);
            }
        }

        /// <summary>
        /// オブジェクトを JSON ファイルに書きます。
        /// </summary>
        public static void SerializeToFile<T>(string filePath, T obj, Encoding encoding = null)
        {
            Encoding enc = encoding ?? Encoding.UTF8;
            string json = Serialize(obj, enc);
            // false overwrites an existing file; with Encoding.UTF8 a StreamWriter writes a byte
            // order mark first.
            using (var sw = new StreamWriter(filePath, false, enc))
            {
                sw.Write(json);
            }
        }

        /// <summary>
        /// JSON ファイルからオブジェクトを復元します。
        /// </summary>
        public static T DeserializeFromFile<T>(string filePath, Encoding encoding = null)
        {
            Encoding enc = encoding ?? Encoding.UTF8;
            string json;
            // StreamReader detects and drops a byte order mark, so files written by
            // SerializeToFile read back without it.
            using (var sr = new StreamReader(filePath, enc))
            {
                json = sr.ReadToEnd();
            }
            // The text is encoded again with enc to feed the serializer's stream.
            return Deserialize<T>(json, enc);
        }
    }
}
