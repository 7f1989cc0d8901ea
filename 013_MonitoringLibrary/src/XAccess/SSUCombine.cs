using System;
using System.Collections.Generic;

namespace MonitoringLibrary.XAccess
{
    /// <summary>
    /// One instrument of the dashboard as a module of the host program's module list: the
    /// module's ComID/ModID and the instrument's model and serial.
    /// </summary>
    [Serializable]
    public class MeasurementCombineTable
    {
        public int ComID { get; set; }
        public int ModID { get; set; }
        public string Model { get; set; } = string.Empty;
        public string Serial { get; set; } = string.Empty;
        public int ModelSerialHashCode { get; set; }
    }

    /// <summary>
    /// One channel of an instrument as a member of its module: the member index under
    /// ComID/ModID and the instrument's model, serial and channel id.
    /// </summary>
    [Serializable]
    public class MeasItemCombineTable
    {
        public int ComID { get; set; }
        public int ModID { get; set; }
        public int MeasMemberIndex { get; set; }
        public string Model { get; set; } = string.Empty;
        public string Serial { get; set; } = string.Empty;
        public string ChId { get; set; } = string.Empty;
        public int ItemID { get; set; }
        public int ModelSerialChIdHashCode { get; set; }
    }

    /// <summary>
    /// The tables joining the dashboard's instruments and channels (model, serial, channel id) to
    /// the host program's modules and members (ComID, ModID, member index). A lookup that finds
    /// nothing gives zeros.
    /// </summary>
    [Serializable]
    public class SSUCombine
    {
        public List<MeasurementCombineTable> MeasurementCombineList { get; set; } = new List<MeasurementCombineTable>();

        public List<MeasItemCombineTable> MeasItemCombineList { get; set; } = new List<MeasItemCombineTable>();

        public MeasurementCombineTable GetMeasurementCombineTable(string model, string serial)
        {
            return MeasurementCombineList.Find(t => t.Model == model && t.Serial == serial);
        }

        public int GetComIDfromModelSerial(string model, string serial)
        {
            var table = GetMeasurementCombineTable(model, serial);
            return table == null ? 0 : table.ComID;
        }

        public void GetComModID(string model, string serial, out int comId, out int modId)
        {
            var table = GetMeasurementCombineTable(model, serial);
            comId = table == null ? 0 : table.ComID;
            modId = table == null ? 0 : table.ModID;
        }

        public void GetComModIDChIndex(string model, string serial, string chId, out int comId, out int modId, out int chIndex)
        {
            var item = MeasItemCombineList.Find(t => t.Model == model && t.Serial == serial && t.ChId == chId);
            comId = item == null ? 0 : item.ComID;
            modId = item == null ? 0 : item.ModID;
            chIndex = item == null ? 0 : item.MeasMemberIndex;
        }

        public void GetModelSerial(int comId, int modId, out string model, out string serial)
        {
            var table = MeasurementCombineList.Find(t => t.ComID == comId && t.ModID == modId);
            model = table == null ? string.Empty : table.Model;
            serial = table == null ? string.Empty : table.Serial;
        }

        public void RemoveMeasurementCombineTable(int comId, int modId)
        {
            MeasurementCombineList.RemoveAll(t => t.ComID == comId && t.ModID == modId);
        }

        public void RemoveMeasItemCombineTable(int comId, int modId)
        {
            MeasItemCombineList.RemoveAll(t => t.ComID == comId && t.ModID == modId);
        }
    }
}
