/*
 * Tests the Logging client against LoopbackInstrumentProcess, a stub instrument listening on
 * 127.0.0.1. The cases are a run stopped by the user after three events, a delay test together
 * with a channel lookup, and a timeout from a muted stub. Each test builds its product list with
 * MakeProducts on the stub's port. Blocking calls that could hang run on a task with a time limit,
 * and logged values are traced back to what the stub printed, through RepliesTo.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using BRILAVEL.GENNECT.Communication;
using Xunit;

namespace CSharpTests.P015
{
    public class LoggingTests
    {
        /// <summary>
        /// Builds one product on the loopback address at the given port, with a channel map naming
        /// each channel "name " plus its ID, so CH1__U1 maps to "name CH1__U1".
        /// </summary>
        private static ProductList MakeProducts(string model, string serial, int port, params string[] channels)
        {
            var products = new ProductList();
            products.AddProduct("BRILAVEL", model, serial, "1.00",
                new ConnectionLan("127.0.0.1", port.ToString(), "uuid", "mac", model, false),
                new Dictionary<string, object>() { { "channels", channels.ToDictionary(c => c, c => "name " + c) } });
            return products;
        }

        [Fact]
        public void LoggingDeliversTheInstrumentsComputedValuesUntilStopped()
        {
            using (var instrument = new LoopbackInstrumentProcess("LR8450", "100000001", "CH1__U1,CH1__U2,CH2__U1"))
            {
                var products = MakeProducts("LR8450", "100000001", instrument.Port, "CH1__U1", "CH1__U2", "CH2__U1");
                var logging = new Logging(1000, 1000, TimeSpan.Zero, 0);
                var events = new List<QmeasCompletedEventArgs>();
                bool? stoppedByUser = null;
                logging.QmeasCompleted += (s, e) =>
                {
                    events.Add(e);
                    if (events.Count == 3)
                    {
                        // Stopping from the handler on its third call ends Start, and
                        // StopLoggingComeleted is expected to report the stop as made by the user.
                        logging.Stop(products);
                    }
                };
                logging.StopLoggingComeleted += (s, e) => stoppedByUser = e.IsStoppedByUser;

                // Waiting up to 30 seconds turns a run that never stops into a failed assert
                // instead of a hung test.
                Assert.True(Task.Run(() => logging.Start(products)).Wait(30000), "logging did not stop");

                Assert.True(stoppedByUser);
                Assert.Equal(3, events.Count);
                foreach (var e in events)
                {
                    Assert.Equal(HTcpClient.EndStatus.SuccessEnd, e.InstrumentStatus["LR8450#100000001"]);
                    Assert.Equal(new[] { "CH1__U1", "CH1__U2", "CH2__U1" },
                        e.Qmeas.Select(r => ((Dictionary<string, string>)r["sensor"])["ch"]).OrderBy(c => c));
                    foreach (var row in e.Qmeas)
                    {
                        string ch = ((Dictionary<string, string>)row["sensor"])["ch"];
                        // The first three characters are the query argument, so CH1__U2 gives
                        // "CH1". U2 is the second field of that reply, and both other channels
                        // here use the first field.
                        string x = ch.Substring(0, 3);
                        int y = ch == "CH1__U2" ? 1 : 0;
                        // The value is one the instrument sent for this channel.
                        var sent = instrument.RepliesTo(":HOK:YFETC? " + x).Select(r => r.Split(',')[y]).ToList();
                        // Each reply field holds the value followed by " V", so the row's value
                        // plus that suffix must be among the fields the stub sent.
                        Assert.Contains(row["value"] + " V", sent);
                        Assert.Equal("V", row["unit"]);
                        Assert.Equal(e.MeasurementTime, row["datetime"]);
                    }
                }
                // Values follow the instrument's clock: they are not all the same.
                Assert.True(events.SelectMany(e => e.Qmeas).Select(r => r["value"]).Distinct().Count() > 3);
            }
        }

        [Fact]
        public void LoggingTestReportsDelayAndProductListFindsTheChannels()
        {
            using (var instrument = new LoopbackInstrumentProcess("LR8450", "100000002", "CH1__U1,CH1__U2,CH3__U4"))
            {
                var products = MakeProducts("LR8450", "100000002", instrument.Port, "CH1__U1");
                // The product list names only CH1__U1, but all three stub channels are expected
                // under "model#serial_channel" keys, so the lookup has to reach the stub.
                Assert.Equal(new[] { "LR8450#100000002_CH1__U1", "LR8450#100000002_CH1__U2", "LR8450#100000002_CH3__U4" },
                    products.GetAllUsedChannels().Keys.OrderBy(k => k));

                var logging = new Logging(1000, 1000, TimeSpan.Zero, 0);
                LoggingTestCompletedEventArgs result = null;
                logging.LoggingTestCompleted += (s, e) => result = e;
                // StartTest is called directly and the handler's result is read right afterwards,
                // so the event must fire before StartTest returns.
                logging.StartTest(MakeProducts("LR8450", "100000002", instrument.Port, "CH1__U1"), new LoggingTestParameter(2, 50));

                Assert.True(result.IsSuccess);
                // With parameters 2 and 50, five delays are expected, and DelayMs is the smallest
                // delay doubled plus 50: a minimum of 10 gives 70.
                Assert.Equal(5, result.ListDelayMs.Count);
                Assert.Equal(result.ListDelayMs.Min() * 2 + 50, result.DelayMs);
            }
        }

        [Fact]
        public void SilentInstrumentEndsInTimeoutWithoutHangingTheCaller()
        {
            using (var instrument = new LoopbackInstrumentProcess("LR8450", "100000003", "CH1__U1", mute: true))
            {
                var logging = new Logging(1000, 1000, TimeSpan.Zero, 0);
                LoggingTestCompletedEventArgs result = null;
                logging.LoggingTestCompleted += (s, e) => result = e;
                var products = MakeProducts("LR8450", "100000003", instrument.Port, "CH1__U1");

                // The muted stub never answers, so the call is bounded by a 20-second wait, and a
                // hang fails the test instead of blocking it.
                Assert.True(Task.Run(() => logging.StartTest(products, new LoggingTestParameter(1, 0), LoggingConst.MeasurementValueType.Logging, 500, 500)).Wait(20000));

                Assert.False(result.IsSuccess);
                // 3600000 ms, which is one hour, is the delay the test expects when no reply
                // arrives.
                Assert.Equal(3600000, result.DelayMs);
                Assert.Equal(HTcpClient.EndStatus.TimeoutEnd, result.InstrumentStatus["LR8450#100000003"]);
            }
        }
    }
}
