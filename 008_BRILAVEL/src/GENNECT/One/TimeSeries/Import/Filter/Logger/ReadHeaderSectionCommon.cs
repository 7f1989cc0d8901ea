/*
 * Holds one memory section's identifier, address and size, each as text and as an int;
 * ReadHeaderCommon.MemSectionSetArr keeps a list of these.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    public class ReadHeaderSectionCommon
    {
        public string MemSectionId_Use { get; set; }
        public string MemSectionAddressString_Use { get; set; }
        public int MemSectionAddressInt_Use { get; set; }
        public string MemSectionSizeString_Use { get; set; }
        public int MemSectionSizeInt_Use { get; set; }

        public ReadHeaderSectionCommon()
        {
        }
    }
}
