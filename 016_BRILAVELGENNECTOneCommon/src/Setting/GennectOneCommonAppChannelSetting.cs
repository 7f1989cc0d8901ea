/*
 * Holds the calculation-channel settings as one JSON file in the shared settings folder.
 * LoadSetting builds a throwaway instance only to learn the file path, reads the file through
 * Load, and falls back to an all-empty instance. The OnDeserializing hook restores the file path,
 * which is never stored in the JSON, and blanks every string member so entries missing from the
 * file read as empty strings. SaveSetting writes the current values to that path and ignores
 * failures. Each LoadSetting call rereads the file and replaces the shared instance.
 */
using System.IO;
using System.Runtime.Serialization;
using System.Text;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;

namespace BRILAVEL.GENNECT.One.Common.Setting
{
    /// <summary>
    /// 演算チャンネルの設定（演算式 Z1～Z16、定数 a～p、チャンネル割り当て C01～C99）。
    /// 各項目は TSV 形式の1行です。
    /// </summary>
    [DataContract]
    [KnownType(typeof(GennectOneCommonAppChannelSetting))]
    public class GennectOneCommonAppChannelSetting : GennectOneCommonAppSettingBase
    {
        /// <summary>
        /// Set by each LoadSetting call to the instance it returns, replacing the previous one.
        /// </summary>
        private static GennectOneCommonAppChannelSetting instance;

        /// <summary>
        /// Formulas take serialization orders 1 to 16, constants 50 to 65 and channels 101 to 199.
        /// A data-contract serializer writes members by these orders, so the three groups stay
        /// apart and each keeps its numeric sequence.
        /// </summary>
        [DataMember(Order = 1)]
        public string Formula01 { get; set; } = string.Empty;

        [DataMember(Order = 2)]
        public string Formula02 { get; set; } = string.Empty;

        [DataMember(Order = 3)]
        public string Formula03 { get; set; } = string.Empty;

        [DataMember(Order = 4)]
        public string Formula04 { get; set; } = string.Empty;

        [DataMember(Order = 5)]
        public string Formula05 { get; set; } = string.Empty;

        [DataMember(Order = 6)]
        public string Formula06 { get; set; } = string.Empty;

        [DataMember(Order = 7)]
        public string Formula07 { get; set; } = string.Empty;

        [DataMember(Order = 8)]
        public string Formula08 { get; set; } = string.Empty;

        [DataMember(Order = 9)]
        public string Formula09 { get; set; } = string.Empty;

        [DataMember(Order = 10)]
        public string Formula10 { get; set; } = string.Empty;

        [DataMember(Order = 11)]
        public string Formula11 { get; set; } = string.Empty;

        [DataMember(Order = 12)]
        public string Formula12 { get; set; } = string.Empty;

        [DataMember(Order = 13)]
        public string Formula13 { get; set; } = string.Empty;

        [DataMember(Order = 14)]
        public string Formula14 { get; set; } = string.Empty;

        [DataMember(Order = 15)]
        public string Formula15 { get; set; } = string.Empty;

        /// <summary>
        /// Last formula slot; a further formula property would need an order below 50 to stay ahead
        /// of the constants.
        /// </summary>
        [DataMember(Order = 16)]
        public string Formula16 { get; set; } = string.Empty;

        /// <summary>
        /// DataMember has no Name here, so the property name is the JSON key. Renaming a slot makes
        /// existing files load it as an empty string.
        /// </summary>
        [DataMember(Order = 50)]
        public string Constant_a { get; set; } = string.Empty;

        [DataMember(Order = 51)]
        public string Constant_b { get; set; } = string.Empty;

        [DataMember(Order = 52)]
        public string Constant_c { get; set; } = string.Empty;

        [DataMember(Order = 53)]
        public string Constant_d { get; set; } = string.Empty;

        [DataMember(Order = 54)]
        public string Constant_e { get; set; } = string.Empty;

        [DataMember(Order = 55)]
        public string Constant_f { get; set; } = string.Empty;

        [DataMember(Order = 56)]
        public string Constant_g { get; set; } = string.Empty;

        [DataMember(Order = 57)]
        public string Constant_h { get; set; } = string.Empty;

        [DataMember(Order = 58)]
        public string Constant_i { get; set; } = string.Empty;

        [DataMember(Order = 59)]
        public string Constant_j { get; set; } = string.Empty;

