// Typed DataSet of the logging report (FormReport fills it, ReportSource.Logging.rdlc reads it by name).
using System;
using System.Data;

namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    [Serializable]
    public partial class dsResult : DataSet
    {
        public dsResult()
        {
            this.DataSetName = "dsResult";
            this.dtResult = new dtResultDataTable();
            this.Tables.Add(this.dtResult);
        }

        public dtResultDataTable dtResult { get; private set; }

        public class dtResultDataTable : DataTable
        {
            public dtResultDataTable() : base("dtResult")
            {
                this.Columns.Add("D_Num", typeof(string));
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("CH1_Value", typeof(string));
                this.Columns.Add("CH1_Unit", typeof(string));
                this.Columns.Add("CH2_Value", typeof(string));
                this.Columns.Add("CH2_Unit", typeof(string));
                this.Columns.Add("CH3_Value", typeof(string));
                this.Columns.Add("CH3_Unit", typeof(string));
                this.Columns.Add("CH4_Value", typeof(string));
                this.Columns.Add("CH4_Unit", typeof(string));
                this.Columns.Add("CH5_Value", typeof(string));
                this.Columns.Add("CH5_Unit", typeof(string));
                this.Columns.Add("CH6_Value", typeof(string));
                this.Columns.Add("CH6_Unit", typeof(string));
                this.Columns.Add("CH7_Value", typeof(string));
                this.Columns.Add("CH7_Unit", typeof(string));
                this.Columns.Add("CH8_Value", typeof(string));
                this.Columns.Add("CH8_Unit", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtResultRow this[int index]
            {
                get { return (dtResultRow)this.Rows[index]; }
            }

            public dtResultRow NewdtResultRow()
            {
                return (dtResultRow)this.NewRow();
            }

            public void AdddtResultRow(dtResultRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtResultRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtResultRow(builder);
            }
        }

        public class dtResultRow : DataRow
        {
            internal dtResultRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string D_Num
            {
                get { return this.IsNull("D_Num") ? default(string) : (string)this["D_Num"]; }
                set { this["D_Num"] = value; }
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

            public string CH1_Value
            {
                get { return this.IsNull("CH1_Value") ? default(string) : (string)this["CH1_Value"]; }
                set { this["CH1_Value"] = value; }
            }

            public string CH1_Unit
            {
                get { return this.IsNull("CH1_Unit") ? default(string) : (string)this["CH1_Unit"]; }
                set { this["CH1_Unit"] = value; }
            }

            public string CH2_Value
            {
                get { return this.IsNull("CH2_Value") ? default(string) : (string)this["CH2_Value"]; }
                set { this["CH2_Value"] = value; }
            }

            public string CH2_Unit
            {
                get { return this.IsNull("CH2_Unit") ? default(string) : (string)this["CH2_Unit"]; }
                set { this["CH2_Unit"] = value; }
            }

            public string CH3_Value
            {
                get { return this.IsNull("CH3_Value") ? default(string) : (string)this["CH3_Value"]; }
                set { this["CH3_Value"] = value; }
            }

            public string CH3_Unit
            {
                get { return this.IsNull("CH3_Unit") ? default(string) : (string)this["CH3_Unit"]; }
                set { this["CH3_Unit"] = value; }
            }

            public string CH4_Value
            {
                get { return this.IsNull("CH4_Value") ? default(string) : (string)this["CH4_Value"]; }
                set { this["CH4_Value"] = value; }
            }

            public string CH4_Unit
            {
                get { return this.IsNull("CH4_Unit") ? default(string) : (string)this["CH4_Unit"]; }
                set { this["CH4_Unit"] = value; }
            }

            public string CH5_Value
            {
                get { return this.IsNull("CH5_Value") ? default(string) : (string)this["CH5_Value"]; }
                set { this["CH5_Value"] = value; }
            }

            public string CH5_Unit
            {
                get { return this.IsNull("CH5_Unit") ? default(string) : (string)this["CH5_Unit"]; }
                set { this["CH5_Unit"] = value; }
            }

            public string CH6_Value
            {
                get { return this.IsNull("CH6_Value") ? default(string) : (string)this["CH6_Value"]; }
                set { this["CH6_Value"] = value; }
            }

            public string CH6_Unit
            {
                get { return this.IsNull("CH6_Unit") ? default(string) : (string)this["CH6_Unit"]; }
                set { this["CH6_Unit"] = value; }
            }

            public string CH7_Value
            {
                get { return this.IsNull("CH7_Value") ? default(string) : (string)this["CH7_Value"]; }
                set { this["CH7_Value"] = value; }
            }

            public string CH7_Unit
            {
                get { return this.IsNull("CH7_Unit") ? default(string) : (string)this["CH7_Unit"]; }
                set { this["CH7_Unit"] = value; }
            }

            public string CH8_Value
            {
                get { return this.IsNull("CH8_Value") ? default(string) : (string)this["CH8_Value"]; }
                set { this["CH8_Value"] = value; }
            }

            public string CH8_Unit
            {
                get { return this.IsNull("CH8_Unit") ? default(string) : (string)this["CH8_Unit"]; }
                set { this["CH8_Unit"] = value; }
            }
        }
    }
}
