/*
 * Holds three strings, if_type, inf1 and inf2, which both the constructor and Clear reset to
 * placeholder values.
 */
using System.Windows.Forms;

namespace PPQ3100Importer
{
	public class CComSetting
	{
		public string if_type { get; set; }
		public string inf1 { get; set; }
		public string inf2 { get; set; }
		public CComSetting()
		{
			Clear();
		}
		public void Clear()
		{
			if_type = "none";
			inf1 = "---";
			inf2 = "---";
		}
	}
}
