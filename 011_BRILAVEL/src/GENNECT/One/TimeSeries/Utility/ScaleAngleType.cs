namespace BRILAVEL.GENNECT.One.TimeSeries.Utility
{
    /// <summary>
    /// Angle of an axis's scale labels, in the order of the display settings' angle lists (the
    /// layout stores the list index).
    /// </summary>
    public enum ScaleAngleType
    {
        Angle_00 = 0,
        Angle_90 = 1,
        Angle_n90 = 2,
        Angle_45 = 3,
        Angle_n45 = 4,
    }
}
