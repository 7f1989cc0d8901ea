/*
 * Holds the interval choices in milliseconds and the kinds of measurement value. Start and
 * StartTest treat any kind other than Monitoring as Logging.
 */
namespace BRILAVEL.GENNECT.Communication
{
    public class LoggingConst
    {
        /// <summary>
        /// Values are in milliseconds, so an int interval can be cast to this enum; a value not
        /// listed here matches no member.
        /// </summary>
        public enum LoggingInterval
        {
            S_1 = 1 * 1000,
            S_2 = 2 * 1000,
            S_5 = 5 * 1000, 
            S_10 = 10 * 1000,
            S_30 = 30 * 1000,
            M_1 = 1 * 60 * 1000, 
            M_2 = 2 * 60 * 1000,
            M_5 = 5 * 60 * 1000,
            M_10 = 10 * 60 * 1000,
            M_30 = 30 * 60 * 1000,
            H_1 = 60 * 60 * 1000
        }

        public enum MeasurementValueType
        {
            Logging = 0, 
            Monitoring = 1,
            Plain = 2,
            Measure = 3,
            Value = 4,
            PhysicalTransform = 5
        }


    }
}
