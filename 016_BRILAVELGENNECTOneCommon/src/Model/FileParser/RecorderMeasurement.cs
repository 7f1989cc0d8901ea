/*
 * Builds a header for recorder measurement files without reading their contents; beyond the base
 * header, only the title is set.
 */
using System.IO;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    public class RecorderMeasurement : Parser
    {
        public RecorderMeasurement(string file, string serial, string model) 
            : base(file, serial, model)
        {
        }

        public override CommonHeader Parse()
        {
            var header = base.Parse();
            if (!File.Exists(filePath)) return header;

            header.Title = Resources.Txt_Title_RecorderMeasure;
            // Added for every existing file, because no content is parsed here.
            header.Additional.Add("Parse_Error");

            return header;
        }
    }
}
