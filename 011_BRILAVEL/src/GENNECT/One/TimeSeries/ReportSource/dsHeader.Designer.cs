// Typed DataSet of the logging report (FormReport fills it, ReportSource.Logging.rdlc reads it by name).
using System;
using System.Data;

namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    [Serializable]
    public partial class dsHeader : DataSet
    {
        public dsHeader()
        {
            this.DataSetName = "dsHeader";
            this.dtHeader = new dtHeaderDataTable();
            this.Tables.Add(this.dtHeader);
        }

        public dtHeaderDataTable dtHeader { get; private set; }

        public class dtHeaderDataTable : DataTable
        {
            public dtHeaderDataTable() : base("dtHeader")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Title", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtHeaderRow this[int index]
            {
                get { return (dtHeaderRow)this.Rows[index]; }
            }

            public dtHeaderRow NewdtHeaderRow()
            {
                return (dtHeaderRow)this.NewRow();
            }

            public void AdddtHeaderRow(dtHeaderRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtHeaderRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtHeaderRow(builder);
            }
        }

        public class dtHeaderRow : DataRow
        {
            internal dtHeaderRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string Date
            {
                get { return this.IsNull("Date") ? default(string) : (string)this["Date"]; }
                set { this["Date"] = value; }
            }

            public string Time
            {
                get { return this.IsNull("Time") ? default(string) : (string)this["Time"]; }
                set { this["Time"] = value; }
            }

            public string Title
            {
                get { return this.IsNull("Title") ? default(string) : (string)this["Title"]; }
                set { this["Title"] = value; }
            }
        }
    }
}
