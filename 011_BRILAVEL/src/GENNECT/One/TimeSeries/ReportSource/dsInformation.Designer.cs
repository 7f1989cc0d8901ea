// Typed DataSet of the logging report (FormReport fills it, ReportSource.Logging.rdlc reads it by name).
using System;
using System.Data;

namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    [Serializable]
    public partial class dsInformation : DataSet
    {
        public dsInformation()
        {
            this.DataSetName = "dsInformation";
            this.dtInfromation = new dtInfromationDataTable();
            this.Tables.Add(this.dtInfromation);
        }

        public dtInfromationDataTable dtInfromation { get; private set; }

        public class dtInfromationDataTable : DataTable
        {
            public dtInfromationDataTable() : base("dtInfromation")
            {
                this.Columns.Add("StartDate", typeof(string));
                this.Columns.Add("StartTime", typeof(string));
                this.Columns.Add("StopDate", typeof(string));
                this.Columns.Add("StopTime", typeof(string));
                this.Columns.Add("Interval", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtInfromationRow this[int index]
            {
                get { return (dtInfromationRow)this.Rows[index]; }
            }

            public dtInfromationRow NewdtInfromationRow()
            {
                return (dtInfromationRow)this.NewRow();
            }

            public void AdddtInfromationRow(dtInfromationRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtInfromationRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtInfromationRow(builder);
            }
        }

        public class dtInfromationRow : DataRow
        {
            internal dtInfromationRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string StartDate
            {
                get { return this.IsNull("StartDate") ? default(string) : (string)this["StartDate"]; }
                set { this["StartDate"] = value; }
            }

            public string StartTime
            {
                get { return this.IsNull("StartTime") ? default(string) : (string)this["StartTime"]; }
                set { this["StartTime"] = value; }
            }

            public string StopDate
            {
                get { return this.IsNull("StopDate") ? default(string) : (string)this["StopDate"]; }
                set { this["StopDate"] = value; }
            }

            public string StopTime
            {
                get { return this.IsNull("StopTime") ? default(string) : (string)this["StopTime"]; }
                set { this["StopTime"] = value; }
            }

            public string Interval
            {
                get { return this.IsNull("Interval") ? default(string) : (string)this["Interval"]; }
                set { this["Interval"] = value; }
            }
        }
    }
}
