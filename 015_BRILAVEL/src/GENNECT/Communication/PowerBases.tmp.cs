namespace BRILAVEL.GENNECT.Communication
{
    public abstract class PowerLoggerBase : ProductBase { protected PowerLoggerBase(string company, string model, string serial, string version, ConnectionBase connection, System.Collections.Generic.Dictionary<string, object> commonConfiguration) : base(company, model, serial, version, commonConfiguration) { } }
    public abstract class PowerAnalyzerBase : ProductBase { protected PowerAnalyzerBase(string company, string model, string serial, string version, ConnectionBase connection, System.Collections.Generic.Dictionary<string, object> commonConfiguration) : base(company, model, serial, version, commonConfiguration) { } }
    public abstract class PowerMeterBase : ProductBase { protected PowerMeterBase(string company, string model, string serial, string version, ConnectionBase connection, System.Collections.Generic.Dictionary<string, object> commonConfiguration) : base(company, model, serial, version, commonConfiguration) { } }
}
