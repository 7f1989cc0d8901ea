using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Gui.Winforms.Textbox;
using Xunit;

namespace CSharpTests.P001
{
    // GUI tests of 001 run one after another (WinForms under Mono is single-threaded)
    [Collection("P001")]
    public class WatermarkTextBoxTests
    {
        // true while the watermark text is drawn over the box (the control's own record of it)
        private static bool WatermarkShown(CustomWatermarkTextBox box)
        {
            FieldInfo cleaned = typeof(CustomWatermarkTextBox).GetField("isWatermarkCleaned", BindingFlags.NonPublic | BindingFlags.Instance);
            return !(bool)cleaned.GetValue(box);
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
            using (var form = new Form { StartPosition = FormStartPosition.Manual, Location = new Point(10, 10), ClientSize = new Size(300, 60) })
            {
                var box = new WatermarkTextBox { WatermarkText = "Channel name", Location = new Point(10, 10), Width = 250 };
                form.Controls.Add(box);
                form.Show();
                Pump();
                box.Invalidate();
                Pump();
                Assert.True(WatermarkShown(box));

                box.Text = "CH1";
                Pump();
                Assert.False(WatermarkShown(box));

                // emptied again: the watermark comes back
                box.Text = string.Empty;
                Pump();
                Assert.True(WatermarkShown(box));
            }
        }
    }
}
