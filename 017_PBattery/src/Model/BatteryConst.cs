namespace PBattery
{
    /// <summary>
    /// Sizes and counts of the battery tester's profile and memory tables, as the instrument sends
    /// and receives them.
    /// </summary>
    public static class BatteryConst
    {
        /// <summary>Profiles in a profile table.</summary>
        public const int Profile_Data_Count = 100;
        /// <summary>Bytes of :PROFILE:TABLE:CHECK? (one status byte per profile slot of the instrument).</summary>
        public const int Profile_Management_Size = 200;
        /// <summary>Bytes of one profile record: 5 header bytes, position info and device info.</summary>
        public const int Profile_Data_Size = 149;
        /// <summary>Bytes of :PROFILE:DATA:BINSHORT? (the 5 header bytes).</summary>
        public const int Profile_Data_Short_Size = 5;
        public const int Profile_Position_Info_Length = 72;
        public const int Profile_Device_Info_Length = 72;
        /// <summary>Memory units A to P.</summary>
        public const int Unit_Count = 12;
        /// <summary>Memory numbers of one unit.</summary>
        public const int Unit_Data_Count = 500;
        /// <summary>Bytes of :MEM:UNIT:CHECK? and :MEM:UNIT:PROFILE:CHECK? (one bit per memory number).</summary>
        public const int Unit_Management_Size = (Unit_Data_Count + 7) / 8;
        /// <summary>Bytes of the instrument's answer to one record.</summary>
        public const int Handshake_Size = 1;
        public const byte HANDSHAKE_BYTE_ACK = 0x06;
        public const byte HANDSHAKE_BYTE_ERR = 0x15;

        /// <summary>
        /// Instrument type from the model name the host gives ("BT3556-50"); other models are Unknown.
        /// </summary>
        public static EBInstrumentType GetBatteryInstrumentType(string model)
        {
            switch ((model ?? "").Replace("-", "_").ToUpperInvariant())
            {
                case "BT3556_50":
                    return EBInstrumentType.BT3556_50;
                case "BT3554_50":
                    return EBInstrumentType._BT3554_50;
                default:
                    return EBInstrumentType.Unknown;
            }
        }
    }
}
