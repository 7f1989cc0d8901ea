/*
 * Interface kinds numbered 0 to 6 from Usb to LanOption; the later upper-case names are aliases
 * that share those values.
 */
namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary> 通信形式 </summary>
    public enum EInstInterface
    {
        Usb,
        Rs,
        Lan,
        Bt,
        Gpib,
        All,
        LanOption,
        /// <summary> 別名 </summary>
        LAN = Lan,
        EInstInterface_LAN = Lan,
        RS = Rs,
        BT = Bt,
        GPIB = Gpib
    };
}
