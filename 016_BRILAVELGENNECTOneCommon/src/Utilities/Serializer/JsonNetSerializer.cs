/*
 * Thin wrappers over Json.NET's JsonConvert: Serialize writes with the given formatting, and
 * Deserialize reads with the given converters, such as one that picks the concrete type.
 */
using System.Collections.Generic;
using Newtonsoft.Json;

namespace BRILAVEL.GENNECT.One.Common.Utilities.Serializer
{
    /// <summary>
    /// Json.NET による JSON の読み書き（型の振り分けにコンバータを使う場合）
    /// </summary>
    public static class JsonNetSerializer
    {
        public static string Serialize<T>(T obj, Formatting formatting = Formatting.None)
        {
            return JsonConvert.SerializeObject(obj, formatting);
        }

        public static T Deserialize<T>(string json, IList<JsonConverter> converters = null)
        {
            var settings = new JsonSerializerSettings();
            // A null list keeps the default settings with no converters.
            if (converters != null)
            {
                settings.Converters = converters;
            }
            return JsonConvert.DeserializeObject<T>(json, settings);
        }
    }
}
