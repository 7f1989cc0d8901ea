/*
 * Checks that headers saved under a key by another process load back unchanged into this process.
 * The headers are serialized to a JSON file, the peer process is run to store them under a fresh
 * key, and CommonHeaderUpdate loads that key. The class shares the viewer-headers collection with
 * IpcTests because both use the one process-wide CommonHeaderUpdate.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using Xunit;

namespace CSharpTests.P016
{
    [Collection("P016 viewer headers")]
    public class TmpTransferTests
    {
        [Fact]
        public void Headers_saved_to_tmp_by_another_process_load_back_the_same()
        {
            // The first header has Check set and filled lists, while the second has empty lists
            // and an empty comment, so both shapes must survive the round trip.
            var headers = new List<CommonHeader>
            {
                new CommonHeader("TimeSeries", "2024-01-02 03:04:05", "folder-a", "a", "comment a",
                    new List<string> { "LR8450" }, new List<string> { "200000001" }, new List<string> { "LR8450#200000001" },
                    new List<string> { "", "", "", "" }, new List<string> { "x" }, new List<string> { "tag" }, new List<string>(), "grp") { Uuid = "u-a", Check = true },
                new CommonHeader("PowerLogger", "2024-01-03 00:00:00", "folder-b", "b", "",
                    new List<string> { "PW3360" }, new List<string> { "200000002" }, new List<string> { "PW3360#200000002" },
                    new List<string>(), new List<string>(), new List<string>(), new List<string> { "copy" }, "") { Uuid = "u-b" },
            };
            string dir = Path.Combine(Path.GetTempPath(), "p016tmp-" + Guid.NewGuid());
            Directory.CreateDirectory(dir);
            // A new GUID in the key keeps this run from reading or overwriting data from another
            // run.
            string key = "P016Headers-" + Guid.NewGuid();
            try
            {
                string file = Path.Combine(dir, "headers.json");
                JsonSerializer.SerializeToFile(file, headers, Encoding.UTF8);

                // The stand-in parent hands the list over under a key, as GennectOne does before it starts the viewer.
                Assert.Equal(0, PeerProcess.Run("--save-tmp " + key + " \"" + file + "\""));

                // The viewer reads them back under the key it is given (GennectHeaderMmf::key); it sets Uuid from Folder.
                var update = CommonHeaderUpdate.GetInstance();
                Assert.True(update.SetCommonHeader(key));
                // The expected list is adjusted before comparing, so "u-a" becomes "folder-a" and
                // "u-b" becomes "folder-b".
                headers.ForEach(h => h.Uuid = h.Folder);
                Assert.Equal(headers, update.CommonHeaders);
                Assert.Equal(headers, update.SendCommonHeaders);
                // A key that was never saved loads as null.
                Assert.Null(CommonUtility.LoadFromTmp<List<CommonHeader>>(key + "-missing"));
            }
            finally
            {
                // The saved data is the file "<key>.tmp" in the temp folder, which is removed here
                // along with the JSON folder.
                File.Delete(Path.Combine(Path.GetTempPath(), key + ".tmp"));
                Directory.Delete(dir, true);
            }
        }
    }
}
