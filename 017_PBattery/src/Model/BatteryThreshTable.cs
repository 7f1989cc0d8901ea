using System.Collections.Generic;

namespace PBattery
{
    /// <summary>
    /// A threshold table: upper and lower limits of resistance and voltage, one row per number.
    /// It is stored as a JSON file in the table's folder.
    /// </summary>
    public class BatteryThreshTable
    {
        public const int Thresh_Data_Count = 100;

        public List<BThresh> Threshs { get; set; } = new List<BThresh>();

        public BatteryThreshTable()
        {
        }

        /// <param name="init">true fills the table with empty rows 1 to Thresh_Data_Count.</param>
        public BatteryThreshTable(bool init)
        {
            if (init)
            {
                for (int i = 1; i <= Thresh_Data_Count; i++)
                {
                    Threshs.Add(new BThresh { Thresh_Num = i });
                }
            }
        }

        public class BThresh
        {
            public int Thresh_Num { get; set; }
            public double Resistance_Upper { get; set; }
            public double Resistance_Lower { get; set; }
            public double Voltage_Upper { get; set; }
            public double Voltage_Lower { get; set; }
        }
    }
}
