// Typed DataSet of the logging report (FormReport fills it, ReportSource.Logging.rdlc reads it by name).
using System;
using System.Data;

namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    [Serializable]
    public partial class dsInstrument : DataSet
    {
        public dsInstrument()
        {
            this.DataSetName = "dsInstrument";
            this.dtInstrument = new dtInstrumentDataTable();
            this.Tables.Add(this.dtInstrument);
        }

        public dtInstrumentDataTable dtInstrument { get; private set; }

        public class dtInstrumentDataTable : DataTable
        {
            public dtInstrumentDataTable() : base("dtInstrument")
            {
                this.Columns.Add("CH", typeof(string));
                this.Columns.Add("Name", typeof(string));
                this.Columns.Add("Comment", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtInstrumentRow this[int index]
            {
                get { return (dtInstrumentRow)this.Rows[index]; }
            }

            public dtInstrumentRow NewdtInstrumentRow()
            {
                return (dtInstrumentRow)this.NewRow();
            }

            public void AdddtInstrumentRow(dtInstrumentRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtInstrumentRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtInstrumentRow(builder);
            }
        }

        public class dtInstrumentRow : DataRow
        {
            internal dtInstrumentRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string CH
            {
                get { return this.IsNull("CH") ? default(string) : (string)this["CH"]; }
                set { this["CH"] = value; }
            }

            public string Name
            {
                get { return this.IsNull("Name") ? default(string) : (string)this["Name"]; }
                set { this["Name"] = value; }
            }

            public string Comment
            {
                get { return this.IsNull("Comment") ? default(string) : (string)this["Comment"]; }
                set { this["Comment"] = value; }
            }
        }
    }
}
