// Typed DataSet of the logging report (FormReport fills it, ReportSource.Logging.rdlc reads it by name).
using System;
using System.Data;

namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    [Serializable]
    public partial class dsParameter : DataSet
    {
        public dsParameter()
        {
            this.DataSetName = "dsParameter";
            this.dtParameter = new dtParameterDataTable();
            this.Tables.Add(this.dtParameter);
        }

        public dtParameterDataTable dtParameter { get; private set; }

        public class dtParameterDataTable : DataTable
        {
            public dtParameterDataTable() : base("dtParameter")
            {
                this.Columns.Add("CreationDate", typeof(string));
                this.Columns.Add("Logo", typeof(byte[]));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtParameterRow this[int index]
            {
                get { return (dtParameterRow)this.Rows[index]; }
            }

            public dtParameterRow NewdtParameterRow()
            {
                return (dtParameterRow)this.NewRow();
            }

            public void AdddtParameterRow(dtParameterRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtParameterRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtParameterRow(builder);
            }
        }

        public class dtParameterRow : DataRow
        {
            internal dtParameterRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string CreationDate
            {
                get { return this.IsNull("CreationDate") ? default(string) : (string)this["CreationDate"]; }
                set { this["CreationDate"] = value; }
            }

            public byte[] Logo
            {
                get { return this.IsNull("Logo") ? default(byte[]) : (byte[])this["Logo"]; }
                set { this["Logo"] = value; }
            }
        }
    }
}
