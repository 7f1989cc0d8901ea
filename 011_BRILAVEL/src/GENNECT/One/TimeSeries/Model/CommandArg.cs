/*
 * Parses the program's command-line arguments into the single shared instance returned by
 * GetInstance. SetCommands splits each argument of the form KEY::VALUE and matches the key without
 * regard to case. It checks the value as that key requires, stores it, and throws
 * ArgumentException on the first bad argument. After the loop it requires a mode, a header MMF
 * name, a root directory, a nonzero GennectGuid and a UI language, and in Logging mode also the
 * logging-setting MMF name.
 */
using System;
using System.IO;
using System.Runtime.Serialization;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class CommandArg
    {
        [DataMember(Name = "command_mode", Order = 0)]
        public CommandMode CommandMode { get; set; }

        [DataMember(Name = "gennect_header_mmf", Order = 1)]
        public string GennectHeaderMmf { get; set; }

        [DataMember(Name = "gennect_logging_setting_mmf", Order = 2)]
        public string GennectLoggingSettingMmf { get; set; }

        [DataMember(Name = "gennect_latest_channel_mmf", Order = 3)]
        public string GennectLatestChannelMmf { get; set; }

        [DataMember(Name = "gennect_guid", Order = 4)]
        public int GennectGuid { get; set; }

        [DataMember(Name = "gennect_root_dir", Order = 5)]
        public string GennectRootDir { get; set; }

        [DataMember(Name = "ui_language", Order = 6)]
        public string UiLanguage { get; set; }

        [DataMember(Name = "gennect_logging_title", Order = 7)]
        public string GennectLoggingTitle { get; set; }

        /// <summary>
        /// Trace log file of a command dialog run; empty (the default) sends traces to the
        /// application's trace log.
        /// </summary>
        public string CommandDialogPath { get; set; } = string.Empty;

        /// <summary>
        /// シングルトンインスタンスを取得する
        /// </summary>
        /// <returns></returns>
        public static CommandArg GetInstance()
        {
            // Returns the instance built by the static field initializer, so every caller shares
            // the values SetCommands stored.
            return mCommandArg;
        }

        //コンストラクタ
        private CommandArg()
        {
            // Empty strings and 0 are the values the checks at the end of SetCommands treat as
            // missing.
            CommandMode = CommandMode.None;
            GennectHeaderMmf = string.Empty;
            GennectLoggingSettingMmf = string.Empty;
            GennectLatestChannelMmf = string.Empty;
            GennectRootDir = string.Empty;
            GennectGuid = 0;
            UiLanguage = string.Empty;
            GennectLoggingTitle = string.Empty;
        }

        /// <summary>
        /// Arguments are handled in order, so a repeated key keeps its last value; nothing is reset
        /// first, so values from an earlier call remain.
        /// </summary>
        public void SetCommands(string[] args)
        {
            for (int i = 0; i < args.Length; i++)
            {
                // The split must give exactly two parts. "Mode::Viewer" gives "Mode" and "Viewer",
                // while "Mode" (one part) and "A::B::C" (three parts) are rejected. "Mode::"
                // passes with an empty value.
                string[] arr = Regex.Split(args[i], "::");
                if (arr.Length != 2)
                {
                    throw new ArgumentException("Argument separation error.");
                }
                switch (arr[0].ToUpperInvariant())
                {
                    case "MODE":
                        // The mode value is matched without regard to case, so "viewer" and
                        // "VIEWER" both select Viewer.
                        switch (arr[1].ToUpperInvariant())
                        {
                            case "IMPORT":
                                this.CommandMode = CommandMode.Import;
                                break;
                            case "VIEWER":
                                this.CommandMode = CommandMode.Viewer;
                                break;
                            case "LOGGING":
                                this.CommandMode = CommandMode.Logging;
                                break;
                            default:
                                throw new ArgumentException(string.Format("Argument Mode Error({0})", arr[1]));
                        }
                        break;
                    case "GENNECTHEADERMMF":
                        if (arr[1].Length == 0)
                        {
                            throw new ArgumentException("Argument GennectHeaderMmf Empty)");
                        }
                        GennectHeaderMmf = arr[1];
                        break;

                    case "GENNECTLOGGINGSETTINGMMF":
                        if (arr[1].Length == 0)
                        {
                            throw new ArgumentException("Argument GennectLoggingSettingMmf Empty)");
                        }
                        GennectLoggingSettingMmf = arr[1];
                        break;

                    case "GENNECTLATESTCHANNELMMF":
                        // Unlike the header MMF, this value may be empty.
                        GennectLatestChannelMmf = arr[1];
                        break;

                    case "GENNECTROOTDIR":
                        // The directory must already exist when the arguments are parsed; an empty
                        // value fails this test.
                        if (!Directory.Exists(arr[1]))
                        {
                            throw new ArgumentException(string.Format("Argument RootDir does not exist({0})", arr[1]));
                        }
                        GennectRootDir = arr[1];
                        break;

                    case "GENNECTGUID":
                        int processId;
                        // The value must parse as Int32; "0" parses here but is later rejected as
                        // missing.
                        if (!Int32.TryParse(arr[1], out processId))
                        {
                            throw new ArgumentException(string.Format("Argument Process ID is invalid({0})", arr[1]));
                        }
                        GennectGuid = processId;
                        break;

                    case "UILANGUAGE":
                        // Unlike keys and modes, languages are matched case-sensitively, so "JA"
                        // or "zh-hans" throws.
                        switch (arr[1])
                        {
                            case "ja":
                            case "en":
                            case "de":
                            case "es":
                            case "fr":
                            case "it":
                            case "zh-Hans":
                            case "zh-Hant":
                            case "ko":
                                UiLanguage = arr[1];
                                break;
                            default:
                                throw new ArgumentException(string.Format("Argument Unsupported languages({0})", arr[1]));
                        }
                        break;
                    case "GENNECTLOGGINGTITLE":
                        // Any title is accepted, including an empty one.
                        GennectLoggingTitle = arr[1];
                        break;
                    default:
                        throw new ArgumentException(string.Format("Argument Type Error({0})", arr[0]));
                }
            }
            if (this.CommandMode == CommandMode.None)
            {
                throw new ArgumentException("Argument Mode Empty");
            }
            if (GennectHeaderMmf == string.Empty)
            {
                throw new ArgumentException("Argument GennectHeaderMmf Empty");
            }
            if (GennectRootDir == string.Empty)
            {
                throw new ArgumentException("Argument GennectRootDir Empty");
            }
            if (GennectGuid == 0)
            {
                throw new ArgumentException("Argument GennectGuid Empty");
            }
            if (UiLanguage == string.Empty)
            {
                throw new ArgumentException("Argument UiLanguage Empty");
            }
            // In Import or Viewer mode the logging-setting MMF name may stay empty.
            if (CommandMode == CommandMode.Logging)
            {
                if (GennectLoggingSettingMmf == string.Empty)
                {
                    throw new ArgumentException("Argument GennectLoggingSettingMmf Empty");
                }
            }
        }


        private static CommandArg mCommandArg = new CommandArg();
    }
}
