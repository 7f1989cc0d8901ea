/*
 * A FlowLayoutPanel that places its children from the right edge and gives hover feedback. While
 * the mouse pointer is inside the panel it paints a one-pixel highlight border and a light
 * background; otherwise both are transparent. The hover state is read from the cursor position
 * during painting, so the size-change and mouse enter and leave overrides each force an immediate
 * repaint. UpdatePanelSize widens the panel to the total width of its children.
 */
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel_Cloud {
	public class HilightFlowLayoutPanel : FlowLayoutPanel {
		#region フィールド
		private Label Label;
		private PictureBox picture;
		#endregion /フィールド

		private System.ComponentModel.IContainer components;

		#region コンストラクタ
		/// <summary>
		/// HilightFlowLayoutPanelクラスのインスタンスを初期化。
		/// </summary>
		public HilightFlowLayoutPanel() {
			InitializeComponent();
			// Children are laid out starting at the right edge.
			FlowDirection = FlowDirection.RightToLeft;
		}

		/// <summary>
		/// labelTextを受け取って、HilightFlowLayoutPanelクラスのインスタンスを初期化。
		/// </summary>
		/// <param name="labelText"></param>
		public HilightFlowLayoutPanel(string labelText) {
			InitializeComponent();
			FlowDirection = FlowDirection.RightToLeft;
		}
		#endregion /コンストラクタ

		#region プロパティ
		/// <summary>
		/// 外枠の表示色。
		/// </summary>
		public Color BorderColor {
			get { return _borderColor; }
			set { _borderColor = value; }
		}
		private Color _borderColor = Color.Black;
		#endregion /プロパティ

		/// <summary>
		/// Border colors for the hover and non-hover states. The non-hover color is transparent, so
		/// a line is visible only while hovering.
		/// </summary>
		private Color hilight = SystemColors.Highlight;
		private Color regular = Color.Transparent;

		#region メソッド
		protected override void OnPaint(PaintEventArgs e)
		{
			// Subtracting 1 keeps the lines on the last pixel inside the client area: a 100 by 30
			// panel gets lines at x 0 and 99 and at y 0 and 29.
			int right = this.ClientRectangle.Right - 1;
			int bottom = this.ClientRectangle.Bottom - 1;
			Pen pen = new Pen(_borderColor);

			// Cursor.Position is in screen coordinates, so it is converted to client coordinates
			// before the hit test.
			if (this.ClientRectangle.Contains(this.PointToClient(System.Windows.Forms.Cursor.Position)))
			{
				pen = new Pen(hilight);
				this.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;

			}
			else
			{
				pen = new Pen(regular);
				this.BackColor = System.Drawing.Color.Transparent;

			}
			Graphics g = this.CreateGraphics();
			g.DrawLine(pen, 0, 0, right, 0);
			g.DrawLine(pen, 0, 0, 0, bottom);
			g.DrawLine(pen, right, 0, right, bottom);
			g.DrawLine(pen, 0, bottom, right, bottom);
			g.Dispose();
		}

		/// <summary>
		/// FlowLayoutPanel内部のコンテンツ総体から、FlowLayoutPanelのサイズを変更する。
		/// https://social.msdn.microsoft.com/Forums/en-US/1d7b4af5-4d79-4b67-80fe-853ad406f384/flowlayoutpanel-how-to-show-only-one-row-with-scrollbar?forum=winforms
		/// </summary>
		public void UpdatePanelSize(){
			int width = 0;
			foreach (Control hilightLabel in this.Controls)
			{
				width += hilightLabel.Width;
			}
			// Adds 10 pixels of slack, so children 40 and 60 wide give a width of 110. The height
			// is set from the current client height.
			width += 10;
			this.Size = new Size(width, this.ClientRectangle.Height);
		}

		protected override void OnSizeChanged(System.EventArgs e) {
			// Refresh repaints at once, so OnPaint re-runs the hover test and draws the border at
			// the new size.
			this.Refresh();
			base.OnSizeChanged(e);
		}

		protected override void OnMouseEnter(System.EventArgs e) {
			this.Refresh();
			base.OnMouseEnter(e);
		}

		protected override void OnMouseLeave(System.EventArgs e) {
			this.Refresh();
			base.OnMouseLeave(e);
		}
		#endregion /メソッド

		/// <summary>
		/// 使用済みのリソースをすべてクリーンアップします。
		/// </summary>
		/// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
		protected override void Dispose(bool disposing) {
			if(disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		#region Component Designer generated code

		/// <summary>
		/// デザイナー サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディターで変更しないでください。
		/// </summary>
		private void InitializeComponent() {
			components = new System.ComponentModel.Container();
		}
		#endregion
	}
}
