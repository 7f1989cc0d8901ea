/*
 * Json.NET converter that reads objects declared as T by looking up the value of a selector
 * property in TypeMap, creating that concrete type and filling it from the same JSON. Derived
 * classes pass the selector name and fill TypeMap; writing is left to Json.NET's default.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace BRILAVEL.GENNECT.One.Common.Utilities.Serializer
{
    /// <summary>
    /// JSON の振り分け項目（selector）の値で、復元する型を TypeMap から選ぶコンバータ
    /// </summary>
    /// <typeparam name="T">基底の型</typeparam>
    public abstract class JsonNetTypeMapConverterBase<T> : JsonConverter
    {
        /// <summary>
        /// 振り分け項目の名前
        /// </summary>
        protected string Selector { get; }

        /// <summary>
        /// 振り分け項目の値と型の対応
        /// </summary>
        protected Dictionary<string, Type> TypeMap { get; set; } = new Dictionary<string, Type>();

        protected JsonNetTypeMapConverterBase(string selector)
        {
            this.Selector = selector;
        }

        /// <summary>
        /// With CanWrite false, Json.NET serializes these objects itself and never calls WriteJson.
        /// </summary>
        public override bool CanWrite => false;

        public override bool CanConvert(Type objectType)
        {
            // 既定の値が入った派生型のメンバーも、この変換で型を選び直します。
            return typeof(T).IsAssignableFrom(objectType);
        }

        public override object ReadJson(JsonReader reader, Type objectType, object existingValue, Newtonsoft.Json.JsonSerializer serializer)
        {
            if (reader.TokenType == JsonToken.Null)
            {
                return null;
            }
            // Loading the whole object first lets the selector be read wherever it appears;
            // Populate then replays the same tokens.
            JObject jo = JObject.Load(reader);
            string key = jo[this.Selector]?.ToString();
            Type type;
            // A missing selector or an unmapped value throws; with the default dictionary, keys
            // must match exactly, so "Dog" and "dog" differ.
            if (key == null || !this.TypeMap.TryGetValue(key, out type))
            {
                throw new JsonSerializationException($"Unknown {this.Selector}: {key}");
            }
            // The true argument allows a non-public parameterless constructor.
            object target = Activator.CreateInstance(type, true);
            serializer.Populate(jo.CreateReader(), target);
            return target;
        }

        public override void WriteJson(JsonWriter writer, object value, Newtonsoft.Json.JsonSerializer serializer)
        {
            throw new NotSupportedException();
        }
    }
}
