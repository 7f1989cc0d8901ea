// Stand-in for the plug-in host's contract assembly "PluginContract" (the host program is not in the tree):
// the interfaces, options, messages and enums that the plug-ins (003, 004, 005, 014, 017) and 013 call.
using System.Collections.Generic;
using System.Drawing;

namespace PluginContract
{
    /// <summary>Descriptor of a plug-in: names, data type, devices and icons, read from the plug-in's resources.</summary>
    public interface IPDefine
    {
        bool Valid { get; set; }
        string Assembly { get; }
        string ResourceID_Name { get; }
        string ResourceID_DataType { get; }
        string ResourceID_Instrument { get; }
        string ResourceID_PluginIcon { get; }
        string ResourceID_DeviceIcon { get; }
        string ResourceID_HelpFileDispName { get; }
        List<string> SupportDeviceName { get; }
        Dictionary<string, Icon> MapDeviceNameIcon { get; }
        Dictionary<string, string> PluginSpecificData { get; }
        string GetResourceString(string ID);
        object GetResourceObject(string ID);
    }

    /// <summary>
    /// Opens records: fileCommonHeader is a file holding a JSON list of CommonHeader, dataStore the data
    /// root, exePath the full path of the metadata's "Executable" as the host resolved it.
    /// </summary>
    public interface IPViewer
    {
        bool Valid { get; set; }
        void RunViewer(string fileCommonHeader, string dataStore, string exePath, PCommonOpt commonOpt);
    }

    /// <summary>Options the host hands to every call: the UI language and named values (progress worker, texts, counts, CSV settings).</summary>
    public class PCommonOpt
    {
        public string Lang { get; set; } = "en";
        public Dictionary<string, object> Dict { get; set; } = new Dictionary<string, object>();
    }

    public enum EPMessageType
    {
        User,
        Error,
        WARN,
    }

    /// <summary>A message a plug-in gives back to the host.</summary>
    public class PMessagePlugin
    {
        public EPMessageType Type { get; set; }
        public string Plugin { get; set; }
        public string Message { get; set; }
        public List<string> Details { get; set; }

        public PMessagePlugin()
        {
            Details = new List<string>();
        }

        public PMessagePlugin(EPMessageType type, string plugin, string message, List<string> details)
        {
            Type = type;
            Plugin = plugin;
            Message = message;
            Details = details ?? new List<string>();
        }

        public override string ToString()
        {
            return string.Format("{0} [{1}] {2}", Type, Plugin, Message);
        }
    }

    [System.Flags]
    public enum EPluginInterface
    {
        LAN = 1,
        USB = 2,
        PERIPHERAL = 4,
    }

    /// <summary>How the host opens a viewer: EXE starts the named executable, Script lets the plug-in open the files itself.</summary>
    public enum EExecutableType
    {
        EXE,
        Script,
    }

    /// <summary>An instrument interface the host found for an import plug-in.</summary>
    public class InterfaceInfoBase
    {
        public string Model { get; set; }
    }

    /// <summary>An instrument on a USB virtual serial port.</summary>
    public class CommInfoUsb : InterfaceInfoBase
    {
        public string Com { get; set; }
        public int BaudRate { get; set; }
    }
}
