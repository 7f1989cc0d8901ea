using System.Collections.Generic;
using PBatteryViewer.XComponents;
using System.Windows.Forms;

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

        public OutlookGridColumnDefineDataMgr(DataGridViewColumnCollection columns)
        {
            mDataSourceColumns.Clear();

            foreach (DataGridViewColumn c in columns)
            {
                // Two columns bound to the same data field make Add throw, so each field must
                // appear in only one column.
                mDataSourceColumns.Add(c.DataPropertyName, c);
            }
        }

        public DataGridViewColumn GetColumn(string dbColumnName)
        {
            return mDataSourceColumns[dbColumnName];
        }

        public DataGridViewCell GetCell(string dbColumnName, object value)
        {
            // The column's cell template must be a DataGridViewWatermarkCell or the cast throws;
            // cloning gives a new cell each call.
            DataGridViewWatermarkCell cell = (DataGridViewWatermarkCell)mDataSourceColumns[dbColumnName].CellTemplate.Clone();
            // A null value throws here.
            cell.Value = value.ToString();

            return cell;
        }
    }
}
