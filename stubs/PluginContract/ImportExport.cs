// Stand-in for the plug-in host's contract assembly "PluginContract": the import and export interfaces,
// which carry the common model's CommonHeader.
using System.Collections.Generic;
using BRILAVEL.GENNECT.One.Common.Model;

namespace PluginContract
{
    /// <summary>
    /// Import of files into the data store. RunImport returns 0 = not this plug-in's file (skip),
    /// 1 = imported, -1 = failed (go on with the next file), -2 = abort.
    /// </summary>
    public interface IPImport
    {
        bool Valid { get; set; }
        Dictionary<EPluginInterface, List<InterfaceInfoBase>> InterfaceDevice { get; set; }
        int RunImport(string filePath, string dataStore, PCommonOpt commonOpt, out List<CommonHeader> commonHeaderList, out List<PMessagePlugin> messageList);
        int RunImportFolder(string folderPath, string dataStore, PCommonOpt commonOpt, out List<CommonHeader> commonHeaderList, out List<PMessagePlugin> messageList);
        int RunImport(EPluginInterface commInterface, object commObj, string dataStore, PCommonOpt commonOpt, out List<CommonHeader> commonHeaderList);
    }

    /// <summary>Export of records; returns 1 on success, 0 on failure.</summary>
    public interface IPExport
    {
        bool Valid { get; set; }
        int RunExport(CommonHeader commonHeader, string targetFile, PCommonOpt commonOpt, out PMessagePlugin message);
        int RunExport(List<CommonHeader> commonHeaderList, string targetFolder, PCommonOpt commonOpt, out List<PMessagePlugin> messageList);
    }

}
