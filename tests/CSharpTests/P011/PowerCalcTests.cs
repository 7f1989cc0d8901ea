/*
 * Writes a record with a voltage channel, harmonic level and phase channels for orders 1 and 3,
 * and a current fundamental. It loads the record back and checks what `PowerDegreeManager` reports
 * for each order at a chosen sample index.
 */
using System;
using System.Collections.Generic;
using System.IO;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using CSharpTests.P012;
using Xunit;

namespace CSharpTests.P011
{
    public class PowerCalcTests
    {
        [Fact]
        public void Power_calculation_reads_each_orders_level_and_phase_of_a_wire_channel_at_the_cursor()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                // By the values asserted below, HU1L003 supplies order 3's level and HU1P001 order
                // 1's phase. No order-2 channels are written.
                var written = new List<ChannelMetaData>
                {
                    RecordedFolder.Write(root, "U1", "V", new double[] { 100, 101, 102 }),
                    RecordedFolder.Write(root, "HU1L001", "V", new double[] { 100, 101, 102 }),
                    RecordedFolder.Write(root, "HU1P001", "deg", new double[] { 0, 0, 0 }),
                    RecordedFolder.Write(root, "HU1L003", "V", new double[] { 5, 6, 7 }),
                    RecordedFolder.Write(root, "HU1P003", "deg", new double[] { 10, 20, 30 }),
                    RecordedFolder.Write(root, "HI1L001", "A", new double[] { 5, 5, 5 }),
                    RecordedFolder.Write(root, "HI1P001", "deg", new double[] { -30, -30, -30 }),
                };
                RecordedFolder.SaveMeta(root, written);
                var channels = ChannelStructure.LoadChannelStructure(root).ChannelMetaData;

                // The same loaded list is passed for both arguments.
                var manager = new PowerDegreeManager(channels, channels);
                // The highest order written is 3, so `DegreeMaxCount` is 3.
                Assert.Equal(3, manager.DegreeMaxCount);

                var u1 = manager.GetChannelInfo("Pri_U1");
                // Order 3 at sample index 2 reads HU1L003[2], which is 7.
                var third = manager.GetUIPContentValue(PowerDegreeManager.ContentType.Level, u1, 3, 2);
                Assert.Equal(7, third.Value, 9);
                // Order 1 at index 1 gives level 101 from HU1L001 and phase 0 from HU1P001.
                var fundamental = manager.GetHUValue(u1, 1, 1);
                Assert.Equal(101, fundamental.Value, 9);
                Assert.Equal(0, fundamental.Angle, 9);
                // The current's fundamental at index 0 is level 5 from HI1L001 and phase -30 from
                // HI1P001.
                var current = manager.GetHIValue(manager.GetChannelInfo("Pri_I1"), 1, 0);
                Assert.Equal(5, current.Value, 9);
                Assert.Equal(-30, current.Angle, 9);
                // an order the record lacks has no value
                Assert.False(manager.GetUIPContentValue(PowerDegreeManager.ContentType.Level, u1, 2, 0).IsValidate);
            }
            finally
            {
                // Recursive delete removes the record folder even when an assertion fails.
                Directory.Delete(root, true);
            }
        }
    }
}
