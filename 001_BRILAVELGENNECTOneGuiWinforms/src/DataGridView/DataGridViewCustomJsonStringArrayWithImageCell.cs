using BRILAVEL.GENNECT.One.Common.Utilities;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
	/// <summary>
	/// Cell that draws a comma-separated list as badge image plus text per item, falling back to
	/// grey watermark text when the formatted value is empty.
	/// </summary>
	internal class DataGridViewCustomJsonStringArrayWithImageCell :
		DataGridViewCustomWatermarkTextBoxCell
	{
		private const int DRAWING_MARGIN = 1;

		private Image mBadgeImage;

		public Image BadgeImage
		{
			get { return mBadgeImage; }
			internal set { mBadgeImage = value; }
		}
		public int ImageAreaWidthHeight { get; set; } = 12;

		public DataGridViewCustomJsonStringArrayWithImageCell() : base()
		{

		}

		public override object Clone()
		{
			DataGridViewCustomJsonStringArrayWithImageCell cloned =
				(DataGridViewCustomJsonStringArrayWithImageCell)base.Clone();

			cloned.BadgeImage = mBadgeImage;

			return cloned;
		}

		protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle, TypeConverter valueTypeConverter, TypeConverter formattedValueTypeConverter, DataGridViewDataErrorContexts context)
		{
			if (cellStyle?.FormatProvider is not null)
			{
				if (cellStyle?.FormatProvider is ICustomFormatter)
				{
					return (cellStyle.FormatProvider as ICustomFormatter)?.Format(cellStyle.Format, value, cellStyle.FormatProvider);
				}
			}

			return base.GetFormattedValue(value, rowIndex, ref cellStyle, valueTypeConverter, formattedValueTypeConverter, context);
		}

		/// <summary>
		/// The watermark branch passes an empty value so the base text cell paints only the
		/// watermark; without a badge image the list is painted as plain text.
		/// </summary>
		protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates cellState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
		{
			// Display watermark text if value is empty.
			if (formattedValue is null ||
				formattedValue == DBNull.Value ||
				string.IsNullOrEmpty(formattedValue.ToString()))
			{
				if (!string.IsNullOrEmpty(WatermarkText))
				{
					cellStyle.Font = new System.Drawing.Font(cellStyle.Font, FontStyle.Regular);
					cellStyle.ForeColor = Color.Gray;
					formattedValue = WatermarkText;
				}

				base.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState,
					string.Empty, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);
			}
			else
			{
				if (mBadgeImage is null)
				{
					value = formattedValue;
					base.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState,
					value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);
					return;
				}

				var internalBounds = GetCellInternalRectangle(cellBounds, advancedBorderStyle);
				var imageBounds = GetImageDrawingRectangle(internalBounds, BadgeImage);
				// Note point is alighment relative, left and top edge is exclusively excluded compared drawn actual.
				var ptDraw = imageBounds.Location;

				var selected = (cellState & DataGridViewElementStates.Selected) == DataGridViewElementStates.Selected;
				Color boundsBkColor;
				if (selected && (paintParts & DataGridViewPaintParts.SelectionBackground) == DataGridViewPaintParts.SelectionBackground) {
					boundsBkColor = cellStyle.SelectionBackColor;
				}
				else {
					boundsBkColor = cellStyle.BackColor;
				}
				Color textColor;
				if (selected && (paintParts & DataGridViewPaintParts.ContentForeground) == DataGridViewPaintParts.ContentForeground) {
					textColor = cellStyle.SelectionForeColor;
				} else {
					textColor = cellStyle.ForeColor;
				}

				// Border paints.
				if ((paintParts & DataGridViewPaintParts.Border) == DataGridViewPaintParts.Border) {
					base.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle);
				}

				// Backgournd paints.
				if ((paintParts & DataGridViewPaintParts.Background) == DataGridViewPaintParts.Background) {
					using(var sb= new SolidBrush(boundsBkColor)) {
						graphics.FillRectangle(sb, internalBounds);
					}
				}
				
				if ((paintParts & DataGridViewPaintParts.ContentForeground) == DataGridViewPaintParts.ContentForeground)
				{
					float maxRightX = cellBounds.Right;

					// Empty entries are dropped, so "a,,b" draws two items and a value of only
					// commas draws nothing.
					List<string> parts = formattedValue?.ToString()?.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries)?.ToList() ?? new List<string>();

					// One loop, one text and image.
					foreach (string part in parts)
					{
						// Determine actual position and bounds for this text and image, and update draw position on if it could be drawn it.
						if (IsExceedingDrawingArea(graphics, imageBounds.Size, cellStyle.Font, part, maxRightX,
							out var actualImageBounds, out var actualTextPoint, ref ptDraw))
						{
							TextRenderer.DrawText(graphics, "..", cellStyle.Font, ptDraw, textColor, boundsBkColor);
							break;
						}
						else
						{
							graphics.DrawImage(mBadgeImage, actualImageBounds);
							TextRenderer.DrawText(graphics, part, cellStyle.Font, actualTextPoint, textColor, boundsBkColor);
						}
					}
				}
			}
		}

		private Rectangle GetCellInternalRectangle(Rectangle cellBounds, DataGridViewAdvancedBorderStyle advancedBorderStyle)
		{
			// Refrect the DataGridViewAdvanecedBorderStyle. All border style assuming LightGray color should not be exsited, thus border style is considered as single.
			var border = this.BorderWidths(advancedBorderStyle);
			return new Rectangle(cellBounds.Left + border.Left, cellBounds.Top + border.Top,
				cellBounds.Width - (border.Left + border.Right), cellBounds.Height - (border.Top + border.Bottom));
		}

		/// <summary>
		/// Shrinks the bounds by DRAWING_MARGIN on each side, caps the square at the inner height
		/// and centres it vertically at the left edge.
		/// </summary>
		private Rectangle GetImageDrawingRectangle(Rectangle internalBounds, Image image)
		{
			internalBounds = new Rectangle(internalBounds.Left + DRAWING_MARGIN, internalBounds.Top + DRAWING_MARGIN,
				internalBounds.Width - DRAWING_MARGIN * 2, internalBounds.Height - DRAWING_MARGIN * 2);

			var imageHeight = ImageAreaWidthHeight;
			var imageWidth = ImageAreaWidthHeight;
			// For a 10 pixel tall inner area and the default 12, the image square becomes 10 by 10
			// so it never overflows the row.
			if (ImageAreaWidthHeight > internalBounds.Height) {
				imageHeight = internalBounds.Height;
				imageWidth = internalBounds.Height;
			}

				var imageX = internalBounds.X;
			var imageY = internalBounds.Y + (internalBounds.Height - imageHeight) / 2;
			var imageArea = new Rectangle(imageX, imageY, imageWidth, imageHeight);

			return ZoomRectangleKeepingAspectRatio(image, imageArea);
		}

		/// <summary>
		/// Scales the image by the smaller of the two ratios; a 24x12 image in a 12x12 area gets
		/// ratio 0.5, giving 12x6, moved down by 3 to centre it.
		/// </summary>
		private Rectangle ZoomRectangleKeepingAspectRatio(Image image, Rectangle imageArea)
		{
			Rectangle destRect = new Rectangle(imageArea.X, imageArea.Y,
				image.Width, image.Height);

			// this gets us the ratio to change area to image or vise versa
			double widthRatio = ((double)imageArea.Width) / image.Width;
			double heightRatio = ((double)imageArea.Height) / image.Height;

			// apply the smaller of the two resulting in the largest we
			// can get while maintaining aspect ratio
			double ratio = widthRatio < heightRatio ? widthRatio : heightRatio;
			destRect.Height = Convert.ToInt32(image.Height * ratio);
			destRect.Width = Convert.ToInt32(image.Width * ratio);

			// this keeps the result at the left edge and centers it vertically
			destRect.X = Convert.ToInt32(imageArea.X);
			destRect.Y += Convert.ToInt32((imageArea.Height - image.Height * ratio) / 2);

			return destRect;
		}

		/// <summary>
		/// Returns true when the image, the text and room for ".." cannot all fit before maxX;
		/// otherwise advances ptDraw past this item.
		/// </summary>
		private bool IsExceedingDrawingArea(Graphics g, Size imageSize, Font font, string text, float maxX, out Rectangle rcImage, out Point ptText, ref Point ptDraw)
		{
			rcImage = new Rectangle(ptDraw.X, ptDraw.Y, imageSize.Width, imageSize.Height);
			ptText = new Point(ptDraw.X, ptDraw.Y);

			// Available rest width for potential drawing.
			float availableWidth = maxX - ptDraw.X;
			// Owing to alignment mode of DataGridView bounds is outerside of square area.
			float imageWidthOwingToPen = imageSize.Width + 2;

			// Two pixels are added to the text width as spacing before the next item.
			float textWidth = (float)g.MeasureString(text, font).Width + 2;
			float widthOwingToPen = (float)g.MeasureString("..", font).Width;

			// Return if a space already consumed or no more drawing area was exceed.
			if (availableWidth <= 0 || availableWidth < (imageWidthOwingToPen + textWidth + widthOwingToPen))
			{
				return true;
			}

			// Update drawing position for next image and text.
			ptText.X += (int)(imageWidthOwingToPen + 0.5 /* Odd number For path. */);
			// Values are rounded to the nearest pixel; image width 12 gives 14 and text width 30.4
			// gives 32, so the next item starts 46 pixels further on.
			ptDraw.X = ptText.X + (int)(textWidth + 0.5 /* Odd number For path. */);
			return false;
		}
	}
}
