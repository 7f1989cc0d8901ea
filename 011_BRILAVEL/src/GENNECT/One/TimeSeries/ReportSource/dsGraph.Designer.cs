// Typed DataSet of the logging report (FormReport fills it, ReportSource.Logging.rdlc reads it by name).
using System;
using System.Data;

namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    [Serializable]
    public partial class dsGraph : DataSet
    {
        public dsGraph()
        {
            this.DataSetName = "dsGraph";
            this.dtGraph = new dtGraphDataTable();
            this.Tables.Add(this.dtGraph);
        }

        public dtGraphDataTable dtGraph { get; private set; }

        public class dtGraphDataTable : DataTable
        {
            public dtGraphDataTable() : base("dtGraph")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Datetime", typeof(DateTime));
                this.Columns.Add("TimeSpan", typeof(TimeSpan));
                this.Columns.Add("Value_CH1", typeof(double));
                this.Columns.Add("Value_CH2", typeof(double));
                this.Columns.Add("Value_CH3", typeof(double));
                this.Columns.Add("Value_CH4", typeof(double));
                this.Columns.Add("Value_CH5", typeof(double));
                this.Columns.Add("Value_CH6", typeof(double));
                this.Columns.Add("Value_CH7", typeof(double));
                this.Columns.Add("Value_CH8", typeof(double));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtGraphRow this[int index]
            {
                get { return (dtGraphRow)this.Rows[index]; }
            }

            public dtGraphRow NewdtGraphRow()
            {
                return (dtGraphRow)this.NewRow();
            }

            public void AdddtGraphRow(dtGraphRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtGraphRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtGraphRow(builder);
            }
        }

        public class dtGraphRow : DataRow
        {
            internal dtGraphRow(DataRowBuilder builder) : base(builder)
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

            public DateTime Datetime
            {
                get { return this.IsNull("Datetime") ? default(DateTime) : (DateTime)this["Datetime"]; }
                set { this["Datetime"] = value; }
            }

            public TimeSpan TimeSpan
            {
                get { return this.IsNull("TimeSpan") ? default(TimeSpan) : (TimeSpan)this["TimeSpan"]; }
                set { this["TimeSpan"] = value; }
            }

            public double Value_CH1
            {
                get { return this.IsNull("Value_CH1") ? default(double) : (double)this["Value_CH1"]; }
                set { this["Value_CH1"] = value; }
            }

            public double Value_CH2
            {
                get { return this.IsNull("Value_CH2") ? default(double) : (double)this["Value_CH2"]; }
                set { this["Value_CH2"] = value; }
            }

            public double Value_CH3
            {
                get { return this.IsNull("Value_CH3") ? default(double) : (double)this["Value_CH3"]; }
                set { this["Value_CH3"] = value; }
            }

            public double Value_CH4
            {
                get { return this.IsNull("Value_CH4") ? default(double) : (double)this["Value_CH4"]; }
                set { this["Value_CH4"] = value; }
            }

            public double Value_CH5
            {
                get { return this.IsNull("Value_CH5") ? default(double) : (double)this["Value_CH5"]; }
                set { this["Value_CH5"] = value; }
            }

            public double Value_CH6
            {
                get { return this.IsNull("Value_CH6") ? default(double) : (double)this["Value_CH6"]; }
                set { this["Value_CH6"] = value; }
            }

            public double Value_CH7
            {
                get { return this.IsNull("Value_CH7") ? default(double) : (double)this["Value_CH7"]; }
                set { this["Value_CH7"] = value; }
            }

            public double Value_CH8
            {
                get { return this.IsNull("Value_CH8") ? default(double) : (double)this["Value_CH8"]; }
                set { this["Value_CH8"] = value; }
            }
        }
    }
}
