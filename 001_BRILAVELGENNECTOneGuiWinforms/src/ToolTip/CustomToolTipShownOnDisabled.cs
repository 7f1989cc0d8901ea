/*
 * Shows a WinForms ToolTip on a control even while it is disabled, since a disabled control gets
 * no mouse events. An enabled target simply has the text registered on the ToolTip. For a disabled
 * target the nearest enabled ancestor's MouseMove is watched instead: the pointer is hit-tested
 * against the target's bounds and the tip is shown or hidden by hand, with isShown stopping
 * repeated Show calls. When the target becomes enabled both handlers are detached, and Reset
 * detaches them and clears the state so the instance can be reused.
 */
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip
{
    /// <summary>
    /// ツールチップを無効表示に適用
    /// </summary>
    public class CustomToolTipShownOnDisabled
    {
        /// <summary>
        /// Nearest enabled ancestor whose MouseMove stands in for the target's; null for an enabled
        /// target or after Reset.
        /// </summary>
        private Control enabledParent;
        /// <summary>
        /// 表示済み
        /// </summary>
        private bool isShown;

        /// <summary>
        /// 対象コントロール
        /// </summary>
        public Control Target { get; private set; }
        /// <summary>
        /// ツールチップ文言
        /// </summary>
        public string TooltipText { get; private set; }

        /// <summary>
        /// ツールチップ
        /// </summary>
        public System.Windows.Forms.ToolTip ToolTip { get; }

        public CustomToolTipShownOnDisabled()
        {
            ToolTip = new System.Windows.Forms.ToolTip();
        }

        /// <summary>
        /// ツールチップ設定
        /// </summary>
        public void SetToolTip(Control target, string tooltipText = null)
        {
            Target = target;
            // Null or empty text falls back to what this ToolTip already holds for the target,
            // such as from an earlier call made while it was enabled.
            if (string.IsNullOrEmpty(tooltipText))
            {
                TooltipText = ToolTip.GetToolTip(target);
            }
            else
            {
                TooltipText = tooltipText;
            }
            if (target.Enabled)
            {
                enabledParent = null;
                isShown = false;
                // 押下可能コントロールは通常のツールチップで制御
                ToolTip.SetToolTip(Target, TooltipText);
                return;
            }

            enabledParent = target.Parent;
            // Stops at the first enabled ancestor or at the top-level control; a Button in a
            // disabled Panel on an enabled Form resolves to the Form.
            while (enabledParent != null && enabledParent.Enabled == false && enabledParent.Parent != null)
            {
                enabledParent = enabledParent.Parent;
            }

            // Thrown when the target has no parent or every ancestor up to the top is disabled.
            if (enabledParent == null || enabledParent.Enabled == false)
            {
                throw new Exception("Failed to set tool tip because failed to find an enabled parent control.");
            }

            // 押下不可コントロールにツールチップを設定する
            enabledParent.MouseMove += new MouseEventHandler(EnabledParent_MouseMove);
            // Lets the handlers be dropped when the target is enabled again.
            Target.EnabledChanged += new EventHandler(Target_EnabledChanged);
        }

        /// <summary>
        /// リセット
        /// </summary>
        public void Reset()
        {
            if (Target != null)
            {
                ToolTip.Hide(Target);
                // Removing a fresh delegate works because delegates compare equal by target object
                // and method.
                Target.EnabledChanged -= new EventHandler(Target_EnabledChanged);
                Target = null;
            }
            if (enabledParent != null)
            {
                enabledParent.MouseMove -= new MouseEventHandler(EnabledParent_MouseMove);
                enabledParent = null;
            }
            isShown = false;
        }

        /// <summary>
        /// マウスポイントが対象コントロールの上にあれば表示
        /// </summary>
        private void EnabledParent_MouseMove(object sender, MouseEventArgs e)
        {
            // Target bounds are relative to Target.Parent and e.Location to enabledParent, so the
            // mouse point is converted to Target.Parent coordinates before the hit test.
            var p = Target.Parent.PointToClient(enabledParent.PointToScreen(e.Location));
            // All four edges count as inside, Right and Bottom included.
            if (p.X >= Target.Left && p.X <= Target.Right &&
                p.Y >= Target.Top && p.Y <= Target.Bottom)
            {
                if (isShown == false)
                {
                    // Shown at the target's centre for AutoPopDelay milliseconds; later moves
                    // inside the bounds leave it alone.
                    ToolTip.Show(TooltipText, Target, Target.Width / 2, Target.Height / 2, ToolTip.AutoPopDelay);
                    isShown = true;
                }
            }
            else
            {
                // Leaving the bounds resets isShown, so entering again shows the tip anew.
                ToolTip.Hide(Target);
                isShown = false;
            }
        }

        /// <summary>
        /// 対象が有効可コントロールの場合は親からイベント切断して元の運用
        /// </summary>
        private void Target_EnabledChanged(object sender, EventArgs e)
        {
            // Only the change to enabled acts; enabledParent keeps its value until Reset.
            if (Target.Enabled)
            {
                // 有効状態になったイベントを解除
                Target.EnabledChanged -= new EventHandler(Target_EnabledChanged);

                // マウスイベントを解除
                enabledParent.MouseMove -= new MouseEventHandler(EnabledParent_MouseMove);
            }
        }
    }
}
