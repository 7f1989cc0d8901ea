/*
 * A column of DataGridViewRadioButtonCell cells. It holds the group name that links radio columns
 * together, and a flag that turns off selection by click.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
	public class DataGridViewRadioButtonColumn : DataGridViewColumn
	{
		private bool isClickActionDisabled = false;

		public override DataGridViewCell CellTemplate
		{
			get => base.CellTemplate;
			set
			{
				// Null goes through to the base setter. Any other value must pass the type check,
				// or InvalidCastException is thrown.
				if (value is not null && !value.GetType().IsAssignableFrom(typeof(DataGridViewRadioButtonCell)))
				{
					throw new InvalidCastException($"Must be a {nameof(DataGridViewRadioButtonCell)}");
				}
				base.CellTemplate = value;
			}
		}

		[Browsable(false)]
		[DefaultValue(false)]
		public bool IsClickActionDisabled
		{
			get => isClickActionDisabled;
			set
			{
				// The setter needs the owning grid to read its SelectionMode, so it throws before
				// the column is added. Outside FullRowSelect the flag is forced to false, whatever
				// value is given.
				if (this.DataGridView is null)
				{
					throw new InvalidOperationException($"This property must be set after the column added to the parent {nameof(DataGridView)}.");
				}
				if (this.DataGridView.SelectionMode != DataGridViewSelectionMode.FullRowSelect) {
					isClickActionDisabled = false;
					return;
				}
				isClickActionDisabled = value;
			}
		}

		[Browsable(true)]
		[DefaultValue("defaultGroup")]
		public string GroupName { get; set; } = "defaultGroup";

		public DataGridViewRadioButtonColumn()
			: base(new DataGridViewRadioButtonCell())
		{

		}

		public override object Clone()
		{
			DataGridViewRadioButtonColumn clonedColumn = base.Clone() as DataGridViewRadioButtonColumn;
			
			// Both values the cell logic relies on are copied, so a cloned column stays in the
			// same group and keeps the flag.
			clonedColumn.GroupName = GroupName;
			clonedColumn.isClickActionDisabled = isClickActionDisabled;

			return clonedColumn;
		}
	}
}
