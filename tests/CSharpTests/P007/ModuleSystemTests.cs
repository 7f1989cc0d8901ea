/*
 * Exercises the settings persistence of ModuleSystem inside a fresh temp folder. An object
 * survives a write and a read through XML. Keys of a Shift_JIS INI file are looked up by section,
 * with the default returned for a missing key. Failures show as a false return on writing and as
 * an exception on reading. The folder is deleted in finally, whatever the asserts do.
 */
using System;
using System.IO;
using System.Text;
using Brilavel.SmartSite.Lib;
using Xunit;

namespace CSharpTests.P007
{
    public class ModuleSystemTests
    {
        public class SettingSample
        {
            public string LastModuleListName = "";
            public bool RecordNotStop;
            public int AnyData;
        }

        // SSUtil.xml is written by ObjectSerialize and read back by ObjectDeserialize (002 ModuleAppSetting);
        // the older SSUtil.ini (Shift_JIS) is read through ReadIniFile.
        [Fact]
        public void SettingsRoundTripThroughXmlAndTheOldIniIsRead()
        {
            string dir = Path.Combine(Path.GetTempPath(), "p007_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            try
            {
                string xml = Path.Combine(dir, "SSUtil.xml");
                var s = new SettingSample { LastModuleListName = "標準", RecordNotStop = true, AnyData = 1 };
                Assert.True(ModuleSystem.ObjectSerialize(xml, s, false));
                var r = (SettingSample)ModuleSystem.ObjectDeserialize(xml, typeof(SettingSample), 3);
                Assert.Equal("標準", r.LastModuleListName);
                Assert.True(r.RecordNotStop);
                Assert.Equal(1, r.AnyData);

                string ini = Path.Combine(dir, "SSUtil.ini");
                // The same key sits in an earlier section with another value, which proves the
                // lookup is bound to [System]; the expected 第二 also shows the spaces around = are
                // dropped.
                File.WriteAllText(ini, "[Other]\r\nLastConfiguration=x\r\n[System]\r\nLastConfiguration = 第二\r\n", Encoding.GetEncoding("shift_jis"));
                Assert.Equal("第二", ModuleSystem.ReadIniFile(ini, "System", "LastConfiguration", "def"));
                Assert.Equal("def", ModuleSystem.ReadIniFile(ini, "System", "Missing", "def"));

                // A path under a folder that does not exist makes the write return false rather
                // than throw.
                Assert.False(ModuleSystem.ObjectSerialize(Path.Combine(dir, "no", "such.xml"), s, false));
                // An INI file is not XML, so reading it as the settings type has to throw.
                Assert.ThrowsAny<Exception>(() => ModuleSystem.ObjectDeserialize(ini, typeof(SettingSample)));
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }
    }
}
