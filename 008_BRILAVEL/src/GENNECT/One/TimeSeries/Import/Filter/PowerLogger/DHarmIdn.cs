/*
 * Parses an instrument identification string made of a company, a model with its version in
 * parentheses, a comma and a serial. The model is classified as PW3360, PW3365 or Unknown by
 * substring match. A second constructor accepts the parts already split and applies the same
 * classification, and ToString rebuilds the combined form.
 */
using System;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
   public class DHarmIdn {
    public string Comapny { get; private set; }
    public string Model { get; private set; }
    public string Version { get; private set; }
    public string Serial { get; private set; }
    public InstrumentType InstrumentType { get; private set; }

    /// <summary>
    /// Example: "Co PW3360(V1.00),1234" gives company Co, model PW3360, version V1.00 and serial
    /// 1234. GetIdn's bool result is not checked, so malformed input yields empty strings and
    /// Unknown rather than an error.
    /// </summary>
    public DHarmIdn( string strIdn ) {
      GetIdn( strIdn, out InstrumentType type, out string model, out string company, out string serial, out string version );
      this.Comapny = company;
      this.Model = model;
      this.Version = version;
      this.Serial = serial;
      this.InstrumentType = type;
    }

    /// <summary>
    /// Unlike GetIdn, this constructor matches instrument as given, without upper-casing it, so the
    /// test is case-sensitive.
    /// </summary>
    public DHarmIdn( string company, string instrument, string version, string serial ) {
      this.Comapny = company;
      this.Model = instrument;
      this.Version = version;
      this.Serial = serial;
      this.InstrumentType = InstrumentType.Unknown;

      if( instrument.Contains( "PW3360" ) ) {
        InstrumentType = InstrumentType.PW3360;
      } else if( instrument.Contains( "PW3365" ) ) {
        InstrumentType = InstrumentType.PW3365;
      } else {
        InstrumentType = InstrumentType.Unknown;
      }
    }

    public override string ToString() {
      return string.Format( "{0} {1}({2}),{3}", this.Comapny, this.Model, this.Version, this.Serial );
    }
    /// <summary>
    /// Only the first space-separated word becomes the company, and only the second word is
    /// searched for model and version. If that word has no '(', both regexes fail, the model stays
    /// empty and the type is Unknown.
    /// </summary>
    private bool GetIdn( string strIdn, out InstrumentType instrumentType, out string model, out string company, out string serial, out string version ) {
      instrumentType = InstrumentType.Unknown;
      model = string.Empty;
      company = string.Empty;
      serial = string.Empty;
      version = string.Empty;

      if( string.IsNullOrEmpty( strIdn ) ) {
        return false;
      }

      var idns = strIdn.Split( new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries );
      if( idns == null || idns.Length < 2 ) {
        return false;
      }

      var infs = idns[0].Split( new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries );
      if( infs == null || infs.Length < 2 ) {
        return false;
      }

      company = infs[0].Trim();

      var regModel = System.Text.RegularExpressions.Regex.Match( infs[1], @"^.*?(?=\()" );
      var regVersion = System.Text.RegularExpressions.Regex.Match( infs[1], @"(?<=\().*?(?=\))" );

      model = regModel.Value.Trim().ToUpperInvariant();
      version = regVersion.Value.Trim();
      // Only the second comma field becomes the serial, with trailing spaces, CR, LF and NUL
      // stripped.
      serial = idns[1].TrimEnd( new char[] { ' ', '\r', '\n', '\0' } );

      if( model.Contains( "PW3360" ) ) {
        instrumentType = InstrumentType.PW3360;
      } else if( model.Contains( "PW3365" ) ) {
        instrumentType = InstrumentType.PW3365;
      } else {
        instrumentType = InstrumentType.Unknown;
      }
      return true;
    }
  }
}
