using System.Collections.Generic;
using System.Runtime.Serialization;

namespace PBattery
{
    /// <summary>
    /// A profile table: which battery numbers go to which memory unit and numbers of the instrument,
    /// one profile per number. It is stored as a JSON file in the table's folder.
    /// </summary>
    public class BatteryProfileTable
    {
        public List<BProfile> Profiles { get; set; } = new List<BProfile>();

        public BatteryProfileTable()
        {
        }

        /// <param name="init">true fills the table with empty profiles 1 to Profile_Data_Count.</param>
        public BatteryProfileTable(bool init)
        {
            if (init)
            {
                for (int i = 1; i <= BatteryConst.Profile_Data_Count; i++)
                {
                    Profiles.Add(new BProfile(i));
                }
            }
        }

        public class BProfile
        {
            private const string UnitNames = "ABCDEFGHJLNP";

            public int Prof_Num { get; set; }
            public bool Prof_Exist { get; set; }
            public int Battery_Num_Start { get; set; }
            public int Battery_Num_End { get; set; }
            public int Memory_Num_Start { get; set; }
            /// <summary>Not stored in the JSON: derived from the start numbers.</summary>
            [IgnoreDataMember]
            public int Memory_Num_End { get; set; }
            /// <summary>Unit letter, A to P.</summary>
            public string Memory_Unit { get; set; } = "A";
            public string Position_Info { get; set; } = "";
            public string Device_Info { get; set; } = "";

            public BProfile()
            {
            }

            public BProfile(int num)
            {
                Prof_Num = num;
            }

            public EMemUnit GetEMemUnit()
            {
                return (EMemUnit)UnitNames.IndexOf(Memory_Unit);
            }

            public void SetMemoryUnit(EMemUnit unit)
            {
                Memory_Unit = UnitNames[(int)unit].ToString();
            }
        }
    }
}
