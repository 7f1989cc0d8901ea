/*
 * Turns the headers saved in a temporary file into the list of folders to import. Each header's
 * Folder is joined onto the data root directory. The constructor does this once, and both results
 * are exposed read-only.
 */
using System.Collections.Generic;
using System.IO;

using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.View
{
    public class ImportViewModel
    {
        public string GennectRootDir { get; private set; }
        public List<string> GennectImportTargets { get; private set; }

        public ImportViewModel(string gennectDataRootDir, string gennectHeaderMmf)
        {
            this.GennectRootDir = gennectDataRootDir;
            this.GennectImportTargets = GetImportTargetDirs(gennectDataRootDir, gennectHeaderMmf);
        }

        /// <summary>
        /// ヘッダーの一時ファイルから対象ディレクトリを構築
        /// </summary>
        private List<string> GetImportTargetDirs(string gennectDataRootDir, string gennectHeaderMmf)
        {
            var importTargets = new List<string>();

            // The header list is loaded from the temporary store named by gennectHeaderMmf.
            // Targets keep the same order as the stored headers, and duplicate folders are not
            // removed.
            foreach (var header in CommonUtility.LoadFromTmp<List<CommonHeader>>(gennectHeaderMmf))
            {
                // Path.Combine returns header.Folder unchanged if it is already a rooted path.
                // Otherwise it appends it to the root, for example root "D:\data" and folder "ch1"
                // give "D:\data\ch1".
                importTargets.Add(Path.Combine(gennectDataRootDir, header.Folder));
            }

            return importTargets;
        }
    }
}
