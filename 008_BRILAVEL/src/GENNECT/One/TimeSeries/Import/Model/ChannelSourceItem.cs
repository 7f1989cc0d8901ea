/*
 * Defines a tree-view node for import channels whose copy constructor clones a node's display and
 * state fields but not its children.
 */
using System.Collections.Generic;
using BRILAVEL.GENNECT.One.Gui.Winforms.TreeView;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model
{
	public class ChannelSourceItem : SourceItemBase
	{
		public ChannelSourceItem()
		{

		}


		public ChannelSourceItem(ChannelSourceItem src)
		{
			this.Id = src.Id;
			this.DisplayName = src.DisplayName;
			this.IconIndex = src.IconIndex;
			this.IsGroup = src.IsGroup;
			this.HasSubGroup = src.HasSubGroup;
			this.Visible = src.Visible;
			this.CheckState = src.CheckState;
			// A new empty list, so children added to the copy never show under src.
			this.SubItems = new List<SourceItemBase>();
			this.SourceObject = src.SourceObject;
		}
	}
}
