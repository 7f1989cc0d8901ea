/*
 * Checks how CommandArg parses start-up arguments of the form "Name::value". It checks which mode
 * strings map to which CommandMode, and the exact ArgumentException message for each kind of bad
 * argument. It also checks the extra rules for Logging mode and for the root folder. Each test
 * parses into a new instance from NewArg, and Args supplies the five good arguments that every
 * case starts from.
 */
using System;
using System.IO;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using Xunit;

namespace CSharpTests.P011
{
    public class CommandArgTests
    {
        /// <summary>A fresh argument set, as the program has when it starts (the singleton keeps values).</summary>
        private static CommandArg NewArg()
        {
            // Passing true lets Activator call the non-public parameterless constructor, so each
            // test parses into an object that no earlier call has filled.
            return (CommandArg)Activator.CreateInstance(typeof(CommandArg), true);
        }

        private static string[] Args(string mode, string root)
        {
            // The root is passed in because an existing folder is required, as the last test
            // shows. Callers use the temp folder, which always exists.
            return new[] { "Mode::" + mode, "GennectHeaderMmf::key", "GennectRootDir::" + root, "GennectGuid::1234", "UiLanguage::en" };
        }

        [Fact]
        public void Host_modes_reach_the_modes_the_program_branches_on()
        {
            string root = Path.GetTempPath();
            CommandArg arg = NewArg();

            arg.SetCommands(Args("Import", root));
            Assert.Equal(CommandMode.Import, arg.CommandMode);
            // Lower-case "viewer" still gives Viewer, so the mode is matched regardless of case.
            // The language code is not: the theory below refuses "EN".
            arg.SetCommands(Args("viewer", root));
            Assert.Equal(CommandMode.Viewer, arg.CommandMode);
            // Logging mode also needs GennectLoggingSettingMmf. GennectGuid's text "1234" comes
            // back as the integer 1234.
            arg.SetCommands(new[] { "Mode::Logging", "GennectHeaderMmf::key", "GennectRootDir::" + root, "GennectGuid::1234", "UiLanguage::ja", "GennectLoggingSettingMmf::setting" });
            Assert.Equal(CommandMode.Logging, arg.CommandMode);
            Assert.Equal(1234, arg.GennectGuid);
        }

        [Theory]
        [InlineData("Mode::Export", "Argument Mode Error(Export)")]
        [InlineData("UiLanguage::EN", "Argument Unsupported languages(EN)")]
        [InlineData("GennectGuid::abc", "Argument Process ID is invalid(abc)")]
        [InlineData("Mode", "Argument separation error.")]
        [InlineData("Unknown::1", "Argument Type Error(Unknown)")]
        public void A_bad_argument_ends_with_the_codes_message(string bad, string message)
        {
            string[] args = Args("Viewer", Path.GetTempPath());
            // The bad argument is appended after five good ones, so any throw comes from it alone,
            // and its message must match exactly.
            string[] withBad = new string[args.Length + 1];
            args.CopyTo(withBad, 0);
            withBad[args.Length] = bad;

            var ex = Assert.Throws<ArgumentException>(() => NewArg().SetCommands(withBad));
            Assert.Equal(message, ex.Message);
        }

        [Fact]
        public void Logging_mode_needs_its_setting_and_a_missing_root_is_refused()
        {
            var ex = Assert.Throws<ArgumentException>(() => NewArg().SetCommands(Args("Logging", Path.GetTempPath())));
            Assert.Equal("Argument GennectLoggingSettingMmf Empty", ex.Message);

            // A fresh Guid in the folder name gives a path that does not exist, so the root check
            // must refuse it.
            string missing = Path.Combine(Path.GetTempPath(), "p011-missing-" + Guid.NewGuid());
            ex = Assert.Throws<ArgumentException>(() => NewArg().SetCommands(Args("Viewer", missing)));
            Assert.Equal(string.Format("Argument RootDir does not exist({0})", missing), ex.Message);
        }
    }
}
