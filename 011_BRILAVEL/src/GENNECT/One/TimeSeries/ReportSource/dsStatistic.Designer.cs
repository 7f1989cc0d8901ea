// Typed DataSet of the logging report (FormReport fills it, ReportSource.Logging.rdlc reads it by name).
using System;
using System.Data;

namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    [Serializable]
    public partial class dsStatistic : DataSet
    {
        public dsStatistic()
        {
            this.DataSetName = "dsStatistic";
            this.dtStatistics_CH1 = new dtStatistics_CH1DataTable();
            this.Tables.Add(this.dtStatistics_CH1);
            this.dtStatistics_CH2 = new dtStatistics_CH2DataTable();
            this.Tables.Add(this.dtStatistics_CH2);
            this.dtStatistics_CH3 = new dtStatistics_CH3DataTable();
            this.Tables.Add(this.dtStatistics_CH3);
            this.dtStatistics_CH4 = new dtStatistics_CH4DataTable();
            this.Tables.Add(this.dtStatistics_CH4);
            this.dtStatistics_CH5 = new dtStatistics_CH5DataTable();
            this.Tables.Add(this.dtStatistics_CH5);
            this.dtStatistics_CH6 = new dtStatistics_CH6DataTable();
            this.Tables.Add(this.dtStatistics_CH6);
            this.dtStatistics_CH7 = new dtStatistics_CH7DataTable();
            this.Tables.Add(this.dtStatistics_CH7);
            this.dtStatistics_CH8 = new dtStatistics_CH8DataTable();
            this.Tables.Add(this.dtStatistics_CH8);
        }

        public dtStatistics_CH1DataTable dtStatistics_CH1 { get; private set; }

        public dtStatistics_CH2DataTable dtStatistics_CH2 { get; private set; }

        public dtStatistics_CH3DataTable dtStatistics_CH3 { get; private set; }

        public dtStatistics_CH4DataTable dtStatistics_CH4 { get; private set; }

        public dtStatistics_CH5DataTable dtStatistics_CH5 { get; private set; }

        public dtStatistics_CH6DataTable dtStatistics_CH6 { get; private set; }

        public dtStatistics_CH7DataTable dtStatistics_CH7 { get; private set; }

        public dtStatistics_CH8DataTable dtStatistics_CH8 { get; private set; }

        public class dtStatistics_CH1DataTable : DataTable
        {
            public dtStatistics_CH1DataTable() : base("dtStatistics_CH1")
            {
                this.Columns.Add("AVG_Value", typeof(string));
                this.Columns.Add("AVG_Unit", typeof(string));
                this.Columns.Add("MAX_Date", typeof(string));
                this.Columns.Add("MAX_Time", typeof(string));
                this.Columns.Add("MAX_Value", typeof(string));
                this.Columns.Add("MAX_Unit", typeof(string));
                this.Columns.Add("MIN_Date", typeof(string));
                this.Columns.Add("MIN_Time", typeof(string));
                this.Columns.Add("MIN_Value", typeof(string));
                this.Columns.Add("MIN_Unit", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtStatistics_CH1Row this[int index]
            {
                get { return (dtStatistics_CH1Row)this.Rows[index]; }
            }

            public dtStatistics_CH1Row NewdtStatistics_CH1Row()
            {
                return (dtStatistics_CH1Row)this.NewRow();
            }

            public void AdddtStatistics_CH1Row(dtStatistics_CH1Row row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtStatistics_CH1Row);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtStatistics_CH1Row(builder);
            }
        }

        public class dtStatistics_CH1Row : DataRow
        {
            internal dtStatistics_CH1Row(DataRowBuilder builder) : base(builder)
            {
            }

            public string AVG_Value
            {
                get { return this.IsNull("AVG_Value") ? default(string) : (string)this["AVG_Value"]; }
                set { this["AVG_Value"] = value; }
            }

            public string AVG_Unit
            {
                get { return this.IsNull("AVG_Unit") ? default(string) : (string)this["AVG_Unit"]; }
                set { this["AVG_Unit"] = value; }
            }

            public string MAX_Date
            {
                get { return this.IsNull("MAX_Date") ? default(string) : (string)this["MAX_Date"]; }
                set { this["MAX_Date"] = value; }
            }

            public string MAX_Time
            {
                get { return this.IsNull("MAX_Time") ? default(string) : (string)this["MAX_Time"]; }
                set { this["MAX_Time"] = value; }
            }

            public string MAX_Value
            {
                get { return this.IsNull("MAX_Value") ? default(string) : (string)this["MAX_Value"]; }
                set { this["MAX_Value"] = value; }
            }

            public string MAX_Unit
            {
                get { return this.IsNull("MAX_Unit") ? default(string) : (string)this["MAX_Unit"]; }
                set { this["MAX_Unit"] = value; }
            }

            public string MIN_Date
            {
                get { return this.IsNull("MIN_Date") ? default(string) : (string)this["MIN_Date"]; }
                set { this["MIN_Date"] = value; }
            }

            public string MIN_Time
            {
                get { return this.IsNull("MIN_Time") ? default(string) : (string)this["MIN_Time"]; }
                set { this["MIN_Time"] = value; }
            }

            public string MIN_Value
            {
                get { return this.IsNull("MIN_Value") ? default(string) : (string)this["MIN_Value"]; }
                set { this["MIN_Value"] = value; }
            }

            public string MIN_Unit
            {
                get { return this.IsNull("MIN_Unit") ? default(string) : (string)this["MIN_Unit"]; }
                set { this["MIN_Unit"] = value; }
            }
        }

        public class dtStatistics_CH2DataTable : DataTable
        {
            public dtStatistics_CH2DataTable() : base("dtStatistics_CH2")
            {
                this.Columns.Add("AVG_Value", typeof(string));
                this.Columns.Add("AVG_Unit", typeof(string));
                this.Columns.Add("MAX_Date", typeof(string));
                this.Columns.Add("MAX_Time", typeof(string));
                this.Columns.Add("MAX_Value", typeof(string));
                this.Columns.Add("MAX_Unit", typeof(string));
                this.Columns.Add("MIN_Date", typeof(string));
                this.Columns.Add("MIN_Time", typeof(string));
                this.Columns.Add("MIN_Value", typeof(string));
                this.Columns.Add("MIN_Unit", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtStatistics_CH2Row this[int index]
            {
                get { return (dtStatistics_CH2Row)this.Rows[index]; }
            }

            public dtStatistics_CH2Row NewdtStatistics_CH2Row()
            {
                return (dtStatistics_CH2Row)this.NewRow();
            }

            public void AdddtStatistics_CH2Row(dtStatistics_CH2Row row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtStatistics_CH2Row);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtStatistics_CH2Row(builder);
            }
        }

        public class dtStatistics_CH2Row : DataRow
        {
            internal dtStatistics_CH2Row(DataRowBuilder builder) : base(builder)
            {
            }

            public string AVG_Value
            {
                get { return this.IsNull("AVG_Value") ? default(string) : (string)this["AVG_Value"]; }
                set { this["AVG_Value"] = value; }
            }

            public string AVG_Unit
            {
                get { return this.IsNull("AVG_Unit") ? default(string) : (string)this["AVG_Unit"]; }
                set { this["AVG_Unit"] = value; }
            }

            public string MAX_Date
            {
                get { return this.IsNull("MAX_Date") ? default(string) : (string)this["MAX_Date"]; }
                set { this["MAX_Date"] = value; }
            }

            public string MAX_Time
            {
                get { return this.IsNull("MAX_Time") ? default(string) : (string)this["MAX_Time"]; }
                set { this["MAX_Time"] = value; }
            }

            public string MAX_Value
            {
                get { return this.IsNull("MAX_Value") ? default(string) : (string)this["MAX_Value"]; }
                set { this["MAX_Value"] = value; }
            }

            public string MAX_Unit
            {
                get { return this.IsNull("MAX_Unit") ? default(string) : (string)this["MAX_Unit"]; }
                set { this["MAX_Unit"] = value; }
            }

            public string MIN_Date
            {
                get { return this.IsNull("MIN_Date") ? default(string) : (string)this["MIN_Date"]; }
                set { this["MIN_Date"] = value; }
            }

            public string MIN_Time
            {
                get { return this.IsNull("MIN_Time") ? default(string) : (string)this["MIN_Time"]; }
                set { this["MIN_Time"] = value; }
            }

            public string MIN_Value
            {
                get { return this.IsNull("MIN_Value") ? default(string) : (string)this["MIN_Value"]; }
                set { this["MIN_Value"] = value; }
            }

            public string MIN_Unit
            {
                get { return this.IsNull("MIN_Unit") ? default(string) : (string)this["MIN_Unit"]; }
                set { this["MIN_Unit"] = value; }
            }
        }

        public class dtStatistics_CH3DataTable : DataTable
        {
            public dtStatistics_CH3DataTable() : base("dtStatistics_CH3")
            {
                this.Columns.Add("AVG_Value", typeof(string));
                this.Columns.Add("AVG_Unit", typeof(string));
                this.Columns.Add("MAX_Date", typeof(string));
                this.Columns.Add("MAX_Time", typeof(string));
                this.Columns.Add("MAX_Value", typeof(string));
                this.Columns.Add("MAX_Unit", typeof(string));
                this.Columns.Add("MIN_Date", typeof(string));
                this.Columns.Add("MIN_Time", typeof(string));
                this.Columns.Add("MIN_Value", typeof(string));
                this.Columns.Add("MIN_Unit", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtStatistics_CH3Row this[int index]
            {
                get { return (dtStatistics_CH3Row)this.Rows[index]; }
            }

            public dtStatistics_CH3Row NewdtStatistics_CH3Row()
            {
                return (dtStatistics_CH3Row)this.NewRow();
            }

            public void AdddtStatistics_CH3Row(dtStatistics_CH3Row row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtStatistics_CH3Row);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtStatistics_CH3Row(builder);
            }
        }

        public class dtStatistics_CH3Row : DataRow
        {
            internal dtStatistics_CH3Row(DataRowBuilder builder) : base(builder)
            {
            }

            public string AVG_Value
            {
                get { return this.IsNull("AVG_Value") ? default(string) : (string)this["AVG_Value"]; }
                set { this["AVG_Value"] = value; }
            }

            public string AVG_Unit
            {
                get { return this.IsNull("AVG_Unit") ? default(string) : (string)this["AVG_Unit"]; }
                set { this["AVG_Unit"] = value; }
            }

            public string MAX_Date
            {
                get { return this.IsNull("MAX_Date") ? default(string) : (string)this["MAX_Date"]; }
                set { this["MAX_Date"] = value; }
            }

            public string MAX_Time
            {
                get { return this.IsNull("MAX_Time") ? default(string) : (string)this["MAX_Time"]; }
                set { this["MAX_Time"] = value; }
            }

            public string MAX_Value
            {
                get { return this.IsNull("MAX_Value") ? default(string) : (string)this["MAX_Value"]; }
                set { this["MAX_Value"] = value; }
            }

            public string MAX_Unit
            {
                get { return this.IsNull("MAX_Unit") ? default(string) : (string)this["MAX_Unit"]; }
                set { this["MAX_Unit"] = value; }
            }

            public string MIN_Date
            {
                get { return this.IsNull("MIN_Date") ? default(string) : (string)this["MIN_Date"]; }
                set { this["MIN_Date"] = value; }
            }

            public string MIN_Time
            {
                get { return this.IsNull("MIN_Time") ? default(string) : (string)this["MIN_Time"]; }
                set { this["MIN_Time"] = value; }
            }

            public string MIN_Value
            {
                get { return this.IsNull("MIN_Value") ? default(string) : (string)this["MIN_Value"]; }
                set { this["MIN_Value"] = value; }
            }

            public string MIN_Unit
            {
                get { return this.IsNull("MIN_Unit") ? default(string) : (string)this["MIN_Unit"]; }
                set { this["MIN_Unit"] = value; }
            }
        }

        public class dtStatistics_CH4DataTable : DataTable
        {
            public dtStatistics_CH4DataTable() : base("dtStatistics_CH4")
            {
                this.Columns.Add("AVG_Value", typeof(string));
                this.Columns.Add("AVG_Unit", typeof(string));
                this.Columns.Add("MAX_Date", typeof(string));
                this.Columns.Add("MAX_Time", typeof(string));
                this.Columns.Add("MAX_Value", typeof(string));
                this.Columns.Add("MAX_Unit", typeof(string));
                this.Columns.Add("MIN_Date", typeof(string));
                this.Columns.Add("MIN_Time", typeof(string));
                this.Columns.Add("MIN_Value", typeof(string));
                this.Columns.Add("MIN_Unit", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtStatistics_CH4Row this[int index]
            {
                get { return (dtStatistics_CH4Row)this.Rows[index]; }
            }

            public dtStatistics_CH4Row NewdtStatistics_CH4Row()
            {
                return (dtStatistics_CH4Row)this.NewRow();
            }

            public void AdddtStatistics_CH4Row(dtStatistics_CH4Row row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtStatistics_CH4Row);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtStatistics_CH4Row(builder);
            }
        }

        public class dtStatistics_CH4Row : DataRow
        {
            internal dtStatistics_CH4Row(DataRowBuilder builder) : base(builder)
            {
            }

            public string AVG_Value
            {
                get { return this.IsNull("AVG_Value") ? default(string) : (string)this["AVG_Value"]; }
                set { this["AVG_Value"] = value; }
            }

            public string AVG_Unit
            {
                get { return this.IsNull("AVG_Unit") ? default(string) : (string)this["AVG_Unit"]; }
                set { this["AVG_Unit"] = value; }
            }

            public string MAX_Date
            {
                get { return this.IsNull("MAX_Date") ? default(string) : (string)this["MAX_Date"]; }
                set { this["MAX_Date"] = value; }
            }

            public string MAX_Time
            {
                get { return this.IsNull("MAX_Time") ? default(string) : (string)this["MAX_Time"]; }
                set { this["MAX_Time"] = value; }
            }

            public string MAX_Value
            {
                get { return this.IsNull("MAX_Value") ? default(string) : (string)this["MAX_Value"]; }
                set { this["MAX_Value"] = value; }
            }

            public string MAX_Unit
            {
                get { return this.IsNull("MAX_Unit") ? default(string) : (string)this["MAX_Unit"]; }
                set { this["MAX_Unit"] = value; }
            }

            public string MIN_Date
            {
                get { return this.IsNull("MIN_Date") ? default(string) : (string)this["MIN_Date"]; }
                set { this["MIN_Date"] = value; }
            }

            public string MIN_Time
            {
                get { return this.IsNull("MIN_Time") ? default(string) : (string)this["MIN_Time"]; }
                set { this["MIN_Time"] = value; }
            }

            public string MIN_Value
            {
                get { return this.IsNull("MIN_Value") ? default(string) : (string)this["MIN_Value"]; }
                set { this["MIN_Value"] = value; }
            }

            public string MIN_Unit
            {
                get { return this.IsNull("MIN_Unit") ? default(string) : (string)this["MIN_Unit"]; }
                set { this["MIN_Unit"] = value; }
            }
        }

        public class dtStatistics_CH5DataTable : DataTable
        {
            public dtStatistics_CH5DataTable() : base("dtStatistics_CH5")
            {
                this.Columns.Add("AVG_Value", typeof(string));
                this.Columns.Add("AVG_Unit", typeof(string));
                this.Columns.Add("MAX_Date", typeof(string));
                this.Columns.Add("MAX_Time", typeof(string));
                this.Columns.Add("MAX_Value", typeof(string));
                this.Columns.Add("MAX_Unit", typeof(string));
                this.Columns.Add("MIN_Date", typeof(string));
                this.Columns.Add("MIN_Time", typeof(string));
                this.Columns.Add("MIN_Value", typeof(string));
                this.Columns.Add("MIN_Unit", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtStatistics_CH5Row this[int index]
            {
                get { return (dtStatistics_CH5Row)this.Rows[index]; }
            }

            public dtStatistics_CH5Row NewdtStatistics_CH5Row()
            {
                return (dtStatistics_CH5Row)this.NewRow();
            }

            public void AdddtStatistics_CH5Row(dtStatistics_CH5Row row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtStatistics_CH5Row);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtStatistics_CH5Row(builder);
            }
        }

        public class dtStatistics_CH5Row : DataRow
        {
            internal dtStatistics_CH5Row(DataRowBuilder builder) : base(builder)
            {
            }

            public string AVG_Value
            {
                get { return this.IsNull("AVG_Value") ? default(string) : (string)this["AVG_Value"]; }
                set { this["AVG_Value"] = value; }
            }

            public string AVG_Unit
            {
                get { return this.IsNull("AVG_Unit") ? default(string) : (string)this["AVG_Unit"]; }
                set { this["AVG_Unit"] = value; }
            }

            public string MAX_Date
            {
                get { return this.IsNull("MAX_Date") ? default(string) : (string)this["MAX_Date"]; }
                set { this["MAX_Date"] = value; }
            }

            public string MAX_Time
            {
                get { return this.IsNull("MAX_Time") ? default(string) : (string)this["MAX_Time"]; }
                set { this["MAX_Time"] = value; }
            }

            public string MAX_Value
            {
                get { return this.IsNull("MAX_Value") ? default(string) : (string)this["MAX_Value"]; }
                set { this["MAX_Value"] = value; }
            }

            public string MAX_Unit
            {
                get { return this.IsNull("MAX_Unit") ? default(string) : (string)this["MAX_Unit"]; }
                set { this["MAX_Unit"] = value; }
            }

            public string MIN_Date
            {
                get { return this.IsNull("MIN_Date") ? default(string) : (string)this["MIN_Date"]; }
                set { this["MIN_Date"] = value; }
            }

            public string MIN_Time
            {
                get { return this.IsNull("MIN_Time") ? default(string) : (string)this["MIN_Time"]; }
                set { this["MIN_Time"] = value; }
            }

            public string MIN_Value
            {
                get { return this.IsNull("MIN_Value") ? default(string) : (string)this["MIN_Value"]; }
                set { this["MIN_Value"] = value; }
            }

            public string MIN_Unit
            {
                get { return this.IsNull("MIN_Unit") ? default(string) : (string)this["MIN_Unit"]; }
                set { this["MIN_Unit"] = value; }
            }
        }

        public class dtStatistics_CH6DataTable : DataTable
        {
            public dtStatistics_CH6DataTable() : base("dtStatistics_CH6")
            {
                this.Columns.Add("AVG_Value", typeof(string));
                this.Columns.Add("AVG_Unit", typeof(string));
                this.Columns.Add("MAX_Date", typeof(string));
                this.Columns.Add("MAX_Time", typeof(string));
                this.Columns.Add("MAX_Value", typeof(string));
                this.Columns.Add("MAX_Unit", typeof(string));
                this.Columns.Add("MIN_Date", typeof(string));
                this.Columns.Add("MIN_Time", typeof(string));
                this.Columns.Add("MIN_Value", typeof(string));
                this.Columns.Add("MIN_Unit", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtStatistics_CH6Row this[int index]
            {
                get { return (dtStatistics_CH6Row)this.Rows[index]; }
            }

            public dtStatistics_CH6Row NewdtStatistics_CH6Row()
            {
                return (dtStatistics_CH6Row)this.NewRow();
            }

            public void AdddtStatistics_CH6Row(dtStatistics_CH6Row row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtStatistics_CH6Row);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtStatistics_CH6Row(builder);
            }
        }

        public class dtStatistics_CH6Row : DataRow
        {
            internal dtStatistics_CH6Row(DataRowBuilder builder) : base(builder)
            {
            }

            public string AVG_Value
            {
                get { return this.IsNull("AVG_Value") ? default(string) : (string)this["AVG_Value"]; }
                set { this["AVG_Value"] = value; }
            }

            public string AVG_Unit
            {
                get { return this.IsNull("AVG_Unit") ? default(string) : (string)this["AVG_Unit"]; }
                set { this["AVG_Unit"] = value; }
            }

            public string MAX_Date
            {
                get { return this.IsNull("MAX_Date") ? default(string) : (string)this["MAX_Date"]; }
                set { this["MAX_Date"] = value; }
            }

            public string MAX_Time
            {
                get { return this.IsNull("MAX_Time") ? default(string) : (string)this["MAX_Time"]; }
                set { this["MAX_Time"] = value; }
            }

            public string MAX_Value
            {
                get { return this.IsNull("MAX_Value") ? default(string) : (string)this["MAX_Value"]; }
                set { this["MAX_Value"] = value; }
            }

            public string MAX_Unit
            {
                get { return this.IsNull("MAX_Unit") ? default(string) : (string)this["MAX_Unit"]; }
                set { this["MAX_Unit"] = value; }
            }

            public string MIN_Date
            {
                get { return this.IsNull("MIN_Date") ? default(string) : (string)this["MIN_Date"]; }
                set { this["MIN_Date"] = value; }
            }

            public string MIN_Time
            {
                get { return this.IsNull("MIN_Time") ? default(string) : (string)this["MIN_Time"]; }
                set { this["MIN_Time"] = value; }
            }

            public string MIN_Value
            {
                get { return this.IsNull("MIN_Value") ? default(string) : (string)this["MIN_Value"]; }
                set { this["MIN_Value"] = value; }
            }

            public string MIN_Unit
            {
                get { return this.IsNull("MIN_Unit") ? default(string) : (string)this["MIN_Unit"]; }
                set { this["MIN_Unit"] = value; }
            }
        }

        public class dtStatistics_CH7DataTable : DataTable
        {
            public dtStatistics_CH7DataTable() : base("dtStatistics_CH7")
            {
                this.Columns.Add("AVG_Value", typeof(string));
                this.Columns.Add("AVG_Unit", typeof(string));
                this.Columns.Add("MAX_Date", typeof(string));
                this.Columns.Add("MAX_Time", typeof(string));
                this.Columns.Add("MAX_Value", typeof(string));
                this.Columns.Add("MAX_Unit", typeof(string));
                this.Columns.Add("MIN_Date", typeof(string));
                this.Columns.Add("MIN_Time", typeof(string));
                this.Columns.Add("MIN_Value", typeof(string));
                this.Columns.Add("MIN_Unit", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtStatistics_CH7Row this[int index]
            {
                get { return (dtStatistics_CH7Row)this.Rows[index]; }
            }

            public dtStatistics_CH7Row NewdtStatistics_CH7Row()
            {
                return (dtStatistics_CH7Row)this.NewRow();
            }

            public void AdddtStatistics_CH7Row(dtStatistics_CH7Row row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtStatistics_CH7Row);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtStatistics_CH7Row(builder);
            }
        }

        public class dtStatistics_CH7Row : DataRow
        {
            internal dtStatistics_CH7Row(DataRowBuilder builder) : base(builder)
            {
            }

            public string AVG_Value
            {
                get { return this.IsNull("AVG_Value") ? default(string) : (string)this["AVG_Value"]; }
                set { this["AVG_Value"] = value; }
            }

            public string AVG_Unit
            {
                get { return this.IsNull("AVG_Unit") ? default(string) : (string)this["AVG_Unit"]; }
                set { this["AVG_Unit"] = value; }
            }

            public string MAX_Date
            {
                get { return this.IsNull("MAX_Date") ? default(string) : (string)this["MAX_Date"]; }
                set { this["MAX_Date"] = value; }
            }

            public string MAX_Time
            {
                get { return this.IsNull("MAX_Time") ? default(string) : (string)this["MAX_Time"]; }
                set { this["MAX_Time"] = value; }
            }

            public string MAX_Value
            {
                get { return this.IsNull("MAX_Value") ? default(string) : (string)this["MAX_Value"]; }
                set { this["MAX_Value"] = value; }
            }

            public string MAX_Unit
            {
                get { return this.IsNull("MAX_Unit") ? default(string) : (string)this["MAX_Unit"]; }
                set { this["MAX_Unit"] = value; }
            }

            public string MIN_Date
            {
                get { return this.IsNull("MIN_Date") ? default(string) : (string)this["MIN_Date"]; }
                set { this["MIN_Date"] = value; }
            }

            public string MIN_Time
            {
                get { return this.IsNull("MIN_Time") ? default(string) : (string)this["MIN_Time"]; }
                set { this["MIN_Time"] = value; }
            }

            public string MIN_Value
            {
                get { return this.IsNull("MIN_Value") ? default(string) : (string)this["MIN_Value"]; }
                set { this["MIN_Value"] = value; }
            }

            public string MIN_Unit
            {
                get { return this.IsNull("MIN_Unit") ? default(string) : (string)this["MIN_Unit"]; }
                set { this["MIN_Unit"] = value; }
            }
        }

        public class dtStatistics_CH8DataTable : DataTable
        {
            public dtStatistics_CH8DataTable() : base("dtStatistics_CH8")
            {
                this.Columns.Add("AVG_Value", typeof(string));
                this.Columns.Add("AVG_Unit", typeof(string));
                this.Columns.Add("MAX_Date", typeof(string));
                this.Columns.Add("MAX_Time", typeof(string));
                this.Columns.Add("MAX_Value", typeof(string));
                this.Columns.Add("MAX_Unit", typeof(string));
                this.Columns.Add("MIN_Date", typeof(string));
                this.Columns.Add("MIN_Time", typeof(string));
                this.Columns.Add("MIN_Value", typeof(string));
                this.Columns.Add("MIN_Unit", typeof(string));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtStatistics_CH8Row this[int index]
            {
                get { return (dtStatistics_CH8Row)this.Rows[index]; }
            }

            public dtStatistics_CH8Row NewdtStatistics_CH8Row()
            {
                return (dtStatistics_CH8Row)this.NewRow();
            }

            public void AdddtStatistics_CH8Row(dtStatistics_CH8Row row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtStatistics_CH8Row);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtStatistics_CH8Row(builder);
            }
        }

        public class dtStatistics_CH8Row : DataRow
        {
            internal dtStatistics_CH8Row(DataRowBuilder builder) : base(builder)
            {
            }

            public string AVG_Value
            {
                get { return this.IsNull("AVG_Value") ? default(string) : (string)this["AVG_Value"]; }
                set { this["AVG_Value"] = value; }
            }

            public string AVG_Unit
            {
                get { return this.IsNull("AVG_Unit") ? default(string) : (string)this["AVG_Unit"]; }
                set { this["AVG_Unit"] = value; }
            }

            public string MAX_Date
            {
                get { return this.IsNull("MAX_Date") ? default(string) : (string)this["MAX_Date"]; }
                set { this["MAX_Date"] = value; }
            }

            public string MAX_Time
            {
                get { return this.IsNull("MAX_Time") ? default(string) : (string)this["MAX_Time"]; }
                set { this["MAX_Time"] = value; }
            }

            public string MAX_Value
            {
                get { return this.IsNull("MAX_Value") ? default(string) : (string)this["MAX_Value"]; }
                set { this["MAX_Value"] = value; }
            }

            public string MAX_Unit
            {
                get { return this.IsNull("MAX_Unit") ? default(string) : (string)this["MAX_Unit"]; }
                set { this["MAX_Unit"] = value; }
            }

            public string MIN_Date
            {
                get { return this.IsNull("MIN_Date") ? default(string) : (string)this["MIN_Date"]; }
                set { this["MIN_Date"] = value; }
            }

            public string MIN_Time
            {
                get { return this.IsNull("MIN_Time") ? default(string) : (string)this["MIN_Time"]; }
                set { this["MIN_Time"] = value; }
            }

            public string MIN_Value
            {
                get { return this.IsNull("MIN_Value") ? default(string) : (string)this["MIN_Value"]; }
                set { this["MIN_Value"] = value; }
            }

            public string MIN_Unit
            {
                get { return this.IsNull("MIN_Unit") ? default(string) : (string)this["MIN_Unit"]; }
                set { this["MIN_Unit"] = value; }
            }
        }
    }
}
