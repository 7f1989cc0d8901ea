/*
 * Draws two stacked arrow buttons and turns presses on them, or calls to UpDown, into UpDownEvent
 * notifications carrying +1 or -1. A press raises one event at once, then a timer repeats the same
 * direction until release; both buttons share that direction through curKey. Mouse enter, leave,
 * down and up set each button's state, which its paint handler draws. The buttons are built before
 * InitializeComponent, and every resize splits the control's height between them.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public partial class HSpinControl : UserControl
    {
        // 上矢印ボタン
        private NoFocusedButton upButton;
        /// <summary>
        /// Current look of the up arrow, set by the mouse handlers and read by UpButton_Paint.
        /// </summary>
        private ScrollBarArrowButtonState upButtonStatus = ScrollBarArrowButtonState.UpNormal;

        // 下矢印ボタン
        private NoFocusedButton downButton;
        private ScrollBarArrowButtonState downButtonStatus = ScrollBarArrowButtonState.DownNormal;

        // アップ・ダウンの方向
        public enum UPDOWN
        {
            /// <summary>
            /// The values are the step amounts, so a listener can add the cast value directly, as
            /// SpinUpdateText in HDateTimeCtrl does.
            /// </summary>
            UP = 1,
            DOWN = -1,
        }

        // アップ・ダウンイベント
        public event UpDownEventHandler UpDownEvent;
        public delegate void UpDownEventHandler(object sender, UPDOWN up_down);

        /// <summary>
        /// A System.Windows.Forms.Timer, so ticks arrive on the UI thread; its interval is left at
        /// the default of 100 ms, which sets the repeat rate while a button is held.
        /// </summary>
        private Timer timerEvent = new Timer();
        /// <summary>
        /// Direction of the last press; shared by both buttons and read on each tick.
        /// </summary>
        private UPDOWN curKey;

        public HSpinControl()
        {
            this.SetCallbackEvents();
            InitializeComponent();
        }

        public HSpinControl(System.ComponentModel.IContainer container)
        {
            container.Add(this);
            this.SetCallbackEvents();
            InitializeComponent();
        }

        /// <summary>
        /// Raises UpDownEvent; with no subscriber the call does nothing. HDateTimeCtrl also calls
        /// this for its Up and Down keys.
        /// </summary>
        public void UpDown(UPDOWN up_down)
        {
            if (this.UpDownEvent != null)
            {
                this.UpDownEvent.Invoke(this, up_down);
            }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            this.AjustArrowButtonSize();
        }

        #region ManageEvents

        /// <summary>
        /// Must run before InitializeComponent, because the designer's Size assignment triggers
        /// OnResize, which lays out these buttons.
        /// </summary>
        private void SetCallbackEvents()
        {
            this.upButton = new NoFocusedButton();
            this.downButton = new NoFocusedButton();

            this.upButton.Paint += this.UpButton_Paint;
            this.downButton.Paint += this.DownButton_Paint;

            this.upButton.MouseDown += this.UpButton_MouseDown;
            this.upButton.MouseUp += this.UpButton_MouseUp;
            this.downButton.MouseDown += this.DownButton_MouseDown;
            this.downButton.MouseUp += this.DownButton_MouseUp;

            this.upButton.MouseEnter += this.UpButton_MouseEnter;
            this.downButton.MouseEnter += this.DownButton_MouseEnter;
            this.upButton.MouseLeave += this.UpButton_MouseLeave;
            this.downButton.MouseLeave += this.DownButton_MouseLeave;

            this.AjustArrowButtonSize();
            this.Controls.Add(this.upButton);
            this.Controls.Add(this.downButton);
            // Setting the width triggers OnResize, which lays the buttons out again.
            this.Width = 20;

            timerEvent.Tick += TimerEvent_Tick;
        }

        private void TimerEvent_Tick(object sender, EventArgs e)
        {
            // The direction is read when the tick fires, so the repeats follow the most recent
            // press.
            this.Invoke((MethodInvoker)(() => this.UpDown(curKey)));
        }

        private void UpButton_MouseLeave(object sender, EventArgs e)
        {
            this.upButtonStatus = ScrollBarArrowButtonState.UpNormal;
        }

        private void UpButton_MouseUp(object sender, MouseEventArgs e)
        {
            this.upButtonStatus = ScrollBarArrowButtonState.UpNormal;
            timerEvent.Enabled = false;
        }

        private void UpButton_MouseDown(object sender, MouseEventArgs e)
        {
            // Steps once at once, so a click shorter than the timer interval gives a single step.
            this.upButtonStatus = ScrollBarArrowButtonState.UpPressed;
            curKey = UPDOWN.UP;
            this.UpDown(curKey);
            timerEvent.Enabled = true;
        }

        private void UpButton_MouseEnter(object sender, EventArgs e)
        {
            this.upButtonStatus = ScrollBarArrowButtonState.UpHot;
        }

        private void DownButton_MouseUp(object sender, MouseEventArgs e)
        {
            this.downButtonStatus = ScrollBarArrowButtonState.DownNormal;
            timerEvent.Enabled = false;
        }

        private void DownButton_MouseLeave(object sender, EventArgs e)
        {
            this.downButtonStatus = ScrollBarArrowButtonState.DownNormal;
        }

        private void DownButton_MouseDown(object sender, MouseEventArgs e)
        {
            this.downButtonStatus = ScrollBarArrowButtonState.DownPressed;
            curKey = UPDOWN.DOWN;
            this.UpDown(curKey);
            timerEvent.Enabled = true;
        }

        private void DownButton_MouseEnter(object sender, EventArgs e)
        {
            this.downButtonStatus = ScrollBarArrowButtonState.DownHot;
        }

        #endregion ManageEvents

        #region ArrowButtonControls

        /// <summary>
        /// Each button gets the full size, then half the height, with the down button directly
        /// below. For example, 20x22 gives two 20x11 buttons, the lower at top 11; an odd height of
        /// 23 leaves one row unused at the bottom.
        /// </summary>
        private void AjustArrowButtonSize()
        {
            this.upButton.Size = this.Size;
            this.downButton.Size = this.Size;
            this.upButton.Height /= 2;
            this.downButton.Height /= 2;
            this.downButton.Top = this.upButton.Bottom;
        }

        private void UpButton_Paint(object sender, PaintEventArgs e)
        {
            // Without visual styles only pressed or normal is drawn; the hot state set on mouse
            // enter is not shown.
            if (!ScrollBarRenderer.IsSupported)
            {
                // Without visual styles (Mono) the classic scroll button is drawn.
                ControlPaint.DrawScrollButton(e.Graphics, this.upButton.ClientRectangle, ScrollButton.Up,
                    this.upButtonStatus == ScrollBarArrowButtonState.UpPressed ? ButtonState.Pushed : ButtonState.Normal);
                return;
            }
            ScrollBarRenderer.DrawArrowButton(
                e.Graphics,
                this.upButton.ClientRectangle,
                this.upButtonStatus);
        }

        private void DownButton_Paint(object sender, PaintEventArgs e)
        {
            if (!ScrollBarRenderer.IsSupported)
            {
                // Without visual styles (Mono) the classic scroll button is drawn.
                ControlPaint.DrawScrollButton(e.Graphics, this.downButton.ClientRectangle, ScrollButton.Down,
                    this.downButtonStatus == ScrollBarArrowButtonState.DownPressed ? ButtonState.Pushed : ButtonState.Normal);
                return;
            }
            ScrollBarRenderer.DrawArrowButton(
                e.Graphics,
                this.downButton.ClientRectangle,
                this.downButtonStatus);
        }

        #endregion ArrowButtonControls
    }
}
