/*
 * Parses the instrument identification line of a CSV header into company, model, version and
 * serial, and classifies the model as one of two recognised instrument types or as Unknown. One
 * constructor parses a raw line through GetIdn; the other takes parts that are already split.
 * ToString joins the parts back as "company model(version),serial".
 */
using System;
using System.Linq;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    public class DCsvIdn
    {
        public string Comapny { get; private set; }
        public string Model { get; private set; }
        public string Version { get; private set; }

        public string Serial { get; private set; }

        public InstrumentType InstrumentType { get; private set; }


        public DCsvIdn(string strIdn)
        {
            InstrumentType idn;
            string instrument;
            string company;
            string serial;
            string version;
            // GetIdn's success flag is not checked. On a line it cannot parse, every text field
            // stays empty and InstrumentType stays Unknown.
            GetIdn(strIdn, out idn, out instrument, out company, out serial,out version);
            this.Comapny = company;
            this.Model = instrument;

            this.Version = version;
            this.Serial = serial;
            this.InstrumentType = idn;
        }

        public DCsvIdn(string company, string instrument,string version, string serial)
        {
            this.Comapny = company;
            this.Model = instrument;
            this.Version = version;
            this.Serial = serial;
            this.InstrumentType = InstrumentType.Unknown;

            // Matching here is by case-sensitive substring, while GetIdn upper-cases the model
            // before it tests the same codes.
            if (instrument.Contains("PW3360"))
            {
                this.InstrumentType = InstrumentType.PW3360;
            }
            else if (instrument.Contains("PW3365"))
            {
                this.InstrumentType = InstrumentType.PW3365;
            }
            else
            {
                this.InstrumentType = InstrumentType.Unknown;
            }

            }

        public override string ToString()
        {
            return string.Format("{0} {1}({2}),{3}", Comapny,Model,Version,Serial);
        }

        private bool GetIdn(string strIdn,out InstrumentType instrumentType, out string model,out string company,out string serial,out string version)
        {
            instrumentType = InstrumentType.Unknown;
            model = string.Empty;
            company= string.Empty;
            serial = string.Empty;
            version = string.Empty;

            if (string.IsNullOrEmpty(strIdn))
            {
                return false;
            }
            // At least two comma fields are needed: the first holds the company and model, the
            // second the serial.
            string[] strWords = strIdn.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            if (strWords == null || strWords.Length < 2)
            {
                return false;
            }

            // Only the first two space-separated tokens are used: the company, then a token such
            // as ABC-1(V1.0).
            string[] strCompanyInstrument = strWords[0].Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);

            if (strCompanyInstrument == null || strCompanyInstrument.Length<2)
            {
                return false;
            }

            //PW3360-21(V2.48 207 

            company = strCompanyInstrument[0].Trim(new char[] { ' ', '"' });

            // The model is the text before the first '(' and the version is the text inside the
            // parentheses, so ABC-1(V1.0) gives ABC-1 and V1.0. A token without '(' or ')' gives
            // an empty model or version, because a failed Match has an empty Value.
            Match matchInsrument = Regex.Match(strCompanyInstrument[1], "^.*?(?=\\()");
            Match matchVersion = Regex.Match(strCompanyInstrument[1], "(?<=\\().*?(?=\\))");

            model = matchInsrument.Value.Trim().ToUpperInvariant();
            version = matchVersion.Value.Trim();

            // Trim removes any space, S, /, N or . from both ends, so " S/N.1234" gives 1234. A
            // serial that itself begins or ends with one of these characters loses that character
            // too.
            serial = strWords[1].Trim(new char[] { ' ', 'S', '/', 'N', '.' });

            if (model.Contains("PW3360"))
            {
                instrumentType = InstrumentType.PW3360;
            }
            else if (model.Contains("PW3365"))
            {
                instrumentType = InstrumentType.PW3365;
            }
            else
            {
                instrumentType = InstrumentType.Unknown;
            }

            return true;
        }
    }
}
