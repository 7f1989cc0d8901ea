/*
 * Checks that user and channel settings saved to files load back with the same values.
 * XDG_CONFIG_HOME is pointed at a fresh temp folder, and the finally block restores it and deletes
 * the folder. The variable is process-wide, so the class runs in a collection with parallelization
 * disabled.
 */
using System;
using System.IO;
using BRILAVEL.GENNECT.One.Common.Setting;
using Xunit;

namespace CSharpTests.P016
{
    /// <summary>
    /// The settings test points the application-data folder at a temp folder for the whole
    /// process, so it runs alone.
    /// </summary>
    [CollectionDefinition("P016 settings", DisableParallelization = true)]
    public class P016SettingsCollection
    {
    }

    [Collection("P016 settings")]
    public class SettingTests
    {
        [Fact]
        public void Settings_save_and_load_back()
        {
            string old = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
            string dir = Path.Combine(Path.GetTempPath(), "p016cfg-" + Guid.NewGuid());
            Directory.CreateDirectory(dir);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", dir);
            try
            {
                var user = GennectOneCommonUserSetting.LoadSetting();
                // A FullPath under the temp folder shows that the settings location follows
                // XDG_CONFIG_HOME.
                Assert.StartsWith(dir, user.FullPath);
                // A fresh folder holds no saved settings, so the separator starts at its default
                // "," before it is changed.
                Assert.Equal(",", user.Common.CsvSeparator);
                user.Common.CsvSeparator = ";";
                user.Logging.CsvFormat = GennectOneCommonUserSetting.CsvType.TypeB;
                user.TimeSeries.CsvDecimalPointNumber = 7;
                user.SaveSetting();

                var channel = GennectOneCommonAppChannelSetting.LoadSetting();
                channel.Formula16 = "Z16\tcomment\tV\tC01+C02";
                channel.Channel99 = "C99\tLR8450\t123456789\tCH1_1";
                channel.SaveSetting();

                var userBack = GennectOneCommonUserSetting.LoadSetting();
                Assert.Equal(";", userBack.Common.CsvSeparator);
                Assert.Equal(GennectOneCommonUserSetting.CsvType.TypeB, userBack.Logging.CsvFormat);
                Assert.Equal(7, userBack.TimeSeries.CsvDecimalPointNumber);
                // CsvDecimal was never changed, so it must load back as "." rather than being
                // disturbed by the save.
                Assert.Equal(".", userBack.Common.CsvDecimal);

                var channelBack = GennectOneCommonAppChannelSetting.LoadSetting();
                Assert.Equal("Z16\tcomment\tV\tC01+C02", channelBack.Formula16);
                Assert.Equal("C99\tLR8450\t123456789\tCH1_1", channelBack.Channel99);
                // Formula01 was never set, so it loads back as an empty string.
                Assert.Equal(string.Empty, channelBack.Formula01);
            }
            finally
            {
                // If the variable was unset before, old is null, and setting null removes the
                // variable again.
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", old);
                Directory.Delete(dir, true);
            }
        }
    }
}
