/*
 * Exercises several settings dialogs and helpers through their real forms and files. A formula
 * table is saved to a TSV file and loaded into a fresh form. A simulated click on an alarm grid is
 * followed by OK and a save and reload of a settings list. The digit display form lists channels,
 * a version controller is reset to its defaults, and alarm limits are validated. Private members
 * are reached by reflection through Call. Tests that build module objects first set the static
 * ClassBridge factory delegates, and tests that touch disk work in a uniquely named folder deleted
 * in finally.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Brilavel.SmartSite.LibBridge;
using Brilavel.SmartSite.MainObject;
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XViews;
using Xunit;
using static Brilavel.SmartSite.MainObject.ModuleMeasMember;

namespace CSharpTests.P013
{
    public class SettingDialogTests
    {
        /// <summary>
        /// Finds the named instance method, public or not, on the target's runtime type and invokes
        /// it. GetMethod returns null for an unknown name and throws when the name is overloaded,
        /// so the name must match exactly one method.
        /// </summary>
        private static object Call(object target, string method, params object[] args)
        {
            return target.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).Invoke(target, args);
        }

        [Fact]
        public void FormulasExportedAsTsvAreImportedBackIntoTheirRows()
        {
            // A GUID-named folder under the temp path keeps repeated or parallel runs from sharing
            // one exported file.
            string dir = Path.Combine(Path.GetTempPath(), "P013_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            try
            {
                string path = Path.Combine(dir, "formulas.tsv");
                var channels = new Dictionary<string, List<ChannelInfo>>();
                using (var source = new FormulaSettingFrm(channels, true))
                {
                    // Row 3 gets text in columns 1, 2, 3, 6 and 7. The output line is then
                    // expected to begin with "Z3" followed by columns 1 to 3, tab-separated.
                    source.SetFormulaText(3, 1, "power");
                    source.SetFormulaText(3, 2, "W");
                    source.SetFormulaText(3, 3, "C01*C02");
                    source.SetFormulaText(3, 6, "100");
                    source.SetFormulaText(3, 7, "-1");
                    // The save method is non-public, so it goes through Call, and its boxed bool
                    // result is unboxed for the assert.
                    Assert.True((bool)Call(source, "SaveInterChannelCalculation", path));
                    using (var target = new FormulaSettingFrm(channels, true))
                    {
                        Call(target, "LoadInterChannelCalculation", path);
                        Assert.Equal(source.GetFormulaTextForOutput(3), target.GetFormulaTextForOutput(3));
                        Assert.StartsWith("Z3\tpower\tW\tC01*C02\t", target.GetFormulaTextForOutput(3));
                        // Row 1 was never edited, yet it must still match the source, so loading
                        // must leave other rows as the source had them.
                        Assert.Equal(source.GetFormulaTextForOutput(1), target.GetFormulaTextForOutput(1));
                    }
                }
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void OneClickOnAChannelsAlarmBoxSavesItTickedWithItsLimits()
        {
            // The factories are static members of ClassBridge, so they must be set before
            // ClassSystemManager loads modules, and they replace whatever an earlier test left
            // there.
            ClassBridge.ComModuleCreator = (m, t, id, f) => new Class_HUB((ClassModuleManager)m, t, id);
            ClassBridge.MeasModuleCreator = (m, t, id, c, f) => ModuleHelper.CreateMeasModule((ClassComModule)c, (ClassModuleManager)m, t, id, f);
            string listName = "P013_" + Guid.NewGuid().ToString("N");
            // The test edits a copy of the Sample list placed beside it under the settings root,
            // so saving never changes Sample itself.
            string dir = Path.Combine(ClassSystemManager.GetSettingsRoot(), listName);
            Directory.CreateDirectory(dir);
            foreach (string file in Directory.GetFiles(Path.Combine(ClassSystemManager.GetSettingsRoot(), "Sample")))
            {
                File.Copy(file, Path.Combine(dir, Path.GetFileName(file)));
            }
            try
            {
                // As Program opens the dialog on the list's first instrument and saves the list after OK.
                var sm = new ClassSystemManager(listName, true);
                // The first module whose string ID contains "#" is the instrument the dialog
                // edits.
                ClassMeasModule mm = sm.GetAllMeasModule().First(m => m.GetStringID().Contains("#"));
                // Builds one ChannelInfo per measurement member under the module's ID, using the
                // member's name and comment and fixed model and serial texts.
                var channels = new Dictionary<string, List<ChannelInfo>> { { mm.GetStringID(), mm.MeasMember.Select(m => new ChannelInfo("LR8450", "210000001", m.GetMemberSetting().Name, m.Comment)).ToList() } };
                using (var form = new DetailSettingFrm(mm.GetStringID(), channels, mm))
                {
                    // Show creates the control handles and layout that the cell rectangle and the
                    // click handling below depend on.
                    form.Show();
                    ((TabControl)form.Controls.Find("TabSet", true)[0]).SelectedIndex = 1;
                    var grid = (DataGridView)form.Controls.Find("dgvAlarmSettings", true)[0];
                    // A left click on CH3's box, in the order a control gets it.
                    var box = grid.GetCellDisplayRectangle(0, 2, false);
                    // The click lands at the centre of column 0 in row 2, which is CH3 counted
                    // from zero, and has a click count of 1 and no wheel delta.
                    var click = new MouseEventArgs(MouseButtons.Left, 1, box.X + box.Width / 2, box.Y + box.Height / 2, 0);
                    foreach (string step in new[] { "OnMouseDown", "OnClick", "OnMouseClick", "OnMouseUp" })
                    {
                        // These handlers are protected on DataGridView, so reflection calls each
                        // one directly, passing the same event arguments.
                        typeof(DataGridView).GetMethod(step, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(grid, new object[] { click });
                    }
                    // PcAlarm holds one alarm panel per channel, and index 2 is the panel for the
                    // clicked row.
                    var alarm = ((ControlAlarmSetting2[])typeof(DetailSettingFrm).GetField("PcAlarm", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form))[2];
                    // The box shows ticked and the limit panel is open.
                    Assert.True((bool)grid[0, 2].EditedFormattedValue);
                    Assert.True(alarm.Visible);
                    // The limits and the filter are typed in as text, as a user would type them,
                    // before OK commits them.
                    alarm.LoText = "1.5";
                    alarm.HiText = "20";
                    ((NumericUpDown)alarm.Controls["NumFilter"]).Text = "3";
                    ((Button)form.Controls.Find("btnOK", true)[0]).PerformClick();
                    // OK may end the dialog either by disposing it or by hiding it, and the test
                    // accepts both.
                    Assert.True(form.IsDisposed || !form.Visible);
                }
                // The save goes through sm, the manager that owns mm, which is what the reload
                // below reads back.
                Assert.True(sm.SaveSetting());

                ClassMeasMemberSetting[] saved = null;
                // A fresh manager re-reads the list from disk, so the checks see only what was
                // saved.
                ClassMeasModule reopened = new ClassSystemManager(listName, true).GetAllMeasModule().First(m => m.GetStringID().Contains("#"));
                Brilavel.SmartSite.MainObject.H2300.ClassRecord record = null;
                Brilavel.SmartSite.MainObject.Module230x.ClassLowPower lowPower = null;
                // GetSettings fills its ref arguments. Record and lowPower are not checked here.
                reopened.GetSettings(ref record, ref lowPower, ref saved);
                Assert.True(saved[2].Alarm.Enabled);
                // Index 2 is CH3, the clicked row, and 1.5 and 20 are the values of the texts
                // typed above.
                Assert.Equal(new[] { 1.5f, 20f }, new[] { saved[2].Alarm.LoValue, saved[2].Alarm.HiValue });
                Assert.Equal(3, saved[2].Alarm.FilterWidth);
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void DigitDialogListsTheChannelsBesideAModuleWithoutChannels()
        {
            ClassBridge.ComModuleCreator = (m, t, id, f) => new Class_HUB((ClassModuleManager)m, t, id);
            ClassBridge.MeasModuleCreator = (m, t, id, c, f) => ModuleHelper.CreateMeasModule((ClassComModule)c, (ClassModuleManager)m, t, id, f);
            // Two independent managers each load Sample, which gives two separate module objects.
            var modules = new[] { new ClassSystemManager("Sample", true), new ClassSystemManager("Sample", true) }
                .Select(sm => sm.GetAllMeasModule().First(m => m.GetStringID().Contains("#"))).ToList();
            // Clearing the first module's members makes a module with no channels, so the expected
            // 4 members come from the other module.
            Call(modules[0], "SetMeasMember", new object[] { new ClassMeasMemberSetting[0] });
            Assert.Equal(4, new DigitDisplaySettingForm(modules).ViewMeasMembers.Count);
        }

        [Fact]
        public void ResetToDefaultsAfterAppliedEditsRestoresTheFactoryVersions()
        {
            var controller = new MonitoringLibrary.XController.ModifyCompatibleVersionController(null);
            // The default version is read before any edit, to serve as the factory value compared
            // against later.
            string factory = controller.DefaultCompatibleVersion.FunctionMap[FunctionalityType.Logging].InstrumentCompatibleVersionMap["LR8450"].GetBrilavelVersionStr();
            // UpdateDefine(null, true) is the reset path. Calling it first puts the current map at
            // its defaults before the edit.
            controller.UpdateDefine(null, true);
            controller.UpdateModels("LR8450", "9.99");
            // Passing the edited model list to UpdateDefine applies it to
            // CurrentCompatibleVersion, as the next assert checks.
            controller.UpdateDefine(controller.CompatibleVersionModels);
            Assert.Equal("9.99", controller.CurrentCompatibleVersion.FunctionMap[FunctionalityType.Logging].InstrumentCompatibleVersionMap["LR8450"].GetBrilavelVersionStr());

            controller.UpdateDefine(null, true);
            // After the reset, both the current and the default maps must hold the factory value,
            // so the applied edit must not have reached the defaults.
            Assert.Equal(factory, controller.CurrentCompatibleVersion.FunctionMap[FunctionalityType.Logging].InstrumentCompatibleVersionMap["LR8450"].GetBrilavelVersionStr());
            Assert.Equal(factory, controller.DefaultCompatibleVersion.FunctionMap[FunctionalityType.Logging].InstrumentCompatibleVersionMap["LR8450"].GetBrilavelVersionStr());
        }

        [Fact]
        public void AlarmSettingRefusesALowAboveTheHigh()
        {
            using (var alarm = new ControlAlarmSetting2(false))
            {
                alarm.LoadSetting("CH1", -5f, 10f, "V", Brilavel.SmartSite.Lib.ModuleValue.ToExpIndex(0), 0, true, 36000);
                // Limits of -5 and 10, with the low below the high, pass the check, and LoValue
                // reads back -5.
                Assert.True(alarm.CheckSetting(false));
                Assert.Equal(-5f, alarm.LoValue);

                ((System.Windows.Forms.NumericUpDown)alarm.Controls["NumFilter"]).Text = "3";
                // FilterWidth follows the text typed into the NumericUpDown, here 3.
                Assert.Equal(3, alarm.FilterWidth);

                alarm.LoText = "20";
                // A low of 20 above the high of 10 fails, and so does a low that is not a number.
                Assert.False(alarm.CheckSetting(false));
                alarm.LoText = "abc";
                Assert.False(alarm.CheckSetting(false));
            }
        }
    }
}
