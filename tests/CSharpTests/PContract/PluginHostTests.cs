/*
 * Runs the plug-in host with "list" and checks that its output names each plug-in with its
 * assembly, name and data type, and, where a plug-in has them, its icons, device list, import
 * interfaces and extensions, viewer executable, and device-setting support.
 */
using Xunit;

namespace CSharpTests.PContract
{
    public class PluginHostTests
    {
        [Fact]
        public void HostFindsEveryPluginWithItsNamesAndIconsFromItsResources()
        {
            // Run reads all of the host's standard output and then waits up to 60 seconds for it
            // to exit.
            string output = PluginHostRunner.Run("list");

            Assert.Contains("Assembly=PTimeSeries.dll Name=Graph viewer DataType=TimeSeries graph (waveform) data. PluginIcon=Icon(16x16)", output);
            Assert.Contains("Assembly=PLoggingV2.dll Name=Data Recorder DataType=Data Recorder PluginIcon=Icon(16x16)", output);
            Assert.Contains("Assembly=PLR5000Series.dll Name=LR5000Series", output);
            Assert.Contains("Assembly=PPowerAnalyzer.dll Name=Power analyzer DataType=PowerAnalyzer data PluginIcon=Icon(16x16) Devices=[PW3390,3390,PW6001,PW8001,PW4001,PW3335,PW3336,PW3337] DeviceIcons=8", output);
            Assert.Contains("import DvInterfaces=[LAN, USB] ExportTypeIdentity=PluginContract.IPImport Extensions=[.hrp2] Name=LR5000Series Type=import", output);
            Assert.Contains("viewer Executable=BRILAVEL.GENNECT.One.TimeSeries.exe ExecutableID=644B9358-36C2-4737-979A-08026AC47F9A ExecutableType=EXE", output);
            // The battery plug-in reports support for the battery_thresh and battery_profile
            // types.
            Assert.Contains("Name=Battery Support=[battery_thresh,battery_profile] Type=devicesetting", output);
        }
    }
}
