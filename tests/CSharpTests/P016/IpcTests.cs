/*
 * Tests messages between this process and a parent program running as another process. One test
 * reads the peer's pid from its READY line, points the process-wide CommonHeaderUpdate at that
 * pid, sends headers, and compares what the peer prints after "COMMONHEADER <guid> " with what was
 * sent. Another starts a Receiver here and has the peer send NORMAL_STOP to this process's id. The
 * last checks that sending to a pid with no process returns false within ten seconds.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using System.Threading;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Dispatchers;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Messages;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Receivers;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using Xunit;

namespace CSharpTests.P016
{
    /// <summary>
    /// The viewer's CommonHeaderUpdate is one instance per process: the tests that use it run one after another.
    /// </summary>
    [CollectionDefinition("P016 viewer headers", DisableParallelization = true)]
    public class P016ViewerHeadersCollection
    {
    }

    /// <summary>
    /// TmpTransferTests shares this collection because it also uses the CommonHeaderUpdate
    /// instance, so the two classes never run at the same time.
    /// </summary>
    [Collection("P016 viewer headers")]
    public class IpcTests
    {
        private static CommonHeader Header(string folder)
        {
            // The full-width "ＡＢＣ" entry means the comparison after transfer only passes if
            // non-ASCII text survives the round trip.
            var h = new CommonHeader("logging_v2", "2024-05-17 10:20:30", folder, "Title " + folder, "2024-05-17 10:20:30 - 2024-05-17 11:00:00",
                new List<string> { "LR8450" }, new List<string> { "123456789" }, new List<string> { "LR8450#123456789" },
                new List<string>(), new List<string> { "ＡＢＣ" }, new List<string>(), new List<string>(), "");
            // Uuid is set to the folder name, so each header differs from the others and can be
            // told apart in the comparison.
            h.Uuid = folder;
            return h;
        }

        [Fact]
        public void CommonHeaderMessage_reaches_the_parent_in_another_process_whole()
        {
            using (var peer = PeerProcess.Start(""))
            {
                try
                {
                    string ready = PeerProcess.ReadLineStartingWith(peer, "READY pid=");
                    Assert.NotNull(ready);
                    // For a line such as "READY pid=4321 x", the text after the prefix is split on
                    // spaces and "4321" is parsed.
                    int pid = int.Parse(ready.Substring("READY pid=".Length).Split(' ')[0]);

                    // The viewer's own path: Import mode always reports its headers to the parent.
                    var headers = new List<CommonHeader> { Header("f1"), Header("f2") };
                    var update = CommonHeaderUpdate.GetInstance();
                    // InitializeIpcService has to come before SetCommonHeaderForImport and
                    // SendCommonHeader, because it is what gives them the peer's pid.
                    update.InitializeIpcService(pid);
                    update.SetCommonHeaderForImport(headers);
                    Assert.True(update.SendCommonHeader(CommandMode.Import));

                    // The prefix includes the GUID derived from "TimeSeriesViewer", and
                    // ReadLineStartingWith skips every line before the first one that matches it.
                    string prefix = "COMMONHEADER " + new IpcGuidDispatcher("TimeSeriesViewer").Value + " ";
                    string line = PeerProcess.ReadLineStartingWith(peer, prefix);
                    Assert.NotNull(line);
                    var received = JsonSerializer.Deserialize<List<CommonHeader>>(line.Substring(prefix.Length), Encoding.UTF8);
                    Assert.Equal(headers, received);
                }
                finally
                {
                    // "quit" asks the peer to end. If it has not exited within 10 s it is killed,
                    // so it cannot outlive the test.
                    peer.StandardInput.WriteLine("quit");
                    if (!peer.WaitForExit(10000)) peer.Kill();
                }
            }
        }

        [Fact]
        public void NormalStop_from_the_parent_raises_the_viewers_command_event()
        {
            // As 011 FormMain does in logging mode.
            var receiver = new Receiver("TimeSeriesViewer");
            string command = null;
            var got = new ManualResetEventSlim();
            // command is assigned before got.Set(), so once Wait returns true the value is already
            // there to check.
            receiver.ClientMessageReceivedCommand += (connection, message) => { command = message.CommandData; got.Set(); };
            receiver.Start();
            try
            {
                // The peer is given this process's id as the target and must exit with code 0.
                int exit = PeerProcess.Run("--send NORMAL_STOP --to " + Process.GetCurrentProcess().Id);
                Assert.Equal(0, exit);
                Assert.True(got.Wait(10000));
                Assert.Equal("NORMAL_STOP", command);
            }
            finally
            {
                // The receiver is stopped in finally, so a failed assertion does not leave it
                // running.
                receiver.Stop();
            }
        }

        [Fact]
        public void Sending_to_a_parent_that_is_not_running_fails_without_hanging()
        {
            var update = CommonHeaderUpdate.GetInstance();
            // int.MaxValue - 7 is used as a pid that no running process is expected to have.
            update.InitializeIpcService(int.MaxValue - 7);
            update.SetCommonHeaderForImport(new List<CommonHeader> { Header("f3") });
            var watch = Stopwatch.StartNew();
            Assert.False(update.SendCommonHeader(CommandMode.Import));
            Assert.True(watch.ElapsedMilliseconds < 10000);
        }
    }
}
