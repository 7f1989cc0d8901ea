using System.IO;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace PBattery
{
    /// <summary>The battery tables' SQLite database, in the common data folder.</summary>
    public static class DbUtility
    {
        public const string DbFileName = "battery.db";

        public static string GetConnectionString()
        {
            string dir = CommonHeaderUtility.GetProgramFilesCommonDir();
            Directory.CreateDirectory(dir);
            return "Data Source=" + Path.Combine(dir, DbFileName) + ";Version=3;";
        }
    }
}
