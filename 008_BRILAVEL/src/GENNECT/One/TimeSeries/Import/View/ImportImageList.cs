/*
 * Builds the ImageList used for the import tree's node icons. The loop runs once per name in
 * ImportConstant.IconType, so position n in the list holds the image for the IconType member whose
 * value is n. A tree node can therefore use an IconType cast to int as its image index.
 */
using System;
using System.Windows.Forms;
using static BRILAVEL.GENNECT.One.TimeSeries.Import.ImportConstant;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.View
{
    public class ImportImageList
    {
        public static ImageList GetTreeImageList()
        {
            ImageList il = new ImageList();
            // The image count equals the number of IconType names. Index n is matched against each
            // member's integer value, so the order of Add calls is what lines indexes up with enum
            // values.
            for (int n = 0; n < Enum.GetNames(typeof(ImportConstant.IconType)).Length; n++)
            {
                switch (n)
                {
                    case (int)ImportConstant.IconType.GennectRoot:
                        il.Images.Add(Properties.Resources.GENNECT_ONE_TREE_16);
                        break;
                    case (int)ImportConstant.IconType.RepositoryRoot:
                        il.Images.Add(Properties.Resources.REPOSITORY_TREE_16);
                        break;
                    case (int)ImportConstant.IconType.FileGroup:
                        il.Images.Add(Properties.Resources.FILE_TREE_16);
                        break;
                    case (int)ImportConstant.IconType.InstrumentGroup:
                        il.Images.Add(Properties.Resources.INSTRUMENT_TREE_16);
                        break;
                    case (int)ImportConstant.IconType.HarmonicGroup:
                        il.Images.Add(Properties.Resources.HARMGROUP_TREE_16);
                        break;
                    case (int)ImportConstant.IconType.NormalChannel:
                        il.Images.Add(Properties.Resources.CHANNEL_TREE_16);
                        break;
                    case (int)ImportConstant.IconType.HarmonicChannel:
                        il.Images.Add(Properties.Resources.CHANNEL_HARM_TREE_16);
                        break;
                    // Any index that matches none of the listed members gets the blank icon
                    // instead of being skipped. This keeps later indexes in place.
                    default:
                        il.Images.Add(Properties.Resources.BLANK_TREE_16);
                        break;
                }
            }
            return il;
        }
    }
}
