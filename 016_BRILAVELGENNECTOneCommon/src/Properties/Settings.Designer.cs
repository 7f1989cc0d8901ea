namespace BRILAVEL.GENNECT.One.Common.Properties {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "15.9.0.0")]
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("{\"function_map\":[{\"Key\":0,\"Value\":{\"interface_map\":[{\"Key\":4,\"Value\":[]},{" +
            "\"Key\":3,\"Value\":[]},{\"Key\":1,\"Value\":[]},{\"Key\":0,\"Value\":[]},{\"Key\":2,\"Value\":[\"LR8400\",\"L" +
            "R8401\",\"LR8402\",\"LR8410\",\"LR8416\",\"LR8450\",\"PQ3100\",\"PQ3198\",\"PW3360\",\"PW3365\",\"PW3390" +
            "\",\"3390\",\"PW6001\",\"MR6000\"]}]}},{\"Key\":1,\"Value\":{\"interface_map\":[{\"Key\":4,\"Value\":[]},{" +
            "\"Key\":3,\"Value\":[]},{\"Key\":1,\"Value\":[]},{\"Key\":0,\"Value\":[\"3554\",\"BT3554\",\"BIT\"]},{\"Key\"" +
            ":2,\"Value\":[\"PQ3100\"]}]}},{\"Key\":2,\"Value\":{\"interface_map\":[{\"Key\":4,\"Value\":[]},{\"Key\":3" +
            ",\"Value\":[]},{\"Key\":1,\"Value\":[]},{\"Key\":0,\"Value\":[\"3554\",\"BT3554\",\"BIT\"]},{\"Key\":2,\"Valu" +
            "e\":[]}]}},{\"Key\":3,\"Value\":{\"interface_map\":[{\"Key\":4,\"Value\":[]},{\"Key\":3,\"Value\":[]},{\"Key" +
            "\":1,\"Value\":[]},{\"Key\":0,\"Value\":[\"3554\",\"BT3554\",\"BIT\"]},{\"Key\":2,\"Value\":[\"LR8400\",\"LR8" +
            "401\",\"LR8402\",\"LR8410\",\"LR8416\",\"LR8450\",\"PQ3100\",\"PQ3198\",\"PW3360\",\"PW3365\",\"PW3390\",\"" +
            "3390\",\"PW6001\",\"MR6000\"]}]}},{\"Key\":4,\"Value\":{\"interface_map\":[{\"Key\":4,\"Value\":[]},{\"Key\"" +
            ":3,\"Value\":[]},{\"Key\":1,\"Value\":[]},{\"Key\":0,\"Value\":[]},{\"Key\":2,\"Value\":[\"LR8400\",\"LR8401" +
            "\",\"LR8402\",\"LR8410\",\"LR8416\",\"LR8450\",\"PQ3100\",\"PQ3198\",\"PW3360\",\"PW3365\",\"MR6000\"]}]}}" +
            ",{\"Key\":5,\"Value\":{\"interface_map\":[{\"Key\":4,\"Value\":[]},{\"Key\":3,\"Value\":[]},{\"Key\":1,\"Va" +
            "lue\":[]},{\"Key\":0,\"Value\":[]},{\"Key\":2,\"Value\":[\"LR8400\",\"LR8401\",\"LR8402\",\"LR8410\",\"LR84" +
            "16\",\"LR8450\",\"PQ3100\",\"PQ3198\",\"PW3360\",\"PW3365\",\"MR6000\",\"PW3390\",\"3390\",\"PW6001\"]}]}}," +
            "{\"Key\":6,\"Value\":{\"interface_map\":[{\"Key\":4,\"Value\":[]},{\"Key\":3,\"Value\":[]},{\"Key\":1,\"Valu" +
            "e\":[]},{\"Key\":0,\"Value\":[]},{\"Key\":2,\"Value\":[\"LR8400\",\"LR8401\",\"LR8402\",\"LR8410\",\"LR8416" +
            "\",\"LR8450\",\"PQ3100\",\"PQ3198\",\"PW3360\",\"PW3365\",\"PW3390\",\"3390\",\"PW6001\",\"MR6000\"]}]}},{" +
            "\"Key\":7,\"Value\":{\"interface_map\":[{\"Key\":4,\"Value\":[]},{\"Key\":3,\"Value\":[]},{\"Key\":1,\"Valu" +
            "e\":[]},{\"Key\":0,\"Value\":[\"3554\",\"BT3554\",\"BIT\"]},{\"Key\":2,\"Value\":[\"LR8400\",\"LR8401\",\"LR8" +
            "402\",\"LR8410\",\"LR8416\",\"LR8450\",\"PQ3100\",\"PQ3198\",\"PW3360\",\"PW3365\",\"MR6000\",\"PW6001\",\"PW" +
            "3390\",\"3390\"]}]}}]}")]
        public string jsonFunctionInstrumentDefine {
            get {
                return ((string)(this["jsonFunctionInstrumentDefine"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("{\"function_map\":[{\"Key\":0,\"Value\":{\"compatible_version_map\":[{\"Key\":\"LR8400\"," +
            "\"Value\":{\"major\":1,\"minor_1\":21,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8401\",\"Value\":{\"major" +
            "\":1,\"minor_1\":21,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8402\",\"Value\":{\"major\":1,\"minor_1\":21" +
            ",\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8410\",\"Value\":{\"major\":1,\"minor_1\":1,\"minor_2\":0,\"minor_" +
            "3\":0}},{\"Key\":\"LR8416\",\"Value\":{\"major\":1,\"minor_1\":1,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR" +
            "8450\",\"Value\":{\"major\":1,\"minor_1\":20,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PQ3100\",\"Value\":{\"major" +
            "\":1,\"minor_1\":2,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PQ3198\",\"Value\":{\"major\":1,\"minor_1\":10,\"mino" +
            "r_2\":0,\"minor_3\":0}},{\"Key\":\"PW3360\",\"Value\":{\"major\":1,\"minor_1\":1,\"minor_2\":0,\"minor_3\":0}}," +
            "{\"Key\":\"PW3365\",\"Value\":{\"major\":1,\"minor_1\":1,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW3390\",\"Va" +
            "lue\":{\"major\":2,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"3390\",\"Value\":{\"major\":1,\"mino" +
            "r_1\":9,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW6001\",\"Value\":{\"major\":3,\"minor_1\":2,\"minor_2\":0,\"minor_" +
            "3\":0}},{\"Key\":\"MR6000\",\"Value\":{\"major\":2,\"minor_1\":12,\"minor_2\":0,\"minor_3\":0}}]}},{\"Key\":1" +
            ",\"Value\":{\"compatible_version_map\":[{\"Key\":\"3554\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"min" +
            "or_3\":0}},{\"Key\":\"BT3554\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"B" +
            "IT\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PQ3100\",\"Value\":{\"major" +
            "\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PQ3198\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2" +
            "\":0,\"minor_3\":0}}]}},{\"Key\":2,\"Value\":{\"compatible_version_map\":[{\"Key\":\"3554\",\"Value\":{\"major" +
            "\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"BT3554\",\"Value\":{\"major\":0,\"minor_1\":0,\"mino" +
            "r_2\":0,\"minor_3\":0}},{\"Key\":\"BIT\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}}]}}" +
            ",{\"Key\":3,\"Value\":{\"compatible_version_map\":[{\"Key\":\"3554\",\"Value\":{\"major\":0,\"minor_1\":0,\"mino" +
            "r_2\":0,\"minor_3\":0}},{\"Key\":\"BT3554\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}}," +
            "{\"Key\":\"BIT\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8400\",\"Value" +
            "\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8401\",\"Value\":{\"major\":0,\"minor" +
            "_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8402\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"mi" +
            "nor_3\":0}},{\"Key\":\"LR8410\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR" +
            "8416\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8450\",\"Value\":{\"major" +
            "\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PQ3100\",\"Value\":{\"major\":0,\"minor_1\":0,\"mino" +
            "r_2\":0,\"minor_3\":0}},{\"Key\":\"PQ3198\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}}," +
            "{\"Key\":\"PW3360\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW3365\",\"" +
            "Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW3390\",\"Value\":{\"major\":0,\"minor" +
            "_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"3390\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"min" +
            "or_3\":0}},{\"Key\":\"PW6001\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"MR" +
            "6000\",\"Value\":{\"major\":0,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}}]}},{\"Key\":4,\"Value\":{\"compatib" +
            "le_version_map\":[{\"Key\":\"LR8400\",\"Value\":{\"major\":1,\"minor_1\":28,\"minor_2\":0,\"minor_3\":0}},{\"" +
            "Key\":\"LR8401\",\"Value\":{\"major\":1,\"minor_1\":28,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8402\",\"Val" +
            "ue\":{\"major\":1,\"minor_1\":28,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8410\",\"Value\":{\"major\":1,\"min" +
            "or_1\":1,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8416\",\"Value\":{\"major\":1,\"minor_1\":1,\"minor_2\":0,\"m" +
            "inor_3\":0}},{\"Key\":\"LR8450\",\"Value\":{\"major\":1,\"minor_1\":20,\"minor_2\":0,\"minor_3\":0}},{\"Key\":" +
            "\"PQ3100\",\"Value\":{\"major\":2,\"minor_1\":30,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PQ3198\",\"Value\":{" +
            "\"major\":1,\"minor_1\":10,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW3360\",\"Value\":{\"major\":3,\"minor_1\"" +
            ":20,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW3365\",\"Value\":{\"major\":2,\"minor_1\":10,\"minor_2\":0,\"minor_" +
            "3\":0}},{\"Key\":\"MR6000\",\"Value\":{\"major\":2,\"minor_1\":10,\"minor_2\":0,\"minor_3\":0}}]}},{\"Key\":" +
            "5,\"Value\":{\"compatible_version_map\":[{\"Key\":\"LR8400\",\"Value\":{\"major\":1,\"minor_1\":28,\"minor_2\":0,\"" +
            "minor_3\":0}},{\"Key\":\"LR8401\",\"Value\":{\"major\":1,\"minor_1\":28,\"minor_2\":0,\"minor_3\":0}},{\"Key\"" +
            ":\"LR8402\",\"Value\":{\"major\":1,\"minor_1\":28,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8410\",\"Value\":{\"" +
            "major\":1,\"minor_1\":40,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8416\",\"Value\":{\"major\":1,\"minor_1\":40,\"" +
            "minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8450\",\"Value\":{\"major\":1,\"minor_1\":20,\"minor_2\":0,\"minor_3\":0" +
            "}},{\"Key\":\"PQ3100\",\"Value\":{\"major\":1,\"minor_1\":2,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PQ3198\",\"" +
            "Value\":{\"major\":1,\"minor_1\":1,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW3360\",\"Value\":{\"major\":1,\"minor" +
            "_1\":1,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW3365\",\"Value\":{\"major\":1,\"minor_1\":1,\"minor_2\":0,\"mino" +
            "r_3\":0}},{\"Key\":\"MR6000\",\"Value\":{\"major\":2,\"minor_1\":10,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW" +
            "3390\",\"Value\":{\"major\":2,\"minor_1\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"3390\",\"Value\":{\"major\"" +
            ":1,\"minor_1\":9,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW6001\",\"Value\":{\"major\":3,\"minor_1\":2,\"minor_2" +
            "\":0,\"minor_3\":0}}]}},{\"Key\":6,\"Value\":{\"compatible_version_map\":[{\"Key\":\"LR8400\",\"Value\":{\"major\"" +
            ":1,\"minor_1\":21,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8401\",\"Value\":{\"major\":1,\"minor_1\":21,\"minor_2" +
            "\":0,\"minor_3\":0}},{\"Key\":\"LR8402\",\"Value\":{\"major\":1,\"minor_1\":21,\"minor_2\":0,\"minor_3\":0}},{\"Ke" +
            "y\":\"LR8410\",\"Value\":{\"major\":1,\"minor_1\":1,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8416\",\"Value\":{\"" +
            "major\":1,\"minor_1\":1,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8450\",\"Value\":{\"major\":1,\"minor_1\":20,\"m" +
            "inor_2\":0,\"minor_3\":0}},{\"Key\":\"PQ3100\",\"Value\":{\"major\":2,\"minor_1\":10,\"minor_2\":0,\"minor_3\":0}}," +
            "{\"Key\":\"PQ3198\",\"Value\":{\"major\":1,\"minor_1\":1,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW3360\",\"Valu" +
            "e\":{\"major\":3,\"minor_1\":10,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW3365\",\"Value\":{\"major\":2,\"minor_1" +
            "\":0,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW3390\",\"Value\":{\"major\":2,\"minor_1\":0,\"minor_2\":0,\"minor_3" +
            "\":0}},{\"Key\":\"3390\",\"Value\":{\"major\":1,\"minor_1\":9,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW6001\",\"V" +
            "alue\":{\"major\":3,\"minor_1\":2,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"MR6000\",\"Value\":{\"major\":2,\"minor_1\"" +
            ":12,\"minor_2\":0,\"minor_3\":0}}]}},{\"Key\":7,\"Value\":{\"compatible_version_map\":[{\"Key\":\"LR8400\",\"Val" +
            "ue\":{\"major\":1,\"minor_1\":28,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8401\",\"Value\":{\"major\":1,\"minor_" +
            "1\":28,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8402\",\"Value\":{\"major\":1,\"minor_1\":28,\"minor_2\":0,\"mino" +
            "r_3\":0}},{\"Key\":\"LR8410\",\"Value\":{\"major\":1,\"minor_1\":40,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR84" +
            "16\",\"Value\":{\"major\":1,\"minor_1\":40,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"LR8450\",\"Value\":{\"major" +
            "\":1,\"minor_1\":20,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PQ3100\",\"Value\":{\"major\":1,\"minor_1\":2,\"minor_2" +
            "\":0,\"minor_3\":0}},{\"Key\":\"PQ3198\",\"Value\":{\"major\":1,\"minor_1\":10,\"minor_2\":0,\"minor_3\":0}},{\"Key" +
            "\":\"PW3360\",\"Value\":{\"major\":3,\"minor_1\":20,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW3365\",\"Value\":{" +
            "\"major\":2,\"minor_1\":10,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"MR6000\",\"Value\":{\"major\":2,\"minor_1\":10,\"" +
            "minor_2\":0,\"minor_3\":0}},{\"Key\":\"PW6001\",\"Value\":{\"major\":3,\"minor_1\":2,\"minor_2\":0,\"minor_3\":0}}" +
            ",{\"Key\":\"PW3390\",\"Value\":{\"major\":2,\"minor_1\":1,\"minor_2\":0,\"minor_3\":0}},{\"Key\":\"3390\",\"Value" +
            "\":{\"major\":1,\"minor_1\":9,\"minor_2\":0,\"minor_3\":0}}]}}]}")]
        public string jsonFunctionCompatibleVersionDefine {
            get {
                return ((string)(this["jsonFunctionCompatibleVersionDefine"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("[{\"instrument_port\":\"PW6001\",\"is_default_port\":true,\"port_item_type\":0},{\"" +
            "instrument_port\":\"PQ3100\",\"is_default_port\":true,\"port_item_type\":0},{\"instrument_port\":\"PW3360" +
            "\",\"is_default_port\":true,\"port_item_type\":0},{\"instrument_port\":\"PW3365\",\"is_default_port\":tru" +
            "e,\"port_item_type\":0},{\"instrument_port\":\"3390\",\"is_default_port\":true,\"port_item_type\":0},{\"i" +
            "nstrument_port\":\"PW3390\",\"is_default_port\":true,\"port_item_type\":0},{\"instrument_port\":\"MR6000" +
            "\",\"is_default_port\":true,\"port_item_type\":0},{\"instrument_port\":\"PQ3198\",\"is_default_port\":true" +
            ",\"port_item_type\":0},{\"instrument_port\":\"LR8401\",\"is_default_port\":true,\"port_item_type\":0},{\"" +
            "instrument_port\":\"LR8400\",\"is_default_port\":true,\"port_item_type\":0},{\"instrument_port\":\"LR8402" +
            "\",\"is_default_port\":true,\"port_item_type\":0},{\"instrument_port\":\"LR8410\",\"is_default_port\":true" +
            ",\"port_item_type\":0},{\"instrument_port\":\"LR8416\",\"is_default_port\":true,\"port_item_type\":0},{\"" +
            "instrument_port\":\"LR8450\",\"is_default_port\":true,\"port_item_type\":0},{\"instrument_port\":\"Manual" +
            "\",\"is_default_port\":true,\"port_item_type\":-3},{\"instrument_port\":\"\",\"is_default_port\":true,\"p" +
            "ort_item_type\":-1}]")]
        public string InstrumentPortItemDefaultRepository {
            get {
                return ((string)(this["InstrumentPortItemDefaultRepository"]));
            }
        }
    }
}
