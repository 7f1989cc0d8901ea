/*
 * Tests two parts of the map editor's back end against real resources. The first is a LAN scan
 * that finds a loopback instrument on a port added by hand. The second is saving the instrument
 * and channel setup, with backups of the files each save replaces. The scan test waits for the
 * updator's LanRepositoryUpdated event before checking the rows. The save test saves twice with a
 * changed serial, then reads the saved files and both backup folders, and deletes them in finally.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using Brilavel.SmartSite.MainObject;
using BRILAVEL.GENNECT.One.Common.Model;
using CSharpTests.P015;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XController;
using Xunit;

namespace CSharpTests.P013
{
    public class MapEditorTests
    {
        [Fact]
        public void LanScanListsTheLoopbackInstrumentOnAHandAddedPort()
        {
            // The loopback process serves model LR8450 with serial 313000001 and one channel, and
            // is disposed when the test ends.
            using (var instrument = new LoopbackInstrumentProcess("LR8450", "313000001", "CH1__U1"))
            {
                var repository = new RepositoryInterface();
                Assert.True(repository.AddLanManualPort(instrument.Port.ToString()));
                // 70000 lies above 65535, the largest TCP port, and is refused.
                Assert.False(repository.AddLanManualPort("70000"));
                // A listed instrument whose address now answers with another serial (a replacement) is left as it
                // was; the instrument found there takes its row.
                var listed = new LanInterface { Uuid = "listed", Instrument = "LR8450", Serial = "313000000", Ip = "127.0.0.1", InstrumentPort = instrument.Port.ToString() };
                repository.LanRepository.Add(listed);

                var done = new ManualResetEventSlim();
                // The handler is attached before the scan starts so the completion event cannot be
                // missed; the wait gives up after 30 s, which fails the test.
                repository.LanUpdator.LanRepositoryUpdated += (s, e) => done.Set();
                repository.LanUpdator.ExecuteArpPortSan(false, null);
                Assert.True(done.Wait(30000));

                // Single also fails if the scan added the instrument more than once.
                var lan = repository.LanRepository.Single(l => l.Serial == "313000001");
                Assert.Equal("LR8450", lan.Instrument);
                Assert.Equal("127.0.0.1", lan.Ip);
                Assert.Equal(instrument.Port.ToString(), lan.Port);
                Assert.Equal(ELanReadyState.Discovered, lan.ReadyState);
                Assert.Equal("313000000", listed.Serial);
                // The old row keeps its serial but is no longer in the repository.
                Assert.DoesNotContain(listed, repository.LanRepository);
            }
        }

        [Fact]
        public void SavingTheMapKeepsThePreviousFilesInTheBackup()
        {
            // A unique list name keeps this test's configuration folder apart from other runs.
            string listName = "P013_" + Guid.NewGuid().ToString("N");
            var systemManager = new ClassSystemManager(listName, false);
            var controller = new RealTimeLoggingMainController(new MainViewController());
            // The host program hands its logging controller on like this before the map editor saves.
            MonitoringLibrary.SSUSetting.RTLoggingMainController = controller;
            // modelCh lies under the program folder; the two lines below cut off that prefix to
            // get the relative path used inside the backup folders, so exeDir plus \A\B gives A\B.
            string modelCh = systemManager.GetModelChSettingsPath(false);
            string exeDir = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);
            string relative = modelCh.Substring(exeDir.Length).Trim(Path.DirectorySeparatorChar);
            try
            {
                controller.Instruments = new List<LanInterface> { new LanInterface { Instrument = "LR8450", Serial = "1", Ip = "127.0.0.1", InstrumentPort = "LR8450" } };
                controller.SelectedChannels = new Dictionary<string, List<ChannelInfo>> { { "LR8450#1", new List<ChannelInfo> { new ChannelInfo("LR8450", "1", "CH1", "one", true) } } };
                // The first save stores serial 1; the second save, after the serial changes to 2,
                // replaces it.
                controller.SaveInstrumentsChannels(systemManager);

                controller.Instruments[0].Serial = "2";
                controller.SaveInstrumentsChannels(systemManager);

                foreach (var file in new[] { "instruments.xml", "channel_selection.xml", "channel_calc.xml" })
                {
                    Assert.True(File.Exists(Path.Combine(modelCh, file)), file);
                }
                Assert.Equal("2", controller.LoadInstrumentsXML(systemManager).Single().Serial);
                // prev holds serial 1 from the first save, and same holds serial 2 from the
                // second.
                Assert.Contains("<serial>1</serial>", File.ReadAllText(Path.Combine(exeDir, "backup", "prev", relative, "instruments.xml")));
                Assert.Contains("<serial>2</serial>", File.ReadAllText(Path.Combine(exeDir, "backup", "same", relative, "instruments.xml")));
                Assert.Equal("one", new MonitoringChannelRepository().LoadSelectedChannelsXML(systemManager)["LR8450#1"].Single().Name);
            }
            finally
            {
                // Removes the test's configuration folder and only those backup folders under its
                // own relative path.
                Directory.Delete(systemManager.GetConfigurationPath(), true);
                foreach (var kind in new[] { "prev", "same" })
                {
                    string dir = Path.Combine(exeDir, "backup", kind, relative);
                    if (Directory.Exists(dir)) Directory.Delete(dir, true);
                }
            }
        }
    }
}
