/*
 * Enumerates two channel event kinds: Analysis as 0 and Alarm as 1.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public enum ChannelEventType
    {
        Analysis = 0,
        Alarm = 1
    }
}
