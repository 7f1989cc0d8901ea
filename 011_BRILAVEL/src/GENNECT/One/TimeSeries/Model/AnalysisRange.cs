namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>Range of the statistical analysis, in the order of its combo box.</summary>
    public enum AnalysisRange
    {
        /// <summary>The whole record.</summary>
        DATA_RANGE = 0,
        /// <summary>Between the A and B cursors.</summary>
        CURSOR_AB = 1,
    }
}
