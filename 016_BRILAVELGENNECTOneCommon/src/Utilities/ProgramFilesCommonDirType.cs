/*
 * Folder kinds numbered from 0 in declaration order; GennectTimeSeriesDb and full share Data's
 * value, so they compare equal to Data.
 */
namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// GENNECTで利用するフォルダ
    /// Program Files\BRILAVEL\PumpkinUSB 配下で利用するフォルダ
    /// </summary>
    public enum ProgramFilesCommonDirType
    {
        Common, Data, Image, Pdf, Temporary, Database, Plugin,
        PluginImport, PluginViewer, PluginDeviceSetting, PluginSetting,
        PluginData,
        Monitoring,
        FromTEMP,
        GENNECT_ONE_CONFIG,
        BATT_THRESHOLD_WORK,
        BRILAVEL,
        /// <summary> 別名 </summary>
        GennectTimeSeriesDb = Data,
        full = Data
    }
}
