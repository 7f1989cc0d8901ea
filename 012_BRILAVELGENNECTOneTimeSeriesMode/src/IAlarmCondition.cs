/*
 * Defines alarm condition kinds and an interface exposing a condition's type text together with
 * its enum kind.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public enum AlarmConditionType
    {
        Meas = 0,
        Trigger = 1,
        ComError = 2,
    }

    public interface IAlarmCondition
    {
        string Type { get; set; }
        AlarmConditionType ConditionType { get; set; }
    }

}
