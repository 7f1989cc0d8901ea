/*
 * Declares a four-member enum whose integer values are fixed, zero to three.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public enum CommandMode
    {
        /// <summary>
        /// Being zero, this is the default value of an unassigned field.
        /// </summary>
        None = 0,
        Viewer = 1,
        Import = 2,
        Logging = 3,
    }
}
