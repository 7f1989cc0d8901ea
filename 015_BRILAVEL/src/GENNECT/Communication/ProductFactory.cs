/*
 * Builds the product object for a model by matching the start of the model string, passing every
 * argument through unchanged. A model with no known prefix gives null, so callers must check the
 * result.
 */
using System;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.Communication
{
    public class ProductFactory
    {
            public static ProductBase Create(string compamy, string model, string serial , string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration)
            {
                // Branches are tried in order and the first prefix match wins. A model with extra
                // trailing characters still maps to its base class, and two different prefixes
                // lead to the same class further down.
                if (model.StartsWith("LR840"))
                    return new LR8400(compamy, model, serial, version, connection, commonConfiguration);
                else if (model.StartsWith("LR841"))
                    return new LR8410(compamy, model, serial, version, connection, commonConfiguration);
                else if (model.StartsWith("LR845"))
                    return new LR8450(compamy, model, serial, version, connection, commonConfiguration);
                else if (model.StartsWith("PQ3100"))
                    return new PQ3100(compamy, model, serial, version, connection, commonConfiguration);
                else if(model.StartsWith("PQ3198"))
                    return new PQ3198(compamy, model, serial, version, connection, commonConfiguration);
                else if (model.StartsWith("PW3360"))
                    return new PW3360(compamy, model, serial, version, connection, commonConfiguration);
                else if (model.StartsWith("PW3365"))
                    return new PW3365(compamy, model, serial, version, connection, commonConfiguration);
                else if (model.StartsWith("PW3390"))
                    return new PW3390(compamy, model, serial, version, connection, commonConfiguration);
                else if (model.StartsWith("3390"))
                    return new PW3390(compamy, model, serial, version, connection, commonConfiguration);
                else if (model.StartsWith("PW6001"))
                    return new PW6001(compamy, model, serial, version, connection, commonConfiguration);
                else if (model.StartsWith("MR6000"))
                    return new MR6000(compamy, model, serial, version, connection, commonConfiguration);
                else 
                    return null;
            }
    }
}
