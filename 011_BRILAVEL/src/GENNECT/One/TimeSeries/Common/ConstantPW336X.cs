namespace BRILAVEL.GENNECT.One.TimeSeries.Common
{
    /// <summary>Texts shared by the PW3360/PW3365 harmonics views.</summary>
    public static class ConstantPW336X
    {
        /// <summary>Date and time of a harmonics record as the views and their CSV files show it.</summary>
        public static readonly string DateTimeFormat = "yyyy/MM/dd HH:mm:ss";
    }
}
