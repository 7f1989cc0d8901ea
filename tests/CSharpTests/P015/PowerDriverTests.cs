/*
 * Tests the power instrument drivers by starting a loopback instrument process on a local port,
 * registering it as the only product and logging from it. MakeProducts builds that one-entry
 * product list, and each assertion helper owns one instrument process for the length of its using
 * block. AssertLogsComputedValues stops logging from inside the measurement event once two samples
 * have arrived, then checks every logged value against the instrument's replies.
 * AssertUnknownReplyFails runs a logging test against a garbling instrument and expects
 * InvalidDataEnd for that instrument.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using BRILAVEL.GENNECT.Communication;
using Xunit;

namespace CSharpTests.P015
{
    /// <summary>
    /// The power instrument drivers against the loopback instrument: one test per base class.
    /// </summary>
    public class PowerDriverTests
    {
        /// <summary>
        /// The serial "200000001" has to match the one given to LoopbackInstrumentProcess, because
        /// the status lookup in AssertUnknownReplyFails builds its key from it. The "channels"
        /// entry maps each name to itself, so { "U1", "I1" } becomes { U1: U1, I1: I1 }.
        /// </summary>
        private static ProductList MakeProducts(string model, string version, int port, string[] channels)
        {
            var products = new ProductList();
            products.AddProduct("BRILAVEL", model, "200000001", version,
                new ConnectionLan("127.0.0.1", port.ToString(), "uuid", "mac", model, false),
                new Dictionary<string, object>() { { "channels", channels.ToDictionary(c => c, c => c) } });
            return products;
        }

        /// <summary>
        /// Logs two samples and checks every value is one the instrument sent for that channel in
        /// the reply to the measurement query.
        /// </summary>
        private static void AssertLogsComputedValues(string model, string version, string measureQuery, char separator, params string[] channels)
        {
            using (var instrument = new LoopbackInstrumentProcess(model, "200000001", string.Join(",", channels)))
            {
                var products = MakeProducts(model, version, instrument.Port, channels);
                // The expected base class follows the model prefix. "PQ..." must be a
                // PowerMeterBase, "PW336..." a PowerLoggerBase, and anything else a
                // PowerAnalyzerBase, so "PW3390-01" falls through to the analyzer case.
                Assert.IsAssignableFrom(model.StartsWith("PQ") ? typeof(PowerMeterBase) : model.StartsWith("PW336") ? typeof(PowerLoggerBase) : typeof(PowerAnalyzerBase), products.Products.Single());
                var logging = new Logging(1000, 1000, TimeSpan.Zero, 0);
                var events = new List<QmeasCompletedEventArgs>();
                // Stop is called from inside the handler when the second event arrives, which is
                // what lets the blocking Start call below return.
                logging.QmeasCompleted += (s, e) =>
                {
                    events.Add(e);
                    if (events.Count == 2)
                    {
                        logging.Stop(products);
                    }
                };
                // Start runs on a pool task only so the test can bound it. If logging never stops,
                // Wait returns false after 30 s and the failure names the model.
                Assert.True(Task.Run(() => logging.Start(products)).Wait(30000), model + ": logging did not stop");

                // Exactly two events are required, so an event raised after Stop would also fail
                // the test here.
                Assert.Equal(2, events.Count);
                // The replies are split on the model's separator into items of the form "channel
                // value". For example, "U1 1.0;I1 2.0" split on ';' gives "U1 1.0" and "I1 2.0",
                // the same form the loop below rebuilds from each row.
                var sent = instrument.RepliesTo(measureQuery).SelectMany(r => r.Split(separator)).ToList();
                foreach (var row in events.SelectMany(e => e.Qmeas))
                {
                    // Each row's "sensor" entry is cast to Dictionary<string, string>, so a row of
                    // any other shape throws InvalidCastException.
                    string ch = ((Dictionary<string, string>)row["sensor"])["ch"];
                    Assert.Contains(ch + " " + row["value"], sent);
                }
                // Both sides are sorted, so row order does not matter, but a missing, extra or
                // duplicated channel in the first event fails.
                Assert.Equal(channels.OrderBy(c => c), events[0].Qmeas.Select(r => ((Dictionary<string, string>)r["sensor"])["ch"]).OrderBy(c => c));
            }
        }

        /// <summary>
        /// An instrument that answers the measurement query with something that is no reading ends
        /// the logging test with InvalidDataEnd.
        /// </summary>
        private static void AssertUnknownReplyFails(string model, string version, params string[] channels)
        {
            using (var instrument = new LoopbackInstrumentProcess(model, "200000001", string.Join(",", channels), garble: true))
            {
                var logging = new Logging(1000, 1000, TimeSpan.Zero, 0);
                LoggingTestCompletedEventArgs result = null;
                logging.LoggingTestCompleted += (s, e) => result = e;
                // The result is read right after StartTest, so the completion event must be raised
                // before StartTest returns. Otherwise result stays null and the next line throws
                // NullReferenceException.
                logging.StartTest(MakeProducts(model, version, instrument.Port, channels), new LoggingTestParameter(1, 0));

                Assert.False(result.IsSuccess);
                // Per-instrument status is keyed by model, '#' and serial, which is why
                // MakeProducts and the instrument must use the same serial.
                Assert.Equal(HTcpClient.EndStatus.InvalidDataEnd, result.InstrumentStatus[model + "#200000001"]);
            }
        }

        [Fact]
        public void PowerLoggersLogTheInstrumentsValues()
        {
            AssertLogsComputedValues("PW3360-20", "V3.20", ":MEASURE:POWER?", ';', "U1_INS", "I1_INS", "P1_INS");
            AssertLogsComputedValues("PW3365-20", "V1.00", ":MEASURE:POWER?", ';', "U1_AVG", "I2_AVG");
            AssertUnknownReplyFails("PW3360-20", "V3.20", "U1_INS");
        }

        [Fact]
        public void PowerAnalyzersLogTheInstrumentsValues()
        {
            AssertLogsComputedValues("PW3390-01", "V1.00", ":MEASURE?", ',', "U1", "I1", "P1");
            AssertLogsComputedValues("PW6001-14", "V1.00", ":MEASURE?", ',', "U1", "I2", "P3");
            AssertLogsComputedValues("PW6001-14", "V1.00", ":MEASURE", ',', "U1", "HFREQ");
            AssertUnknownReplyFails("PW6001-14", "V1.00", "U1");
        }

        [Fact]
        public void PowerMeterLogsTheInstrumentsValues()
        {
            AssertLogsComputedValues("PQ3100", "V3.00", ":MEASURE:POWER", ';', "U1", "I1", "P1_AVG");
            AssertUnknownReplyFails("PQ3100", "V3.00", "U1");
        }
    }
}
