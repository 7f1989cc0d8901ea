/*
 * Extension methods that let other layers update or read the instrument-interface repository, plus
 * small GUI utilities. UpdateMonitoring takes the five per-type lists the repository exposes and
 * overwrites elements in place with the supplied interface. It never adds, so an interface with no
 * matching entry is dropped. GetIInstInterfaceMonitoring reads a LAN entry by index. The remaining
 * helpers convert icon cells for image columns, forward font updates to GuiUtility and save the
 * dashboard logging settings.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Gui.Winforms;
using System.Collections.Generic;
using System.Windows.Forms;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XSetting;

namespace MonitoringLibrary.XHelper
{
    public static class MonitoringHelper
    {
       

        /// <summary>
        /// repositoryをアップデートする処理
        /// 別レイヤーのクラスから呼べないので、Extension化して別レイヤーで対応
        /// </summary>
        /// <param name="instInterfaceCollection"></param>
        /// <param name="type"></param>
        /// <param name="objInterface"></param>
        public static void UpdateMonitoring(this RepositoryInterface instInterfaceCollection, EInstInterface type, IInstInterface objInterface)
        {
            List<UsbInterface> usbInterfaces = instInterfaceCollection.UsbRepository;
            List<RsInterface> rsInterfaces = instInterfaceCollection.RsRepository;
            List<LanInterface> lanInterfaces = instInterfaceCollection.LanRepository;
            List<BtInterface> btInterfaces = instInterfaceCollection.BtRepository;
            List<GpibInterface> gpibInterfaces = instInterfaceCollection.GpibRepository;
            switch (type)
            {
                // All is a selector, not a concrete interface, so it is refused before any cast;
                // an unlisted enum value falls to the default case and also throws.
                case EInstInterface.All:
                    throw new System.InvalidOperationException(
                        "All is not acceptable as Instrument Interface: InstInterfaceCollection.Update . .");
                case EInstInterface.Usb: //list
                    // The cast throws InvalidCastException when objInterface is not the type named
                    // by the type argument, and the same holds for each case.
                    UsbInterface usb = (UsbInterface)objInterface;
                    for (int i = 0; i < usbInterfaces.Count; i++)
                    {
                        // Only the first element with an equal Uuid is replaced, because the break
                        // stops the scan.
                        if (usbInterfaces[i].Uuid == usb.Uuid)
                        {
                            usbInterfaces[i] = usb;
                            break;
                        }
                    }
                    break;
                case EInstInterface.RS:
                    RsInterface rs = (RsInterface)objInterface;
                    for (int i = 0; i < rsInterfaces.Count; i++)
                    {
                        if (rsInterfaces[i].Uuid == rs.Uuid)
                        {
                            rsInterfaces[i] = rs;
                            break;
                        }
                    }
                    break;
                case EInstInterface.LAN:
                    LanInterface lan = (LanInterface)objInterface;

                    // For each element, LAN entries are matched in priority order: same non-empty
                    // Instrument and Serial, then same Uuid, then same Ip and Port.
                    for (int i = 0; i < lanInterfaces.Count; i++)
                    {
                        if ((lanInterfaces[i].Instrument != "") && (lanInterfaces[i].Serial != "")
                            && (lanInterfaces[i].Instrument == lan.Instrument) && (lanInterfaces[i].Serial == lan.Serial)
                            )
                        {
                            lanInterfaces[i] = lan;
                            break;
                        }
                        else
                        if (lanInterfaces[i].Uuid == lan.Uuid)
                        {
                            // A Uuid match replaces the whole entry only when the incoming state
                            // is Current; otherwise only the ready flag, ready state, ready object
                            // and icon are copied onto the existing object, which keeps its other
                            // fields.
                            if (lan.ReadyState == ELanReadyState.Current)
                            {
                                lanInterfaces[i] = lan;
                                break;
                            }
                            else
                            {
                                lanInterfaces[i].Ready = lan.Ready;
                                lanInterfaces[i].ReadyState = lan.ReadyState;
                                lanInterfaces[i].ReadyObj = lan.ReadyObj;
                                lanInterfaces[i].IconObj = lan.IconObj;
                                break;
                            }
                        }
                        else if (lanInterfaces[i].Ip == lan.Ip && lanInterfaces[i].Port == lan.Port)//同じIPとポートが見つかったらアップデート
                        {
                            // An Ip and Port match replaces the entry but does not break, so the
                            // scan continues: with [A at the same Ip and Port, B with the same
                            // Uuid], A is replaced and B is then still handled by the Uuid branch.
                            lanInterfaces[i] = lan;
                        }
                    }
                    break;
                case EInstInterface.BT:
                    BtInterface bt = (BtInterface)objInterface;
                    for (int i = 0; i < btInterfaces.Count; i++)
                    {
                        if (btInterfaces[i].Uuid == bt.Uuid)
                        {
                            btInterfaces[i] = bt;
                            break;
                        }
                    }
                    break;
                case EInstInterface.GPIB:
                    GpibInterface gpib = (GpibInterface)objInterface;
                    for (int i = 0; i < gpibInterfaces.Count; i++)
                    {
                        if (gpibInterfaces[i].Uuid == gpib.Uuid)
                        {
                            gpibInterfaces[i] = gpib;
                            break;
                        }
                    }
                    break;
                default:
                    throw new System.InvalidOperationException(
                        "Instrument's interface is invalid: InstInterfaceCollection.Add .");
            }

        }


        /// <summary>
        /// repositoryGET処理
        /// 別レイヤーのクラスから呼べないので、Extension化して別レイヤーで対応
        /// </summary>
        /// <param name="instInterfaceCollection"></param>
        /// <param name="type"></param>
        /// <param name="_Index"></param>
        /// <param name="objInterface"></param>
        public static bool GetIInstInterfaceMonitoring(this RepositoryInterface instInterfaceCollection, EInstInterface type, int _Index, out IInstInterface objInterface)
        {
            List<UsbInterface> usbInterfaces = instInterfaceCollection.UsbRepository;
            List<RsInterface> rsInterfaces = instInterfaceCollection.RsRepository;
            List<LanInterface> lanInterfaces = instInterfaceCollection.LanRepository;
            List<BtInterface> btInterfaces = instInterfaceCollection.BtRepository;
            List<GpibInterface> gpibInterfaces = instInterfaceCollection.GpibRepository;


            // Only LAN is served and any other type throws InvalidOperationException; whenever the
            // method returns, it returns true.
            objInterface = null;
            switch (type)
            {
                case EInstInterface.LAN:

                    // _Index is not range-checked here, so an out-of-range value throws
                    // ArgumentOutOfRangeException from the List indexer.
                    objInterface = lanInterfaces[_Index];
                    break;
                default:
                    throw new System.InvalidOperationException(
                        "Instrument's interface is invalid: InstInterfaceCollection.Get .");
            }
            return true;
        }

        /// <summary>
        /// Shows an instrument's Icon in an image column: Mono's image cell takes Bitmaps only.
        /// </summary>
        public static void FormatIconCell(object sender, System.Windows.Forms.DataGridViewCellFormattingEventArgs e)
        {
            // Only Icon values are converted, so the handler can be attached to any column;
            // setting FormattingApplied tells the grid that the Bitmap needs no further
            // formatting.
            if (e.Value is System.Drawing.Icon icon)
            {
                e.Value = icon.ToBitmap();
                e.FormattingApplied = true;
            }
        }

        /// <summary>
        ///  Guiカンマ区切り/アンダー区切り 対応処理
        /// </summary>
        /// <param name="c"></param>
        public static void UdateGuiUnitFont(params Control[] c)
        {
            // Forwards all the passed controls to GuiUtility in one call.
            GuiUtility.UpdateGuiUnitFont(c);
        }

        public static void SaveDashboardLoggingSetting()
        {
            // Saves the settings held by the singleton that GetInstance returns.
            DashboardLoggingUserSetting.GetInstance().Save();
        }
    }
}
