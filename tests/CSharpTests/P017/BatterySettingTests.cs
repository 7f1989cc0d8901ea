/*
 * Exercises the battery device-setting form: creating, editing and deleting threshold and profile
 * tables, importing profiles from a zipped .hok file and from an instrument, and sending profiles
 * to an instrument. Each test works inside a BatteryFixture that is disposed when the test ends.
 * Tables are found through the form's grids, whose DataSource is a DataTable with a "title"
 * column. The instrument tests first give StartInstrument the state the instrument starts with.
 * They then pass C# source text to RunWithInstrument, check the text it prints, and read the
 * instrument's final state with ReadState.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Linq;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using CSharpTests.PContract;
using Newtonsoft.Json.Linq;
using PBattery;
using PluginContract;
using Xunit;

namespace CSharpTests.P017
{
    /// <summary>
    /// Tests in one xUnit collection run one at a time, so these form tests never run in parallel
    /// with other PluginForms tests.
    /// </summary>
    [Collection("PluginForms")]
    public class BatterySettingTests
    {
        /// <summary>
        /// Returns the grid row with that exact title, or null if there is none. SingleOrDefault
        /// throws if two rows share the title, and the cast throws if the DataSource is not a
        /// DataTable.
        /// </summary>
        private static DataRow Row(System.Windows.Forms.DataGridView grid, string title)
        {
            return ((DataTable)grid.DataSource).Rows.Cast<DataRow>().SingleOrDefault(r => (string)r["title"] == title);
        }

        [Fact]
        public void ThresholdAndProfileTablesAreCreatedEditedAndDeleted()
        {
            using (new BatteryFixture())
            using (var form = new FrmBatteryDeviceSetting())
            {
                form.Show();

                Assert.True(form.CreateThreshTable("T1"));
                DataRow row = Row(form.GridThresh, "T1");
                // The table's folder is taken before deletion so the check at the end can prove
                // that deleting removes it from disk.
                string folder = Path.GetDirectoryName(FrmBatteryDeviceSetting.GetTableFile(row));
                var thresh = FrmBatteryDeviceSetting.ReadTable<BatteryThreshTable>(row);
                thresh.Threshs[0].Voltage_Upper = 4.2;
                // The edit also renames the table, so the row is looked up again by its new title
                // before the stored file is read back.
                Assert.True(form.EditThreshTable(row, "T1 edited", thresh));
                row = Row(form.GridThresh, "T1 edited");
                Assert.Equal(4.2, FrmBatteryDeviceSetting.ReadTable<BatteryThreshTable>(row).Threshs[0].Voltage_Upper);
                Assert.True(form.DeleteThreshTables(new List<DataRow> { row }));
                Assert.Empty(((DataTable)form.GridThresh.DataSource).Rows);
                // Deleting a table removes its folder as well as its grid row.
                Assert.False(Directory.Exists(folder));

                Assert.True(form.CreateProfileTable("P1"));
                row = Row(form.GridProfile, "P1");
                folder = Path.GetDirectoryName(FrmBatteryDeviceSetting.GetTableFile(row));
                var profile = FrmBatteryDeviceSetting.ReadTable<BatteryProfileTable>(row);
                // A newly created profile table holds Profile_Data_Count entries, so index 0
                // exists and can be edited.
                Assert.Equal(BatteryConst.Profile_Data_Count, profile.Profiles.Count);
                profile.Profiles[0].Position_Info = "rack 1";
                Assert.True(form.EditProfileTable(row, "P1 edited", profile));
                row = Row(form.GridProfile, "P1 edited");
                Assert.Equal("rack 1", FrmBatteryDeviceSetting.ReadTable<BatteryProfileTable>(row).Profiles[0].Position_Info);
                Assert.True(form.DeleteProfileTables(new List<DataRow> { row }));
                Assert.Empty(((DataTable)form.GridProfile.DataSource).Rows);
                Assert.False(Directory.Exists(folder));
            }
        }

        [Fact]
        public void ProfilesAreImportedFromAHokFile()
        {
            using (var fx = new BatteryFixture())
            using (var form = new FrmBatteryDeviceSetting())
            {
                form.Show();
                var table = new BatteryProfileTable(true);
                // The fifth profile is filled in and the rest are left empty, so the import must
                // keep each profile's position.
                var p = table.Profiles[4];
                p.Prof_Exist = true;
                p.Battery_Num_Start = 5;
                p.Battery_Num_End = 8;
                p.Memory_Num_Start = 10;
                p.Memory_Unit = "C";
                // Folder "rec1" must match the directory of the profile entry below, which is how
                // the header points at its record.
                var header = new CommonHeader { Type = "battery_profile", Title = "From hok", Folder = "rec1", Datetime = "2024/01/02 03:04:05" };
                string hok = Path.Combine(fx.Root, "profiles.hok");
                using (var zip = ZipFile.Open(hok, ZipArchiveMode.Create))
                {
                    // header.json holds a list of headers; this archive has one.
                    Write(zip, "header.json", JsonSerializer.Serialize(new List<CommonHeader> { header }));
                    Write(zip, "rec1/profile.json", JsonSerializer.Serialize(table));
                }

                // Mono posts the import's progress and completion to the thread that made its first control,
                // which need not be this test's thread: here they go to the form's thread, as on Windows.
                System.Threading.SynchronizationContext.SetSynchronizationContext(new FormContext(form));
                Assert.True(form.ImportProfileFiles(new List<string> { hok }));

                var imported = FrmBatteryDeviceSetting.ReadProfileTable(Row(form.GridProfile, "From hok")).Profiles[4];
                // Memory_Num_End is not set before export. Batteries 5 to 8 are four batteries, so
                // starting at memory 10 the expected end is 10 + 4 - 1 = 13.
                Assert.Equal(new object[] { true, "C", 8, 13 }, new object[] { imported.Prof_Exist, imported.Memory_Unit, imported.Battery_Num_End, imported.Memory_Num_End });
            }
        }

        /// <summary>
        /// Posted callbacks run on the given control's thread through BeginInvoke. Send is not
        /// overridden, so the base SynchronizationContext runs it directly on the caller's thread.
        /// </summary>
        private sealed class FormContext : System.Threading.SynchronizationContext
        {
            private readonly System.Windows.Forms.Control mControl;

            public FormContext(System.Windows.Forms.Control control)
            {
                mControl = control;
            }

            public override void Post(System.Threading.SendOrPostCallback d, object state)
            {
                // BeginInvoke queues the callback on the control's message loop and returns
                // without waiting; it needs the control's handle, which form.Show() creates first.
                mControl.BeginInvoke(d, new[] { state });
            }
        }

        /// <summary>
        /// The StreamWriter is disposed before the next entry is made because a ZipArchive in
        /// Create mode lets only one entry be written at a time.
        /// </summary>
        private static void Write(ZipArchive zip, string name, string text)
        {
            using (var w = new StreamWriter(zip.CreateEntry(name).Open()))
            {
                w.Write(text);
            }
        }

        [Fact]
        public void ProfilesAreImportedFromTheInstrument()
        {
            using (var fx = new BatteryFixture())
            {
                // The instrument starts with one stored profile, number 2, and nothing else.
                string port = fx.StartInstrument(new JObject
                {
                    ["Profiles"] = new JObject { ["2"] = BatteryFixture.Record(2, 1, 20, 3, 101, "shelf", "pack") },
                });

                // The port returned by StartInstrument is spliced into the source text as the COM
                // name the form connects to.
                string output = fx.RunWithInstrument(@"
var form = new PBattery.FrmBatteryDeviceSetting();
form.Show();
System.Console.WriteLine(""imported="" + form.ImportProfileFromDevice(new PluginContract.CommInfoUsb { Com = """ + port + @""", BaudRate = 9600, Model = ""BT3554-50"" }));
");
                Assert.Contains("imported=True", output);

                using (var form = new FrmBatteryDeviceSetting())
                {
                    form.Show();
                    // A new form reads back what the import stored; Single asserts that exactly
                    // one profile table was created.
                    DataRow row = ((DataTable)form.GridProfile.DataSource).Rows.Cast<DataRow>().Single();
                    var profiles = FrmBatteryDeviceSetting.ReadTable<BatteryProfileTable>(row).Profiles;
                    Assert.Equal(BatteryConst.Profile_Data_Count, profiles.Count);
                    // Only the profile the instrument held is marked as existing, and it keeps its
                    // number 2 and the instrument's values.
                    var p = profiles.Single(x => x.Prof_Exist);
                    Assert.Equal(new object[] { 2, 1, 20, "D", 101, "shelf", "pack" },
                        new object[] { p.Prof_Num, p.Battery_Num_Start, p.Battery_Num_End, p.Memory_Unit, p.Memory_Num_Start, p.Position_Info, p.Device_Info });
                }
            }
        }

        [Fact]
        public void SelectedProfilesGoToTheInstrumentAfterItsFullMemoryIsCleared()
        {
            using (var fx = new BatteryFixture())
            {
                var memory = new JObject();
                // Memory unit A is filled with entries 1 to 500, the full unit this test needs.
                for (int m = 1; m <= 500; m++) memory[m.ToString()] = "data " + m;
                string port = fx.StartInstrument(new JObject { ["Memory"] = new JObject { ["A"] = memory } });

                // Profiles 1 and 2 use memory A 1-10 and 11-20 of the full unit: the user declines to
                // save the memory and confirms its deletion.
                string output = fx.RunWithInstrument(@"
var profiles = new PBattery.BatteryProfileTable(true).Profiles.GetRange(0, 2);
foreach (var p in profiles) { p.Prof_Exist = true; p.Battery_Num_Start = 1; p.Battery_Num_End = 10; p.Memory_Num_Start = p.Prof_Num * 10 - 9; p.Memory_Num_End = p.Memory_Num_Start + 9; p.Memory_Unit = ""A""; }
var form = new PBattery.FrmBatteryDeviceSetting();
form.Show();
using (var answerer = new CSharpTests.PContract.DialogAnswerer(""No"", ""Yes""))
{
    System.Console.WriteLine(""sent="" + form.TransferProfiles(profiles, new PluginContract.CommInfoUsb { Com = """ + port + @""", BaudRate = 9600, Model = ""BT3554-50"" }) + "" boxes="" + answerer.Seen.Count);
}
");
                // Two boxes means both answers were used: "No" to saving the memory and "Yes" to
                // deleting it.
                Assert.Contains("sent=True boxes=2", output);

                JObject state = fx.ReadState();
                // After the transfer the instrument holds exactly profiles 1 and 2.
                Assert.Equal(new[] { "1", "2" }, ((JObject)state["Profiles"]).Properties().Select(x => x.Name).OrderBy(x => x));
                var unitA = ((JObject)state["Memory"]["A"]).Properties().Select(x => int.Parse(x.Name)).ToList();
                // Range(21, 480) is 21 to 500: the entries 1 to 20 used by the two profiles are
                // gone, and the other 480 are untouched.
                Assert.Equal(Enumerable.Range(21, 480), unitA.OrderBy(x => x));
            }
        }
    }
}
