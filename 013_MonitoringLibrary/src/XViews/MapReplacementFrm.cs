using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Model;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// Instrument replacement: pairs each old instrument with a new one of the same model
    /// (UcLanListView). After OK, SelectModelRepository maps each replaced old "MODEL#SERIAL" to the
    /// new one, and SelectChannelRepository holds, under the new one, the old instrument's selected
    /// channels moved to the new model and serial.
    /// </summary>
    public class MapReplacementFrm : Form
    {
        private readonly UcLanListView mUcLanListView;
        private readonly Dictionary<string, List<ChannelInfo>> mSelectedChannels;

        public Dictionary<string, string> SelectModelRepository { get; private set; } = new Dictionary<string, string>();

        public Dictionary<string, List<ChannelInfo>> SelectChannelRepository { get; private set; } = new Dictionary<string, List<ChannelInfo>>();

        public FunctionalityType FunctionType { get; }

        public MapReplacementFrm(Dictionary<string, object> parameter, FunctionalityType functionType)
        {
            FunctionType = functionType;
            mSelectedChannels = parameter["SelectedChannels"] as Dictionary<string, List<ChannelInfo>> ?? new Dictionary<string, List<ChannelInfo>>();

            Text = MonitoringLibrary.Properties.Resources.Txt_DeviceSelection_SelectInstrument;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(900, 520);
            MinimumSize = new Size(700, 400);

            mUcLanListView = new UcLanListView(parameter) { Dock = DockStyle.Fill };
            var pnlBottom = new Panel { Name = "pnlBottom", Dock = DockStyle.Bottom, Height = 44, Width = ClientSize.Width };
            var btnOK = new Button { Name = "btnOK", Text = "OK", Size = new Size(90, 28), Anchor = AnchorStyles.Top | AnchorStyles.Right };
            var btnCancel = new Button { Name = "btnCancel", Text = "Cancel", Size = new Size(90, 28), DialogResult = DialogResult.Cancel, Anchor = AnchorStyles.Top | AnchorStyles.Right };
            btnOK.Location = new Point(ClientSize.Width - 200, 8);
            btnCancel.Location = new Point(ClientSize.Width - 100, 8);
            btnOK.Click += (s, e) =>
            {
                SetReplacement(mUcLanListView.GetReplaceModels());
                DialogResult = DialogResult.OK;
            };
            pnlBottom.Controls.Add(btnOK);
            pnlBottom.Controls.Add(btnCancel);
            Controls.Add(mUcLanListView);
            Controls.Add(pnlBottom);
            AcceptButton = btnOK;
            CancelButton = btnCancel;
        }

        /// <summary>
        /// Takes the pairs (new, old) of the list view; an old instrument without a new one is
        /// left as it is.
        /// </summary>
        public void SetReplacement(List<KeyValuePair<LanInterface, LanInterface>> pairs)
        {
            SelectModelRepository = new Dictionary<string, string>();
            SelectChannelRepository = new Dictionary<string, List<ChannelInfo>>();
            foreach (var pair in pairs.Where(p => p.Key != null && p.Value != null))
            {
                string oldId = pair.Value.Instrument + "#" + pair.Value.Serial;
                string newId = pair.Key.Instrument + "#" + pair.Key.Serial;
                if (oldId == newId)
                {
                    continue;
                }
                SelectModelRepository[oldId] = newId;
                var channels = mSelectedChannels.TryGetValue(oldId, out var old) ? old : new List<ChannelInfo>();
                SelectChannelRepository[newId] = channels.Select(c => new ChannelInfo(c) { Model = pair.Key.Instrument, Serial = pair.Key.Serial }).ToList();
            }
        }
    }
}
