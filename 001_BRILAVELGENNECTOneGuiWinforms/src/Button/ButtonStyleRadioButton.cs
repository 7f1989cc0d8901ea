/*
 * Shows a radio button as a toggle button whose background and text colors follow its Checked
 * state. Four properties store the selected and deselected color pairs. Their setters and
 * OnCheckedChanged copy the pair that matches Checked into the base BackColor and ForeColor, which
 * therefore only ever hold the displayed colors. InitializeControl sets the defaults at
 * construction. When the control is disabled, OnPaint draws the text again in the state's text
 * color, aligned by mapping TextAlign to TextFormatFlags.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Button
{
    public class ButtonStyleRadioButton : RadioButton
    {
        /// <summary>
        /// Backing fields for the four color properties; base.BackColor and base.ForeColor are
        /// derived from these and Checked.
        /// </summary>
        private Color mButtonSelectedBackColor;
        private Color mButtonSelectedForeColor;
        private Color mButtonDeselectedBackColor;
        private Color mButtonDeselectedForeColor;

        /// <summary>
        /// ボタン選択時の背景色を取得または設定します
        /// </summary>
        [Description("ボタンが選択されているときの背景色."), Category("外観"), DefaultValue(typeof(Color), "0x3D60AF")]
        public Color ButtonSelectedBackColor
        {
            get
            {
                return mButtonSelectedBackColor;
            }
            set
            {
                // Storing the value and then reapplying from Checked keeps the shown color right
                // even when the unchecked pair is active, since then the deselected color is
                // written instead.
                mButtonSelectedBackColor = value;
                if (Checked)
                {
                    base.BackColor = value;
                }
                else
                {
                    base.BackColor = mButtonDeselectedBackColor;
                }
            }
        }

        /// <summary>
        /// ボタン選択時の前景色を取得または設定します
        /// </summary>
        [Description("ボタンが選択されているときの前景色."), Category("外観"), DefaultValue(typeof(Color), "White")]
        public Color ButtonSelectedForeColor
        {
            get
            {
                return mButtonSelectedForeColor;
            }
            set
            {
                // Same rule as the background setter: an unchecked button keeps showing the
                // deselected text color.
                mButtonSelectedForeColor = value;
                if (Checked)
                {
                    base.ForeColor = value;
                }
                else
                {
                    base.ForeColor = mButtonDeselectedForeColor;
                }
            }
        }

        /// <summary>
        /// ボタン非選択時の背景色を取得または設定します
        /// </summary>
        [Description("ボタンが非選択のときの背景色."), Category("外観"), DefaultValue(typeof(Color), "Gray")]
        public Color ButtonDeselectedBackColor
        {
            get
            {
                return mButtonDeselectedBackColor;
            }
            set
            {
                // When checked, the selected background is reapplied, so changing the deselected
                // color has no visible effect until the button is unchecked.
                mButtonDeselectedBackColor = value;
                if (Checked)
                {
                    base.BackColor = mButtonSelectedBackColor;
                }
                else
                {
                    base.BackColor = value;
                }
            }
        }

        /// <summary>
        /// ボタン非選択時の前景色を取得または設定します
        /// </summary>
        [Description("ボタンが非選択のときの前景色."), Category("外観"), DefaultValue(typeof(Color), "White")]
        public Color ButtonDeselectedForeColor
        {
            get
            {
                return mButtonDeselectedForeColor;
            }
            set
            {
                mButtonDeselectedForeColor = value;
                if (Checked)
                {
                    base.ForeColor = mButtonSelectedForeColor;
                }
                else
                {
                    base.ForeColor = value;
                }
            }
        }


        public ButtonStyleRadioButton() : base ()
        {
            InitializeControl();
        }

        protected override void OnCheckedChanged(EventArgs e)
        {
            // The base call raises CheckedChanged first, so handlers of that event still see the
            // previous colors.
            base.OnCheckedChanged(e);
            if (Checked)
            {
                base.BackColor = ButtonSelectedBackColor;
                base.ForeColor = ButtonSelectedForeColor;
            }
            else
            {
                base.BackColor = ButtonDeselectedBackColor;
                base.ForeColor = ButtonDeselectedForeColor;
            }
        }

        protected override void OnPaint(PaintEventArgs pevent)
        {
            base.OnPaint(pevent);
            // Custom drawing is skipped in the designer.
            if (!base.DesignMode)
            {
                if (!Enabled)
                {
                    // The base paint draws disabled text in a dimmed style; this draws it again in
                    // the state's text color over the current background.
                    Color foreColor = (Checked) ? ButtonSelectedForeColor : ButtonDeselectedForeColor;
                    TextRenderer.DrawText( pevent.Graphics, Text, Font, ClientRectangle, foreColor, base.BackColor, GetTextFromatFlags( TextAlign ) );
                }
            }
        }

        /// <summary>
        /// コントロールの初期設定を行います
        /// </summary>
        public void InitializeControl()
        {
            // Button appearance draws the radio button as a push-style toggle instead of a circle
            // with a label.
            Appearance = Appearance.Button;
            // Keeps the current font family but forces 10 point bold.
            Font = new Font(Font.FontFamily, 10, FontStyle.Bold);

            // 61, 96, 175 is the same color as the 0x3D60AF DefaultValue. The fields are set
            // directly, so the base colors are not updated until Checked changes or a color
            // property is set.
            mButtonSelectedBackColor    = Color.FromArgb( 61, 96, 175 );
            mButtonSelectedForeColor    = Color.White;
            mButtonDeselectedBackColor  = Color.Gray;
            mButtonDeselectedForeColor  = Color.White;
        }

        /// <summary>
        /// テキスト書式設定フラグを取得します
        /// </summary>
        /// <param name="contentAlignment"></param>
        /// <returns></returns>
        private TextFormatFlags GetTextFromatFlags(ContentAlignment contentAlignment)
        {
            // Left and top have no flags of their own, so TopLeft maps to Default and BottomRight
            // becomes Bottom | Right. Any alignment not listed falls back to centered both ways.
            var textFormat = TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter;

            switch (contentAlignment)
            {
                case ContentAlignment.MiddleLeft:
                    textFormat = TextFormatFlags.VerticalCenter;
                    break;

                case ContentAlignment.MiddleCenter:
                    textFormat = TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter;
                    break;

                case ContentAlignment.MiddleRight:
                    textFormat = TextFormatFlags.Right | TextFormatFlags.VerticalCenter;
                    break;

                case ContentAlignment.BottomLeft:
                    textFormat = TextFormatFlags.Bottom;
                    break;

                case ContentAlignment.BottomCenter:
                    textFormat = TextFormatFlags.Bottom | TextFormatFlags.HorizontalCenter;
                    break;

                case ContentAlignment.BottomRight:
                    textFormat = TextFormatFlags.Bottom | TextFormatFlags.Right;
                    break;

                case ContentAlignment.TopLeft:
                    textFormat = TextFormatFlags.Default;
                    break;

                case ContentAlignment.TopCenter:
                    textFormat = TextFormatFlags.HorizontalCenter;
                    break;

                case ContentAlignment.TopRight:
                    textFormat = TextFormatFlags.Right;
                    break;

                default:
                    textFormat = TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter;
                    break;
            }

            return textFormat;
        }
    }
}
