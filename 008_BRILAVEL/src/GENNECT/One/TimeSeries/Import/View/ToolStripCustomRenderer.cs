/*
 * Renders ToolStrip item text, drawing status-label text itself with an ellipsis when it is cut
 * off.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.View
{
    using System.Drawing;
    using System.Windows.Forms;

    public class ToolStripCustomRenderer : ToolStripProfessionalRenderer
    {
        /// <summary>
        /// ToolStripStatusLabel 以外のコントロールはそのまま描画する
        /// </summary>
        /// <param name="e"></param>
        protected override void OnRenderItemText(ToolStripItemTextRenderEventArgs e)
        {
            if (e.Item is ToolStripStatusLabel)
            {
                // EndEllipsis shortens text that is too long for the label and ends it with "...",
                // and the transparent background leaves the strip's own background showing.
                TextRenderer.DrawText(e.Graphics, e.Text, e.TextFont, e.TextRectangle, e.TextColor, Color.Transparent, e.TextFormat | TextFormatFlags.EndEllipsis);
                return;
            }
            base.OnRenderItemText(e);
        }
    }
}
