/*
 * Declares a data contract type with no members, so serializing an instance writes no values.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    using BRILAVEL.GENNECT.One.TimeSeries.Model;

    using System.Runtime.Serialization;

    /// <summary>
    /// <see cref="StatisticalAnalysis" />
    /// </summary>
    [DataContract]
    public class StatisticalAnalysis
    {
        #region コンストラクタ
        /// <summary>
        /// The constructor does no work and sets nothing.
        /// </summary>
        public StatisticalAnalysis()
        {
        }
        #endregion
    }
}
