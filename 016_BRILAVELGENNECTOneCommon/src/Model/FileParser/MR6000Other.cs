/*
 * Gives the files it is created for the base header with only the title taken from resources, or
 * the untouched base header when the file is missing.
 */
using System.IO;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    public class MR6000Other : Parser
    {
        public MR6000Other(string file, string serial, string model) : base(file, serial, model)
        {

        }

        public override CommonHeader Parse()
        {
            CommonHeader header = base.Parse();
            if (!File.Exists(filePath))
            {
                return header;
            }

            header.Title = Resources.Txt_Title_MR6000Other;

            return header;
        }
    }
}
