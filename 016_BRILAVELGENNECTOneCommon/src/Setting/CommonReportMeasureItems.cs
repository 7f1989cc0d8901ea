/*
 * Looks up per-model report measurement definitions. The model is the part of a group key before
 * the first '#', and its definitions come from "<model>.json" in the given folder. Each result,
 * including the empty fallback, is cached per model for the life of the instance.
 */
using System.Collections.Generic;
using System.IO;
using System.Text;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;

namespace BRILAVEL.GENNECT.One.Common.Setting
{
    /// <summary>
    /// レポートの測定項目の定義（フォルダ内の "{機種}.json"）
    /// </summary>
    public class CommonReportMeasureItems
    {
        private readonly string settingFolder;

        private readonly Dictionary<string, GennectOneCommonAppDatakindSetting> cache = new Dictionary<string, GennectOneCommonAppDatakindSetting>();

        public CommonReportMeasureItems(string settingFolder)
        {
            this.settingFolder = settingFolder;
        }

        /// <summary>
        /// グループキー（"機種#シリアル..."）の機種の定義を返します。無ければ空の定義です。
        /// </summary>
        public GennectOneCommonAppDatakindSetting GetDataKindSetting(string groupKey)
        {
            // For example "ABC#001" gives "ABC". A key without '#' is used whole, and null gives
            // an empty model, which looks for ".json".
            string model = (groupKey ?? string.Empty).Split('#')[0];
            GennectOneCommonAppDatakindSetting setting;
            if (this.cache.TryGetValue(model, out setting))
            {
                return setting;
            }
            setting = null;
            string file = Path.Combine(this.settingFolder, model + ".json");
            try
            {
                if (File.Exists(file))
                {
                    setting = JsonSerializer.DeserializeFromFile<GennectOneCommonAppDatakindSetting>(file, Encoding.UTF8);
                }
            }
            catch
            {
                setting = null;
            }
            setting = setting ?? new GennectOneCommonAppDatakindSetting();
            // The empty fallback is cached as well, so a file added later is not read by this
            // instance.
            this.cache[model] = setting;
            return setting;
        }
    }
}
