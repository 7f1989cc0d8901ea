namespace BRILAVEL.GENNECT.One.Gui.Winforms.Textbox
{
    /// <summary>
    /// Text box showing a watermark text while empty (the name the forms use for CustomWatermarkTextBox).
    /// </summary>
    public class WatermarkTextBox : CustomWatermarkTextBox
    {
    }
}
