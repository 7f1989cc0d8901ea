/*
 * Splits a *IDN? reply at commas and keeps the second field as Model and the third as Serial; the
 * other fields are not stored.
 */
using System;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// *IDN?の応答(メーカー,機種,製造番号,版)
    /// </summary>
    public class IDN
    {
        public enum Type
        {
            BASIC = 0,
        }

        public string Model { get; set; }

        public string Serial { get; set; }

        /// <summary>
        /// 応答を解析する。形式が合わない場合はModel・Serialともnullのまま
        /// </summary>
        public IDN(Type type, string idnReply, string term)
        {
            if (string.IsNullOrEmpty(idnReply))
            {
                return;
            }
            // term is removed everywhere before splitting, so "X,LR8450,123,V1\r\n" with term
            // "\r\n" gives Model "LR8450" and Serial "123".
            string text = string.IsNullOrEmpty(term) ? idnReply : idnReply.Replace(term, string.Empty);
            string[] items = text.Trim().Split(',');
            if (items.Length < 3)
            {
                return;
            }
            this.Model = items[1].Trim();
            this.Serial = items[2].Trim();
        }
    }
}
