namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// What a setting line of a formula .tsv file holds (FormulaSettingFrm.GetSettingDataType).
    /// </summary>
    public enum FormulaSettingKind
    {
        Unknown,
        Formula,
        Constant,
        Channel,
    }

    /// <summary>
    /// One row of the channel assignment table (C01..C99): the instrument's model and serial and
    /// the measurement item.
    /// </summary>
    public class CheckedChannelData
    {
        public string strModel = string.Empty;
        public string strSerial = string.Empty;
        public string strItem = string.Empty;
    }

    /// <summary>
    /// A channel assignment as the manual channel dialog shows it: the channel number (1..99), the
    /// instrument (model), its serial (strModel) and the item.
    /// </summary>
    public class CHDispData
    {
        public int nCHNum;
        public string strInstrument = string.Empty;
        public string strModel = string.Empty;
        public string strItem = string.Empty;
    }
}