        [DataMember(Order = 60)]
        public string Constant_k { get; set; } = string.Empty;

        [DataMember(Order = 61)]
        public string Constant_l { get; set; } = string.Empty;

        [DataMember(Order = 62)]
        public string Constant_m { get; set; } = string.Empty;

        [DataMember(Order = 63)]
        public string Constant_n { get; set; } = string.Empty;

        [DataMember(Order = 64)]
        public string Constant_o { get; set; } = string.Empty;

        /// <summary>
        /// Constant_p closes the constant range at order 65, sixteen constants in all.
        /// </summary>
        [DataMember(Order = 65)]
        public string Constant_p { get; set; } = string.Empty;

        /// <summary>
        /// Ninety-nine channel slots at orders 101 to 199, so each order minus 100 equals the
        /// number in the property name.
        /// </summary>
        [DataMember(Order = 101)]
        public string Channel01 { get; set; } = string.Empty;

        [DataMember(Order = 102)]
        public string Channel02 { get; set; } = string.Empty;

        [DataMember(Order = 103)]
        public string Channel03 { get; set; } = string.Empty;

        [DataMember(Order = 104)]
        public string Channel04 { get; set; } = string.Empty;

        [DataMember(Order = 105)]
        public string Channel05 { get; set; } = string.Empty;

        [DataMember(Order = 106)]
        public string Channel06 { get; set; } = string.Empty;

        [DataMember(Order = 107)]
        public string Channel07 { get; set; } = string.Empty;

        [DataMember(Order = 108)]
        public string Channel08 { get; set; } = string.Empty;

        [DataMember(Order = 109)]
        public string Channel09 { get; set; } = string.Empty;

        [DataMember(Order = 110)]
        public string Channel10 { get; set; } = string.Empty;

        [DataMember(Order = 111)]
        public string Channel11 { get; set; } = string.Empty;

        [DataMember(Order = 112)]
        public string Channel12 { get; set; } = string.Empty;

        [DataMember(Order = 113)]
        public string Channel13 { get; set; } = string.Empty;

        [DataMember(Order = 114)]
        public string Channel14 { get; set; } = string.Empty;

        [DataMember(Order = 115)]
        public string Channel15 { get; set; } = string.Empty;

        [DataMember(Order = 116)]
        public string Channel16 { get; set; } = string.Empty;

        [DataMember(Order = 117)]
        public string Channel17 { get; set; } = string.Empty;

        [DataMember(Order = 118)]
        public string Channel18 { get; set; } = string.Empty;

        [DataMember(Order = 119)]
        public string Channel19 { get; set; } = string.Empty;

        [DataMember(Order = 120)]
        public string Channel20 { get; set; } = string.Empty;

        [DataMember(Order = 121)]
        public string Channel21 { get; set; } = string.Empty;

        [DataMember(Order = 122)]
        public string Channel22 { get; set; } = string.Empty;

        [DataMember(Order = 123)]
        public string Channel23 { get; set; } = string.Empty;

        [DataMember(Order = 124)]
        public string Channel24 { get; set; } = string.Empty;

        [DataMember(Order = 125)]
        public string Channel25 { get; set; } = string.Empty;

        [DataMember(Order = 126)]
        public string Channel26 { get; set; } = string.Empty;

        [DataMember(Order = 127)]
        public string Channel27 { get; set; } = string.Empty;

        [DataMember(Order = 128)]
        public string Channel28 { get; set; } = string.Empty;

        [DataMember(Order = 129)]
        public string Channel29 { get; set; } = string.Empty;

        [DataMember(Order = 130)]
        public string Channel30 { get; set; } = string.Empty;

        [DataMember(Order = 131)]
        public string Channel31 { get; set; } = string.Empty;

        [DataMember(Order = 132)]
        public string Channel32 { get; set; } = string.Empty;

        [DataMember(Order = 133)]
        public string Channel33 { get; set; } = string.Empty;

        [DataMember(Order = 134)]
        public string Channel34 { get; set; } = string.Empty;

        [DataMember(Order = 135)]
        public string Channel35 { get; set; } = string.Empty;

        [DataMember(Order = 136)]
        public string Channel36 { get; set; } = string.Empty;

        [DataMember(Order = 137)]
        public string Channel37 { get; set; } = string.Empty;

        [DataMember(Order = 138)]
        public string Channel38 { get; set; } = string.Empty;

        [DataMember(Order = 139)]
        public string Channel39 { get; set; } = string.Empty;

