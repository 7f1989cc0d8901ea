/*
 * Supplies the table of which instrument names each application function supports on each
 * connection interface. GetDefine first tries to read that table from the JSON string held in
 * application settings. If the JSON is missing, cannot be parsed, or has no functions, it builds a
 * hard-coded table instead. That table has eight functionality types, and each holds five
 * interface keys with a list of instrument name prefixes. FunctionMap maps a functionality type to
 * an InterfaceInstrumentMap, and InterfaceInstrumentMap maps an interface to its name list. Both
 * dictionaries are created empty by their constructors, so a table can be filled by indexing
 * straight away.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    [DataContract]
    public class FunctionInstrumentDefine
    {
        /// <summary>
        /// Returns the function/interface/instrument table, and the result is never null. On
        /// success the returned object is exactly what the settings JSON described. Any exception,
        /// or a result with a null or empty FunctionMap, sends control to the catch block, which
        /// builds the fallback table. A caller therefore always gets at least one functionality
        /// entry. It cannot tell from the result whether the settings or the fallback were used,
        /// except by the console output the fallback writes.
        /// </summary>
        public static FunctionInstrumentDefine GetDefine()
        {
            FunctionInstrumentDefine sDefine = null;
            try
            {
                // Deserializes the settings string into this class, using the DataMember names
                // "function_map" and "interface_map" as the JSON keys.
                sDefine = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.Deserialize<FunctionInstrumentDefine>(BRILAVEL.GENNECT.One.Common.Properties.Settings.Default.jsonFunctionInstrumentDefine);
                if (sDefine == null || sDefine.FunctionMap == null || sDefine.FunctionMap.Count == 0)
                {
                    // The exception is only a jump into the catch block, so a parsed-but-empty
                    // table and a parse failure both end up on the same fallback path.
                    throw new InvalidProgramException();
                }
            }
            catch
            {
                // The fallback starts from a fresh object rather than patching a partly read one,
                // so nothing from a bad settings value survives.
                sDefine = new FunctionInstrumentDefine();

                // Registers the eight functionality types first, because the interface lists below
                // are added through FunctionMap[...] and would throw KeyNotFoundException on a
                // missing key.
                sDefine.FunctionMap[FunctionalityType.Logging] = new InterfaceInstrumentMap();
                sDefine.FunctionMap[FunctionalityType.Import] = new InterfaceInstrumentMap();
                sDefine.FunctionMap[FunctionalityType.IndividualSetting] = new InterfaceInstrumentMap();
                sDefine.FunctionMap[FunctionalityType.Setting] = new InterfaceInstrumentMap();
                sDefine.FunctionMap[FunctionalityType.Ftp] = new InterfaceInstrumentMap();
                sDefine.FunctionMap[FunctionalityType.RemoteControl] = new InterfaceInstrumentMap();
                sDefine.FunctionMap[FunctionalityType.Monitoring] = new InterfaceInstrumentMap();
                sDefine.FunctionMap[FunctionalityType.FileAcquisition] = new InterfaceInstrumentMap();

                // Every functionality gets all five interface keys, even when the list is empty.
                // Lookups of Gpib, Bt, Rs or Usb therefore find an empty list instead of a missing
                // key. Gpib, Bt and Rs stay empty for every functionality in this fallback.
                sDefine.FunctionMap[FunctionalityType.Logging].InstrumentMap[EInstInterface.Gpib] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Logging].InstrumentMap[EInstInterface.Bt] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Logging].InstrumentMap[EInstInterface.Rs] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Logging].InstrumentMap[EInstInterface.Usb] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Logging].InstrumentMap[EInstInterface.Lan] = new List<string>(new[] {
                    "LR8400",
                    "LR8401",
                    "LR8402",
                    "LR8410",
                    "LR8416",
                    "LR8450",
                    "PQ3100",
                    "PQ3198",
                    "PW3360",
                    "PW3365",
                    "PW3390",
                    "3390",
                    "PW6001",
                    "MR6000",
                });


                sDefine.FunctionMap[FunctionalityType.Import].InstrumentMap[EInstInterface.Gpib] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Import].InstrumentMap[EInstInterface.Bt] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Import].InstrumentMap[EInstInterface.Rs] = new List<string>();
                // The same three-entry USB list appears under Import, IndividualSetting, Setting
                // and FileAcquisition. The other four functionalities have an empty USB list.
                sDefine.FunctionMap[FunctionalityType.Import].InstrumentMap[EInstInterface.Usb] = new List<string>(new[] {
                    "3554",
                    "BT3554",
                    "BIT",
                });
                sDefine.FunctionMap[FunctionalityType.Import].InstrumentMap[EInstInterface.Lan] = new List<string>(new[] {
                    "PQ3100",
                });



                sDefine.FunctionMap[FunctionalityType.IndividualSetting].InstrumentMap[EInstInterface.Gpib] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.IndividualSetting].InstrumentMap[EInstInterface.Bt] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.IndividualSetting].InstrumentMap[EInstInterface.Rs] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.IndividualSetting].InstrumentMap[EInstInterface.Usb] = new List<string>(new[] {
                    "3554",
                    "BT3554",
                    "BIT",
                });
                // An empty LAN list here means no LAN instrument name matches IndividualSetting.
                sDefine.FunctionMap[FunctionalityType.IndividualSetting].InstrumentMap[EInstInterface.Lan] = new List<string>();





                sDefine.FunctionMap[FunctionalityType.Setting].InstrumentMap[EInstInterface.Gpib] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Setting].InstrumentMap[EInstInterface.Bt] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Setting].InstrumentMap[EInstInterface.Rs] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Setting].InstrumentMap[EInstInterface.Usb] = new List<string>(new[] {
                    "3554",
                    "BT3554",
                    "BIT",
                });
                sDefine.FunctionMap[FunctionalityType.Setting].InstrumentMap[EInstInterface.Lan] = new List<string>(new[] {
                    "LR8400",
                    "LR8401",
                    "LR8402",
                    "LR8410",
                    "LR8416",
                    "LR8450",
                    "PQ3100",
                    "PQ3198",
                    "PW3360",
                    "PW3365",
                    "PW3390",
                    "3390",
                    "PW6001",
                    "MR6000",
                });


                sDefine.FunctionMap[FunctionalityType.Ftp].InstrumentMap[EInstInterface.Gpib] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Ftp].InstrumentMap[EInstInterface.Bt] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Ftp].InstrumentMap[EInstInterface.Rs] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Ftp].InstrumentMap[EInstInterface.Usb] = new List<string>();
                // The Ftp LAN list has eleven entries. The Logging, Setting, RemoteControl,
                // Monitoring and FileAcquisition LAN lists each have fourteen, and Import has one.
                sDefine.FunctionMap[FunctionalityType.Ftp].InstrumentMap[EInstInterface.Lan] = new List<string>(new[] {
                    "LR8400",
                    "LR8401",
                    "LR8402",
                    "LR8410",
                    "LR8416",
                    "LR8450",
                    "PQ3100",
                    "PQ3198",
                    "PW3360",
                    "PW3365",
                    "MR6000",
                });


                sDefine.FunctionMap[FunctionalityType.RemoteControl].InstrumentMap[EInstInterface.Gpib] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.RemoteControl].InstrumentMap[EInstInterface.Bt] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.RemoteControl].InstrumentMap[EInstInterface.Rs] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.RemoteControl].InstrumentMap[EInstInterface.Usb] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.RemoteControl].InstrumentMap[EInstInterface.Lan] = new List<string>(new[] {
                    "LR8400",
                    "LR8401",
                    "LR8402",
                    "LR8410",
                    "LR8416",
                    "LR8450",
                    "PQ3100",
                    "PQ3198",
                    "PW3360",
                    "PW3365",
                    "MR6000",
                    "PW3390",
                    "3390",
                    "PW6001",
                });


                sDefine.FunctionMap[FunctionalityType.Monitoring].InstrumentMap[EInstInterface.Gpib] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Monitoring].InstrumentMap[EInstInterface.Bt] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Monitoring].InstrumentMap[EInstInterface.Rs] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Monitoring].InstrumentMap[EInstInterface.Usb] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.Monitoring].InstrumentMap[EInstInterface.Lan] = new List<string>(new[] {
                    "LR8400",
                    "LR8401",
                    "LR8402",
                    "LR8410",
                    "LR8416",
                    "LR8450",
                    "PQ3100",
                    "PQ3198",
                    "PW3360",
                    "PW3365",
                    "PW3390",
                    "3390",
                    "PW6001",
                    "MR6000",
                });


                sDefine.FunctionMap[FunctionalityType.FileAcquisition].InstrumentMap[EInstInterface.Gpib] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.FileAcquisition].InstrumentMap[EInstInterface.Bt] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.FileAcquisition].InstrumentMap[EInstInterface.Rs] = new List<string>();
                sDefine.FunctionMap[FunctionalityType.FileAcquisition].InstrumentMap[EInstInterface.Usb] = new List<string>(new[] {
                    "3554",
                    "BT3554",
                    "BIT",
                });
                sDefine.FunctionMap[FunctionalityType.FileAcquisition].InstrumentMap[EInstInterface.Lan] = new List<string>(new[] {
                    "LR8400",
                    "LR8401",
                    "LR8402",
                    "LR8410",
                    "LR8416",
                    "LR8450",
                    "PQ3100",
                    "PQ3198",
                    "PW3360",
                    "PW3365",
                    "MR6000",
                    "PW6001",
                    "PW3390",
					"3390",
                });






                // Writes the fallback table as JSON to standard output, in the same shape
                // GetDefine expects from settings. The output can be pasted into the setting
                // value.
                Console.WriteLine(BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.Serialize(sDefine));
            }


            return sDefine;
        }


        /// <summary>
        /// Keyed by functionality type. Serialized under "function_map" with Order 0.
        /// </summary>
        [DataMember(Order = 0, Name = "function_map")]
        public Dictionary<FunctionalityType, InterfaceInstrumentMap> FunctionMap { get; set; }

        public FunctionInstrumentDefine()
        {
            // Created empty so a new instance can be filled by indexer assignment, as the fallback
            // path in GetDefine does.
            FunctionMap = new Dictionary<FunctionalityType, InterfaceInstrumentMap>();

        }

        /// <summary>
        /// Per-functionality map from connection interface to the list of instrument name strings
        /// supported on it. InstrumentMap is serialized under "interface_map".
        /// </summary>
        [DataContract]
        public class InterfaceInstrumentMap
        {
            [DataMember(Order = 0, Name = "interface_map")]
            public Dictionary<EInstInterface, List<string>> InstrumentMap { get; set; }
            public InterfaceInstrumentMap()
            {
                InstrumentMap = new Dictionary<EInstInterface, List<string>>();

            }
        }

    }
}
