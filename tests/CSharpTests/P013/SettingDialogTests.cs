using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XViews;
using Xunit;
using static Brilavel.SmartSite.MainObject.ModuleMeasMember;

namespace CSharpTests.P013
{
    public class SettingDialogTests
    {
        private static object Call(object target, string method, params object[] args)
        {
            return target.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).Invoke(target, args);
        }

        [Fact]
        public void FormulasExportedAsTsvAreImportedBackIntoTheirRows()
        {
            string dir = Path.Combine(Path.GetTempPath(), "P013_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            try
            {
                string path = Path.Combine(dir, "formulas.tsv");
                var channels = new Dictionary<string, List<ChannelInfo>>();
                using (var source = new FormulaSettingFrm(channels, true))
                {
                    source.SetFormulaText(3, 1, "power");
                    source.SetFormulaText(3, 2, "W");
                    source.SetFormulaText(3, 3, "C01*C02");
                    source.SetFormulaText(3, 6, "100");
                    source.SetFormulaText(3, 7, "-1");
                    Assert.True((bool)Call(source, "SaveInterChannelCalculation", path));
                    using (var target = new FormulaSettingFrm(channels, true))
                    {
                        Call(target, "LoadInterChannelCalculation", path);
                        Assert.Equal(source.GetFormulaTextForOutput(3), target.GetFormulaTextForOutput(3));
                        Assert.StartsWith("Z3\tpower\tW\tC01*C02\t", target.GetFormulaTextForOutput(3));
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
        public void AlarmSettingRefusesALowAboveTheHigh()
        {
            using (var alarm = new ControlAlarmSetting2(false))
            {
                alarm.LoadSetting("CH1", -5f, 10f, "V", Brilavel.SmartSite.Lib.ModuleValue.ToExpIndex(0), 0, true, 36000);
                Assert.True(alarm.CheckSetting(false));
                Assert.Equal(-5f, alarm.LoValue);

                ((System.Windows.Forms.NumericUpDown)alarm.Controls["NumFilter"]).Text = "3";
                Assert.Equal(3, alarm.FilterWidth);

                alarm.LoText = "20";
                Assert.False(alarm.CheckSetting(false));
                alarm.LoText = "abc";
                Assert.False(alarm.CheckSetting(false));
            }
        }
    }
}
