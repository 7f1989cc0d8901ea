/*
 * Indexes a grid's columns by their data property name, so callers can fetch a column or build a
 * fresh text cell from its template using a data source column name. The column map is filled once
 * in the constructor; a separate name-to-type map is exposed for callers to read or replace.
 */
using System.Collections.Generic;
using PBatteryViewer.XComponents;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView;

namespace PBatteryViewer
{
    public class OutlookGridColumnDefineDataMgr : OutlookGridDataSourceColumnDefine
    {
        private Dictionary<string, EColumnType> mDataSourceColumnType = new Dictionary<string, EColumnType>();

        public Dictionary<string, EColumnType> DataSourceColumnType
        {
            get { return mDataSourceColumnType; }
            set { mDataSourceColumnType = value; }
        }
        private Dictionary<string, DataGridViewColumn> mDataSourceColumns = new Dictionary<string, DataGridViewColumn>();

        /// <summary>
        /// Dictionary.Add throws ArgumentException if two columns share the same DataPropertyName,
        /// so each bound name must be unique.
        /// </summary>
        public OutlookGridColumnDefineDataMgr(DataGridViewColumnCollection columns)
        {
            mDataSourceColumns.Clear();

            foreach (DataGridViewColumn c in columns)
            {
                mDataSourceColumns.Add(c.DataPropertyName, c);
            }
        }

        /// <summary>
        /// The indexer throws KeyNotFoundException for a name no column was bound to.
        /// </summary>
        public DataGridViewColumn GetColumn(string dbColumnName)
        {
            return mDataSourceColumns[dbColumnName];
        }

        public DataGridViewCell GetCell(string dbColumnName, object value)
        {
            // The column's cell template must be a DataGridViewCustomWatermarkTextBoxCell or the cast throws;
            // cloning gives a new cell each call.
            DataGridViewCustomWatermarkTextBoxCell cell = (DataGridViewCustomWatermarkTextBoxCell)mDataSourceColumns[dbColumnName].CellTemplate.Clone();
            // The value is stored as text, so 3.7 becomes "3.7"; a null value throws
            // NullReferenceException here.
            cell.Value = value.ToString();

            return cell;
        }
    }
}
