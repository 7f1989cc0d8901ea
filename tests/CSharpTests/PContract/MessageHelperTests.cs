using System.Windows.Forms;
using PluginContract.Helper;
using Xunit;

namespace CSharpTests.PContract
{
    [Collection("PluginForms")]
    public class MessageHelperTests
    {
        [Fact]
        public void MessageHelperShowsItsBoxAndReturnsTheButtonPressed()
        {
            using (var answerer = new DialogAnswerer("No"))
            {
                Assert.Equal(DialogResult.No, MessageHelper.ShowMsgWarning_YesNoCancel("Keep the data?"));
                Assert.Equal(new[] { MessageHelper.CaptionWarning }, answerer.Seen);
            }
        }
    }
}
