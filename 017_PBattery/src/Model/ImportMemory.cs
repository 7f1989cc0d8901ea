using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using PluginContract;

namespace PBattery
{
    /// <summary>
    /// Saves the measurements held in the instrument's memory units before a profile transfer clears
    /// them: one JSON file per import in the common data folder.
    /// </summary>
    public static class ImportMemory
    {
        private static readonly string[] UnitNames = { "A", "B", "C", "D", "E", "F", "G", "H", "J", "L", "N", "P" };

        /// <summary>
        /// Reads every used memory number of each unit marked true (":MEM:UNIT:CHECK? X" gives the used
        /// numbers as bits, ":MEM:DATA? X,n" one measurement line) over an open connection.
        /// </summary>
        public static bool ImportMemoryFromDeviceSync(Dictionary<EMemUnit, bool> units, HUsbClient usb, CommInfoUsb comm)
        {
            var memory = new Dictionary<string, Dictionary<int, string>>();
            foreach (var unit in units)
            {
                if (!unit.Value)
                {
                    continue;
                }
                string name = UnitNames[(int)unit.Key];
                if (!usb.SendReceive(":MEM:UNIT:CHECK? " + name + "\r\n", out List<byte> bits, BatteryConst.Unit_Management_Size))
                {
                    return false;
                }
                var used = new BitArray(bits.ToArray()) { Length = BatteryConst.Unit_Data_Count };
                var lines = new Dictionary<int, string>();
                for (int i = 0; i < used.Length; i++)
                {
                    if (!used[i])
                    {
                        continue;
                    }
                    if (!usb.SendReceive(string.Format(":MEM:DATA? {0},{1}\r\n", name, i + 1), out string line))
                    {
                        return false;
                    }
                    lines[i + 1] = line;
                }
                memory[name] = lines;
            }

            string dir = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(), "battery_memory");
            Directory.CreateDirectory(dir);
            string file = Path.Combine(dir, string.Format("memory_{0}_{1}.json", comm.Model, CommonUtility.GetSimpleDateTimeString(DateTime.Now)));
            File.WriteAllText(file, JsonSerializer.Serialize(memory), Encoding.UTF8);
            return true;
        }
    }
}
