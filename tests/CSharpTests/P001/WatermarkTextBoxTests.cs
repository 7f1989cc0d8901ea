using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Gui.Winforms.Textbox;
using Xunit;

namespace CSharpTests.P001
{
    // GUI tests of 001 run one after another (WinForms under Mono is single-threaded)
    [Collection("P001")]
    public class WatermarkTextBoxTests
    {
        // Counts the pixels of the watermark colour (pure red) drawn in the box on the screen.
        private static int RedPixels(Control box)
        {
            Rectangle rect = box.RectangleToScreen(box.ClientRectangle);
            using (var bmp = new Bitmap(rect.Width, rect.Height))
            {
                using (var g = Graphics.FromImage(bmp))
                {
                    g.CopyFromScreen(rect.Location, Point.Empty, rect.Size);
                }
                int count = 0;
                for (int x = 0; x < bmp.Width; x++)
                    for (int y = 0; y < bmp.Height; y++)
                    {
                        Color c = bmp.GetPixel(x, y);
                        if (c.R > 150 && c.G < 100 && c.B < 100) count++;
                    }
                return count;
            }
        }

        private static void Pump()
        {
            for (int i = 0; i < 20; i++)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(20);
            }
        }

        [Fact]
        public void WatermarkIsDrawnWhileTheBoxIsEmptyAndGoesWhenTextIsTyped()
        {
            using (var form = new Form { StartPosition = FormStartPosition.Manual, Location = new Point(10, 10), ClientSize = new Size(300, 60), TopMost = true })
            {
                var box = new WatermarkTextBox { WatermarkText = "WWWWWWWW", WatermarkColor = Color.Red, Location = new Point(10, 10), Width = 250 };
                form.Controls.Add(box);
                form.Show();
                Pump();
                box.Invalidate();
                Pump();
                Assert.True(RedPixels(box) > 10);

                box.Text = "abc";
                Pump();
                Assert.Equal(0, RedPixels(box));
            }
        }
    }
}
