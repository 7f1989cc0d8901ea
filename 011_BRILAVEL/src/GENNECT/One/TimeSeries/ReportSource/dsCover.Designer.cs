// Typed DataSet of the logging report (FormReport fills it, ReportSource.Logging.rdlc reads it by name).
using System;
using System.Data;

namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    [Serializable]
    public partial class dsCover : DataSet
    {
        public dsCover()
        {
            this.DataSetName = "dsCover";
            this.dtCover = new dtCoverDataTable();
            this.Tables.Add(this.dtCover);
        }

        public dtCoverDataTable dtCover { get; private set; }

        public class dtCoverDataTable : DataTable
        {
            public dtCoverDataTable() : base("dtCover")
            {
                this.Columns.Add("Title", typeof(string));
                this.Columns.Add("Subtitle", typeof(string));
                this.Columns.Add("Destination", typeof(string));
                this.Columns.Add("Author", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtCoverRow this[int index]
            {
                get { return (dtCoverRow)this.Rows[index]; }
            }

            public dtCoverRow NewdtCoverRow()
            {
                return (dtCoverRow)this.NewRow();
            }

            public void AdddtCoverRow(dtCoverRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtCoverRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtCoverRow(builder);
            }
        }

        public class dtCoverRow : DataRow
        {
            internal dtCoverRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string Title
            {
                get { return this.IsNull("Title") ? default(string) : (string)this["Title"]; }
                set { this["Title"] = value; }
            }

            public string Subtitle
            {
                get { return this.IsNull("Subtitle") ? default(string) : (string)this["Subtitle"]; }
                set { this["Subtitle"] = value; }
            }

            public string Destination
            {
                get { return this.IsNull("Destination") ? default(string) : (string)this["Destination"]; }
                set { this["Destination"] = value; }
            }

            public string Author
            {
                get { return this.IsNull("Author") ? default(string) : (string)this["Author"]; }
                set { this["Author"] = value; }
            }
        }
    }
}