        [DataMember(Order = 140)]
        public string Channel40 { get; set; } = string.Empty;

        [DataMember(Order = 141)]
        public string Channel41 { get; set; } = string.Empty;

        [DataMember(Order = 142)]
        public string Channel42 { get; set; } = string.Empty;

        [DataMember(Order = 143)]
        public string Channel43 { get; set; } = string.Empty;

        [DataMember(Order = 144)]
        public string Channel44 { get; set; } = string.Empty;

        [DataMember(Order = 145)]
        public string Channel45 { get; set; } = string.Empty;

        [DataMember(Order = 146)]
        public string Channel46 { get; set; } = string.Empty;

        [DataMember(Order = 147)]
        public string Channel47 { get; set; } = string.Empty;

        [DataMember(Order = 148)]
        public string Channel48 { get; set; } = string.Empty;

        [DataMember(Order = 149)]
        public string Channel49 { get; set; } = string.Empty;

        [DataMember(Order = 150)]
        public string Channel50 { get; set; } = string.Empty;

        [DataMember(Order = 151)]
        public string Channel51 { get; set; } = string.Empty;

        [DataMember(Order = 152)]
        public string Channel52 { get; set; } = string.Empty;

        [DataMember(Order = 153)]
        public string Channel53 { get; set; } = string.Empty;

        [DataMember(Order = 154)]
        public string Channel54 { get; set; } = string.Empty;

        [DataMember(Order = 155)]
        public string Channel55 { get; set; } = string.Empty;

        [DataMember(Order = 156)]
        public string Channel56 { get; set; } = string.Empty;

        [DataMember(Order = 157)]
        public string Channel57 { get; set; } = string.Empty;

        [DataMember(Order = 158)]
        public string Channel58 { get; set; } = string.Empty;

        [DataMember(Order = 159)]
        public string Channel59 { get; set; } = string.Empty;

        [DataMember(Order = 160)]
        public string Channel60 { get; set; } = string.Empty;

        [DataMember(Order = 161)]
        public string Channel61 { get; set; } = string.Empty;

        [DataMember(Order = 162)]
        public string Channel62 { get; set; } = string.Empty;

        [DataMember(Order = 163)]
        public string Channel63 { get; set; } = string.Empty;

        [DataMember(Order = 164)]
        public string Channel64 { get; set; } = string.Empty;

        [DataMember(Order = 165)]
        public string Channel65 { get; set; } = string.Empty;

        [DataMember(Order = 166)]
        public string Channel66 { get; set; } = string.Empty;

        [DataMember(Order = 167)]
        public string Channel67 { get; set; } = string.Empty;

        [DataMember(Order = 168)]
        public string Channel68 { get; set; } = string.Empty;

        [DataMember(Order = 169)]
        public string Channel69 { get; set; } = string.Empty;

        [DataMember(Order = 170)]
        public string Channel70 { get; set; } = string.Empty;

        [DataMember(Order = 171)]
        public string Channel71 { get; set; } = string.Empty;

        [DataMember(Order = 172)]
        public string Channel72 { get; set; } = string.Empty;

        [DataMember(Order = 173)]
        public string Channel73 { get; set; } = string.Empty;

        [DataMember(Order = 174)]
        public string Channel74 { get; set; } = string.Empty;

        [DataMember(Order = 175)]
        public string Channel75 { get; set; } = string.Empty;

        [DataMember(Order = 176)]
        public string Channel76 { get; set; } = string.Empty;

        [DataMember(Order = 177)]
        public string Channel77 { get; set; } = string.Empty;

        [DataMember(Order = 178)]
        public string Channel78 { get; set; } = string.Empty;

        [DataMember(Order = 179)]
        public string Channel79 { get; set; } = string.Empty;

        [DataMember(Order = 180)]
        public string Channel80 { get; set; } = string.Empty;

        [DataMember(Order = 181)]
        public string Channel81 { get; set; } = string.Empty;

        [DataMember(Order = 182)]
        public string Channel82 { get; set; } = string.Empty;

        [DataMember(Order = 183)]
        public string Channel83 { get; set; } = string.Empty;

        [DataMember(Order = 184)]
        public string Channel84 { get; set; } = string.Empty;

        [DataMember(Order = 185)]
        public string Channel85 { get; set; } = string.Empty;

        [DataMember(Order = 186)]
        public string Channel86 { get; set; } = string.Empty;

