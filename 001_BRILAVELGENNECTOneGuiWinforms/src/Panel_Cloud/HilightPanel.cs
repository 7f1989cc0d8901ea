/*
 * A Panel that paints a one-pixel highlight border and a light background while the mouse pointer
 * is over it, and a transparent border and background otherwise. The hover state comes from the
 * cursor position at paint time, so resizing and mouse enter and leave each force a repaint.
 */
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel_Cloud {
	public class HilightPanel : System.Windows.Forms.Panel{
		public HilightPanel(){
			InitializeComponent();
		}

		private System.ComponentModel.IContainer components;

		public Color BorderColor {
			get { return _borderColor; }
			set { _borderColor = value; }
		}
		private Color _borderColor = Color.Black;
		private Color hilight = SystemColors.Highlight;
		private Color regular = Color.Transparent;


		protected override void OnPaint(PaintEventArgs e)
		{
			// Minus 1 places the lines on the last pixel inside the client area, for example x 99
			// for a width of 100.
			int right = this.ClientRectangle.Right - 1;
			int bottom = this.ClientRectangle.Bottom - 1;
			Pen pen = new Pen(_borderColor);

			// The screen cursor position is mapped to client coordinates before it is tested
			// against the panel's area.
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

		protected override void OnSizeChanged(System.EventArgs e)
		{
			this.Refresh();
			base.OnSizeChanged(e);
		}

		protected override void OnMouseEnter(System.EventArgs e)
		{
			// These refreshes make OnPaint re-run the hover test as the pointer crosses the
			// panel's edge.
			this.Refresh();
			base.OnMouseEnter(e);
		}

		protected override void OnMouseLeave(System.EventArgs e)
		{
			this.Refresh();
			base.OnMouseLeave(e);
		}

		/// <summary>
		/// 使用済みのリソースをすべてクリーンアップします。
		/// </summary>
		/// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、マネージド リソースを破棄しない場合は false を指定します。</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code

		/// <summary>
		/// デザイナー サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディターで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}
		#endregion
	}
}
