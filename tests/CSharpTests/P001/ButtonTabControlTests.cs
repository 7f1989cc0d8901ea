/*
 * Checks that UcButtonTabControl keeps a page chosen before the control is shown, and that
 * clicking a tab button changes SelectedPage. The two radio buttons are looked up by name only
 * after the form is shown and its messages are pumped, so they can be read.
 */
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Gui.Winforms.Container;
using Xunit;

namespace CSharpTests.P001
{
    // GUI tests of 001 run one after another (WinForms under Mono is single-threaded)
    [Collection("P001")]
    public class ButtonTabControlTests
    {
        [Fact]
        public void KeepsThePageSetBeforeShowingAndReportsTheClickedPage()
        {
            using (var form = new Form())
            using (var tabs = new UcButtonTabControl())
            {
                // Set while the control is on no form yet. Reading Right back after showing shows
                // that creating the window does not reset the choice.
                tabs.SelectedPage = UcButtonTabControl.PageId.Right;
                form.Controls.Add(tabs);
                form.Show();
                Application.DoEvents();
                var left = (RadioButton)tabs.Controls.Find("tbBtnLeft", true)[0];
                var right = (RadioButton)tabs.Controls.Find("tbBtnRight", true)[0];
                Assert.Equal(UcButtonTabControl.PageId.Right, tabs.SelectedPage);
                Assert.True(right.Checked);

                // PerformClick goes through the button's own click handling, so this is the path a
                // user's click takes.
                left.PerformClick();
                Assert.Equal(UcButtonTabControl.PageId.Left, tabs.SelectedPage);
            }
        }
    }
}
