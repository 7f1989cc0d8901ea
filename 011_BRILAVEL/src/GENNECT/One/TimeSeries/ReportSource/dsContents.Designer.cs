// Typed DataSet of the logging report (FormReport fills it, ReportSource.Logging.rdlc reads it by name).
using System;
using System.Data;

namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    [Serializable]
    public partial class dsContents : DataSet
    {
        public dsContents()
        {
            this.DataSetName = "dsContents";
            this.dtContents = new dtContentsDataTable();
            this.Tables.Add(this.dtContents);
        }

        public dtContentsDataTable dtContents { get; private set; }

        public class dtContentsDataTable : DataTable
        {
            public dtContentsDataTable() : base("dtContents")
            {
                this.Columns.Add("index", typeof(string));
                this.Columns.Add("Name", typeof(string));
                this.Columns.Add("Page", typeof(string));
                this.Columns.Add("TotalPage", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtContentsRow this[int index]
            {
                get { return (dtContentsRow)this.Rows[index]; }
            }

            public dtContentsRow NewdtContentsRow()
            {
                return (dtContentsRow)this.NewRow();
            }

            public void AdddtContentsRow(dtContentsRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtContentsRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtContentsRow(builder);
            }
        }

        public class dtContentsRow : DataRow
        {
            internal dtContentsRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string index
            {
                get { return this.IsNull("index") ? default(string) : (string)this["index"]; }
                set { this["index"] = value; }
            }

            public string Name
            {
                get { return this.IsNull("Name") ? default(string) : (string)this["Name"]; }
                set { this["Name"] = value; }
            }

            public string Page
            {
                get { return this.IsNull("Page") ? default(string) : (string)this["Page"]; }
                set { this["Page"] = value; }
            }

            public string TotalPage
            {
                get { return this.IsNull("TotalPage") ? default(string) : (string)this["TotalPage"]; }
                set { this["TotalPage"] = value; }
            }
        }
    }
}