        [DataMember(Order = 187)]
        public string Channel87 { get; set; } = string.Empty;

        [DataMember(Order = 188)]
        public string Channel88 { get; set; } = string.Empty;

        [DataMember(Order = 189)]
        public string Channel89 { get; set; } = string.Empty;

        [DataMember(Order = 190)]
        public string Channel90 { get; set; } = string.Empty;

        [DataMember(Order = 191)]
        public string Channel91 { get; set; } = string.Empty;

        [DataMember(Order = 192)]
        public string Channel92 { get; set; } = string.Empty;

        [DataMember(Order = 193)]
        public string Channel93 { get; set; } = string.Empty;

        [DataMember(Order = 194)]
        public string Channel94 { get; set; } = string.Empty;

        [DataMember(Order = 195)]
        public string Channel95 { get; set; } = string.Empty;

        [DataMember(Order = 196)]
        public string Channel96 { get; set; } = string.Empty;

        [DataMember(Order = 197)]
        public string Channel97 { get; set; } = string.Empty;

        [DataMember(Order = 198)]
        public string Channel98 { get; set; } = string.Empty;

        /// <summary>
        /// Last member at order 199; like every string member it starts empty and is blanked again
        /// before deserialization fills it.
        /// </summary>
        [DataMember(Order = 199)]
        public string Channel99 { get; set; } = string.Empty;

        /// <summary>
        /// Private, so code outside the class gets instances only through LoadSetting. The base
        /// constructor fills FileName, Dir and FullPath from this type's name.
        /// </summary>
        private GennectOneCommonAppChannelSetting() : base(typeof(GennectOneCommonAppChannelSetting))
        {
        }

        /// <summary>
        /// 設定を読み込みます。ファイルが無ければ既定値です。
        /// </summary>
        public static GennectOneCommonAppChannelSetting LoadSetting()
        {
            // The new instance only supplies FullPath to Load, which returns a separately
            // deserialized object. It returns null when the file is missing or unreadable, and the
            // "as" cast also gives null for any other type.
            instance = new GennectOneCommonAppChannelSetting().Load() as GennectOneCommonAppChannelSetting;
            // A fresh instance has all-empty strings and the default path, so a caller can edit it
            // and save without further setup.
            if (instance == null)
            {
                instance = new GennectOneCommonAppChannelSetting();
            }
            return instance;
        }

        /// <summary>
        /// Writes every DataMember property to FullPath; FileName, Dir and FullPath are
        /// IgnoreDataMember and are not written. Any failure, such as a locked file, is swallowed,
        /// so the caller is not told whether the save happened.
        /// </summary>
        public override void SaveSetting()
        {
            try
            {
                JsonSerializer.SerializeToFile<GennectOneCommonAppChannelSetting>(this.FullPath, this, Encoding.UTF8);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Returns null rather than throwing, both for a missing file and for a read or parse
        /// failure. LoadSetting relies on this to pick defaults.
        /// </summary>
        protected override GennectOneCommonAppSettingBase Load()
        {
            try
            {
                if (!File.Exists(this.FullPath))
                {
                    return null;
                }
                return JsonSerializer.DeserializeFromFile<GennectOneCommonAppChannelSetting>(this.FullPath, Encoding.UTF8);
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Runs before member values are read from the file. It ensures the object has its path and
        /// empty strings even when created without its constructor or property initializers
        /// running.
        /// </summary>
        [OnDeserializing()]
        private void OnDeserializing(StreamingContext context)
        {
            // Restores FileName, Dir and FullPath, which are never in the JSON, so SaveSetting on
            // a loaded object writes back to the same file.
            this.Initialize(typeof(GennectOneCommonAppChannelSetting));
            // GetProperties returns the public properties including inherited ones, so the base
            // path properties are visited too.
            foreach (var p in typeof(GennectOneCommonAppChannelSetting).GetProperties())
            {
                // Only writable string properties marked DataMember are blanked. The base path
                // properties carry IgnoreDataMember instead, so the values just set by Initialize
                // survive. A file holding only Formula01 yields that formula and "" in every other
                // slot.
                if (p.PropertyType == typeof(string) && p.CanWrite && p.GetCustomAttributes(typeof(DataMemberAttribute), false).Length > 0)
                {
                    // Entries present in the file overwrite these blanks afterwards.
                    p.SetValue(this, string.Empty);
                }
            }
        }
    }
}
