/*
 * Holds a three-level tree of label keys: each XLabelManager lists YLabelManager entries, and each
 * of those lists ZLabelManager entries, keyed by xkey, ykey and zkey.
 */
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// xカテゴリ(チャンネルのグループ)とその下のyラベル
    /// </summary>
    public class XLabelManager
    {
        public string xkey { get; set; }
        public List<YLabelManager> xlabellist { get; set; }
    }

    /// <summary>
    /// yラベルとその下のzラベル
    /// </summary>
    public class YLabelManager
    {
        public string ykey { get; set; }
        public List<ZLabelManager> ylabellist { get; set; }

        /// <summary>
        /// zラベルを登録する(zkeyにキーを設定して加える)
        /// </summary>
        public void Regist(string zkey, ZLabelManager z)
        {
            // Overwrites any key already on z and creates the list on first use; an existing zkey
            // is not checked for, so the same key registered twice appears twice.
            z.zkey = zkey;
            if (ylabellist == null)
            {
                ylabellist = new List<ZLabelManager>();
            }
            ylabellist.Add(z);
        }
    }

    /// <summary>
    /// zラベル
    /// </summary>
    public class ZLabelManager
    {
        public string zkey { get; set; }
    }
}
