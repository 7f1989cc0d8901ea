/*
 * Declares LR8400 and LR8410 as subclasses of LR8450 whose constructors pass every argument
 * through unchanged, so both use the LR8450 communication as it is.
 */
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>LR840x(LR8450と同じ通信)</summary>
    public class LR8400 : LR8450
    {
        public LR8400(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration) :
            base(company, model, serial, version, connection, commonConfiguration) { }
    }

    /// <summary>LR841x(LR8450と同じ通信)</summary>
    public class LR8410 : LR8450
    {
        public LR8410(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration) :
            base(company, model, serial, version, connection, commonConfiguration) { }
    }
}
