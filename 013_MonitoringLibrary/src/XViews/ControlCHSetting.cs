using System;
using System.Drawing;
using System.Windows.Forms;
using Brilavel.SmartSite.Lib;
using static Brilavel.SmartSite.MainObject.ModuleMeasMember;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// The edit area of one channel on DetailSettingFrm's channel-name tab: the channel's comment.
    /// The typed text is written into the member setting by SaveSetting.
    /// </summary>
    public class ControlCHSetting : UserControl
    {
        public delegate void CHTextChangedEventhandler(ControlCHSetting sender);
        public delegate void CHTextKeyDownEventhandler(ControlCHSetting sender);

        public event CHTextChangedEventhandler CHTextChanged;
        public event CHTextKeyDownEventhandler CHTextKeyDown;

        private readonly ClassMeasMemberSetting m_Setting;
        private readonly Label LabelCH;
        private readonly Label LabelComment;
        private readonly TextBox TextComment;

        public ControlCHSetting(ClassMeasMemberSetting setting, bool readOnly)
        {
            m_Setting = setting;

            LabelCH = new Label { Name = "LabelCH", AutoSize = false, Location = new Point(6, 8), Size = new Size(120, 20), Text = setting.Name };
            LabelComment = new Label { Name = "LabelComment", AutoSize = false, Location = new Point(6, 36), Size = new Size(120, 20), Text = My.Resources.ControlCHSetting_Res.Res_CHComment };
            TextComment = new TextBox { Name = "TextComment", Location = new Point(130, 34), Size = new Size(400, 22), Text = setting.Comment, ReadOnly = readOnly };
            TextComment.TextChanged += (s, e) => CHTextChanged?.Invoke(this);
            TextComment.KeyDown += TextComment_KeyDown;

            Controls.Add(LabelCH);
            Controls.Add(LabelComment);
            Controls.Add(TextComment);
        }

        /// <summary>
        /// The comment as typed.
        /// </summary>
        public string Comment
        {
            get { return TextComment.Text; }
        }

        /// <summary>
        /// False (with the library's message) when the comment holds a character that the
        /// module's files cannot keep.
        /// </summary>
        public bool CheckSetting()
        {
            if (!ModuleString.CheckCommentString(TextComment, true))
            {
                FocusTextBox();
                return false;
            }
            return true;
        }

        public void SaveSetting()
        {
            m_Setting.Comment = TextComment.Text;
        }

        public void FocusTextBox()
        {
            TextComment.SelectionStart = 0;
            TextComment.SelectionLength = TextComment.Text.Length;
            TextComment.Focus();
        }

        private void TextComment_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                CHTextKeyDown?.Invoke(this);
            }
        }
    }
}
