// Interim: the power instrument drivers (issue 6) are not built yet; ProductFactory names them.
using System.Collections.Generic;
namespace BRILAVEL.GENNECT.Communication
{
    public class PW3360 : PowerLoggerBase { public PW3360(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration) : base(company, model, serial, version, connection, commonConfiguration) { } }
    public class PW3365 : PowerLoggerBase { public PW3365(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration) : base(company, model, serial, version, connection, commonConfiguration) { } }
    public class PW3390 : PowerAnalyzerBase { public PW3390(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration) : base(company, model, serial, version, connection, commonConfiguration) { } }
    public class PW6001 : PowerAnalyzerBase { public PW6001(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration) : base(company, model, serial, version, connection, commonConfiguration) { } }
    public class PQ3100 : PowerMeterBase { public PQ3100(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration) : base(company, model, serial, version, connection, commonConfiguration) { } }
}
