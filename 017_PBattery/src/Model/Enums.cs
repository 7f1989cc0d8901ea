namespace PBattery
{
    /// <summary>Battery testers the plug-in talks to; _BT3554_50 is the test model.</summary>
    public enum EBInstrumentType
    {
        Unknown,
        BT3556_50,
        _BT3554_50,
    }

    /// <summary>Memory units of the instrument, in the order of its unit flags.</summary>
    public enum EMemUnit
    {
        A, B, C, D, E, F, G, H, J, L, N, P,
    }

    /// <summary>Where an import reads from: the instrument (DEV_DB) or .hok files (FILES_DB).</summary>
    public enum EBatteryImportType
    {
        DEV_DB,
        FILES_DB,
    }

    public enum EImportResult
    {
        Success,
        Failure,
    }
}
