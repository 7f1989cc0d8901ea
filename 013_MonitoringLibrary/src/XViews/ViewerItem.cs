/*
 * Describes one entry offered by VeiwerSelector: the TypeName returned on selection, an icon, and
 * the display strings.
 */
using System.Drawing;

namespace MonitoringLibrary.XViews
{
    public class ViewerItem
    {
        public string TypeName { get; set; }

        public Icon IconObj { get; set; }

        public string TypeNameString { get; set; }

        public string ViewerName { get; set; }

        public string ViewerNameString { get; set; }

        public string Remarks { get; set; }

        public ViewerItem(string _typename, Icon _iconObj, string _viewername, string _typenamestring, string _viewernamestring, string _remarks)
        {
            this.TypeName = _typename;
            // A null icon becomes the blank resource, so the selector's ToBitmap call always has
            // an image.
            this.IconObj = _iconObj == null ? Properties.Resources.blank : _iconObj;
            this.ViewerName = _viewername;
            this.TypeNameString = _typenamestring;
            this.ViewerNameString = _viewernamestring;
            // Null remarks become an empty string for the list column.
            this.Remarks = string.IsNullOrEmpty(_remarks) ? "" : _remarks;
        }
    }
}
