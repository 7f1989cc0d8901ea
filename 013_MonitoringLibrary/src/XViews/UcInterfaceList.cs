using System;
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XController;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// The map editor's list of instrument interfaces; choosing one shows its panels. The
    /// dashboard's instruments are LAN instruments.
    /// </summary>
    public class UcInterfaceList : UserControl
    {
        private readonly ListBox listInterface;
        private readonly MapEditorBaseController mMapEditorController;

        public UcInterfaceList(MapEditorBaseController mapEditorController)
        {
            mMapEditorController = mapEditorController;
            listInterface = new ListBox { Name = "listInterface", Dock = DockStyle.Fill, IntegralHeight = false, FormattingEnabled = true };
            // Mono names the value by its alias EInstInterface_LAN; the list shows LAN.
            listInterface.Format += (s, e) => e.Value = nameof(EInstInterface.LAN);
            listInterface.Items.Add(EInstInterface.LAN);
            listInterface.SelectedIndexChanged += ListInterface_SelectedIndexChanged;
            Controls.Add(listInterface);
            Size = new Size(110, 300);
        }

        public EInstInterface SelectedInterface
        {
            get { return listInterface.SelectedItem is EInstInterface type ? type : EInstInterface.LAN; }
        }

        public void SelectFirst()
        {
            listInterface.SelectedIndex = 0;
        }

        private void ListInterface_SelectedIndexChanged(object sender, EventArgs e)
        {
            mMapEditorController.UpdateTopBottomUserControl(SelectedInterface);
        }
    }
}
