/*
 * Connection states numbered from None at 0 up to High at 4.
 */
namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary> 通信状態 </summary>
    public enum EConnStts
    {
        None,
        Disconnected,
        Low,
        Middle,
        High,
    };
}
