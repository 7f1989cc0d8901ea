// Typed DataSet of the logging report (FormReport fills it, ReportSource.Logging.rdlc reads it by name).
using System;
using System.Data;

namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    [Serializable]
    public partial class dsImage : DataSet
    {
        public dsImage()
        {
            this.DataSetName = "dsImage";
            this.dtImageA = new dtImageADataTable();
            this.Tables.Add(this.dtImageA);
            this.dtImageB = new dtImageBDataTable();
            this.Tables.Add(this.dtImageB);
            this.dtImageC = new dtImageCDataTable();
            this.Tables.Add(this.dtImageC);
            this.dtImageD = new dtImageDDataTable();
            this.Tables.Add(this.dtImageD);
            this.dtImageE = new dtImageEDataTable();
            this.Tables.Add(this.dtImageE);
            this.dtImageF = new dtImageFDataTable();
            this.Tables.Add(this.dtImageF);
            this.dtImageG = new dtImageGDataTable();
            this.Tables.Add(this.dtImageG);
            this.dtImageH = new dtImageHDataTable();
            this.Tables.Add(this.dtImageH);
            this.dtImageI = new dtImageIDataTable();
            this.Tables.Add(this.dtImageI);
            this.dtImageJ = new dtImageJDataTable();
            this.Tables.Add(this.dtImageJ);
        }

        public dtImageADataTable dtImageA { get; private set; }

        public dtImageBDataTable dtImageB { get; private set; }

        public dtImageCDataTable dtImageC { get; private set; }

        public dtImageDDataTable dtImageD { get; private set; }

        public dtImageEDataTable dtImageE { get; private set; }

        public dtImageFDataTable dtImageF { get; private set; }

        public dtImageGDataTable dtImageG { get; private set; }

        public dtImageHDataTable dtImageH { get; private set; }

        public dtImageIDataTable dtImageI { get; private set; }

        public dtImageJDataTable dtImageJ { get; private set; }

        public class dtImageADataTable : DataTable
        {
            public dtImageADataTable() : base("dtImageA")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Title", typeof(string));
                this.Columns.Add("ImageTypeStr", typeof(string));
                this.Columns.Add("ImageByte", typeof(byte[]));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtImageARow this[int index]
            {
                get { return (dtImageARow)this.Rows[index]; }
            }

            public dtImageARow NewdtImageARow()
            {
                return (dtImageARow)this.NewRow();
            }

            public void AdddtImageARow(dtImageARow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtImageARow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtImageARow(builder);
            }
        }

        public class dtImageARow : DataRow
        {
            internal dtImageARow(DataRowBuilder builder) : base(builder)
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

            public string ImageTypeStr
            {
                get { return this.IsNull("ImageTypeStr") ? default(string) : (string)this["ImageTypeStr"]; }
                set { this["ImageTypeStr"] = value; }
            }

            public byte[] ImageByte
            {
                get { return this.IsNull("ImageByte") ? default(byte[]) : (byte[])this["ImageByte"]; }
                set { this["ImageByte"] = value; }
            }
        }

        public class dtImageBDataTable : DataTable
        {
            public dtImageBDataTable() : base("dtImageB")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Title", typeof(string));
                this.Columns.Add("ImageTypeStr", typeof(string));
                this.Columns.Add("ImageByte", typeof(byte[]));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtImageBRow this[int index]
            {
                get { return (dtImageBRow)this.Rows[index]; }
            }

            public dtImageBRow NewdtImageBRow()
            {
                return (dtImageBRow)this.NewRow();
            }

            public void AdddtImageBRow(dtImageBRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtImageBRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtImageBRow(builder);
            }
        }

        public class dtImageBRow : DataRow
        {
            internal dtImageBRow(DataRowBuilder builder) : base(builder)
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

            public string ImageTypeStr
            {
                get { return this.IsNull("ImageTypeStr") ? default(string) : (string)this["ImageTypeStr"]; }
                set { this["ImageTypeStr"] = value; }
            }

            public byte[] ImageByte
            {
                get { return this.IsNull("ImageByte") ? default(byte[]) : (byte[])this["ImageByte"]; }
                set { this["ImageByte"] = value; }
            }
        }

        public class dtImageCDataTable : DataTable
        {
            public dtImageCDataTable() : base("dtImageC")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Title", typeof(string));
                this.Columns.Add("ImageTypeStr", typeof(string));
                this.Columns.Add("ImageByte", typeof(byte[]));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtImageCRow this[int index]
            {
                get { return (dtImageCRow)this.Rows[index]; }
            }

            public dtImageCRow NewdtImageCRow()
            {
                return (dtImageCRow)this.NewRow();
            }

            public void AdddtImageCRow(dtImageCRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtImageCRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtImageCRow(builder);
            }
        }

        public class dtImageCRow : DataRow
        {
            internal dtImageCRow(DataRowBuilder builder) : base(builder)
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

            public string ImageTypeStr
            {
                get { return this.IsNull("ImageTypeStr") ? default(string) : (string)this["ImageTypeStr"]; }
                set { this["ImageTypeStr"] = value; }
            }

            public byte[] ImageByte
            {
                get { return this.IsNull("ImageByte") ? default(byte[]) : (byte[])this["ImageByte"]; }
                set { this["ImageByte"] = value; }
            }
        }

        public class dtImageDDataTable : DataTable
        {
            public dtImageDDataTable() : base("dtImageD")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Title", typeof(string));
                this.Columns.Add("ImageTypeStr", typeof(string));
                this.Columns.Add("ImageByte", typeof(byte[]));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtImageDRow this[int index]
            {
                get { return (dtImageDRow)this.Rows[index]; }
            }

            public dtImageDRow NewdtImageDRow()
            {
                return (dtImageDRow)this.NewRow();
            }

            public void AdddtImageDRow(dtImageDRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtImageDRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtImageDRow(builder);
            }
        }

        public class dtImageDRow : DataRow
        {
            internal dtImageDRow(DataRowBuilder builder) : base(builder)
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

            public string ImageTypeStr
            {
                get { return this.IsNull("ImageTypeStr") ? default(string) : (string)this["ImageTypeStr"]; }
                set { this["ImageTypeStr"] = value; }
            }

            public byte[] ImageByte
            {
                get { return this.IsNull("ImageByte") ? default(byte[]) : (byte[])this["ImageByte"]; }
                set { this["ImageByte"] = value; }
            }
        }

        public class dtImageEDataTable : DataTable
        {
            public dtImageEDataTable() : base("dtImageE")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Title", typeof(string));
                this.Columns.Add("ImageTypeStr", typeof(string));
                this.Columns.Add("ImageByte", typeof(byte[]));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtImageERow this[int index]
            {
                get { return (dtImageERow)this.Rows[index]; }
            }

            public dtImageERow NewdtImageERow()
            {
                return (dtImageERow)this.NewRow();
            }

            public void AdddtImageERow(dtImageERow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtImageERow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtImageERow(builder);
            }
        }

        public class dtImageERow : DataRow
        {
            internal dtImageERow(DataRowBuilder builder) : base(builder)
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

            public string ImageTypeStr
            {
                get { return this.IsNull("ImageTypeStr") ? default(string) : (string)this["ImageTypeStr"]; }
                set { this["ImageTypeStr"] = value; }
            }

            public byte[] ImageByte
            {
                get { return this.IsNull("ImageByte") ? default(byte[]) : (byte[])this["ImageByte"]; }
                set { this["ImageByte"] = value; }
            }
        }

        public class dtImageFDataTable : DataTable
        {
            public dtImageFDataTable() : base("dtImageF")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Title", typeof(string));
                this.Columns.Add("ImageTypeStr", typeof(string));
                this.Columns.Add("ImageByte", typeof(byte[]));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtImageFRow this[int index]
            {
                get { return (dtImageFRow)this.Rows[index]; }
            }

            public dtImageFRow NewdtImageFRow()
            {
                return (dtImageFRow)this.NewRow();
            }

            public void AdddtImageFRow(dtImageFRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtImageFRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtImageFRow(builder);
            }
        }

        public class dtImageFRow : DataRow
        {
            internal dtImageFRow(DataRowBuilder builder) : base(builder)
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

            public string ImageTypeStr
            {
                get { return this.IsNull("ImageTypeStr") ? default(string) : (string)this["ImageTypeStr"]; }
                set { this["ImageTypeStr"] = value; }
            }

            public byte[] ImageByte
            {
                get { return this.IsNull("ImageByte") ? default(byte[]) : (byte[])this["ImageByte"]; }
                set { this["ImageByte"] = value; }
            }
        }

        public class dtImageGDataTable : DataTable
        {
            public dtImageGDataTable() : base("dtImageG")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Title", typeof(string));
                this.Columns.Add("ImageTypeStr", typeof(string));
                this.Columns.Add("ImageByte", typeof(byte[]));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtImageGRow this[int index]
            {
                get { return (dtImageGRow)this.Rows[index]; }
            }

            public dtImageGRow NewdtImageGRow()
            {
                return (dtImageGRow)this.NewRow();
            }

            public void AdddtImageGRow(dtImageGRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtImageGRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtImageGRow(builder);
            }
        }

        public class dtImageGRow : DataRow
        {
            internal dtImageGRow(DataRowBuilder builder) : base(builder)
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

            public string ImageTypeStr
            {
                get { return this.IsNull("ImageTypeStr") ? default(string) : (string)this["ImageTypeStr"]; }
                set { this["ImageTypeStr"] = value; }
            }

            public byte[] ImageByte
            {
                get { return this.IsNull("ImageByte") ? default(byte[]) : (byte[])this["ImageByte"]; }
                set { this["ImageByte"] = value; }
            }
        }

        public class dtImageHDataTable : DataTable
        {
            public dtImageHDataTable() : base("dtImageH")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Title", typeof(string));
                this.Columns.Add("ImageTypeStr", typeof(string));
                this.Columns.Add("ImageByte", typeof(byte[]));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtImageHRow this[int index]
            {
                get { return (dtImageHRow)this.Rows[index]; }
            }

            public dtImageHRow NewdtImageHRow()
            {
                return (dtImageHRow)this.NewRow();
            }

            public void AdddtImageHRow(dtImageHRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtImageHRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtImageHRow(builder);
            }
        }

        public class dtImageHRow : DataRow
        {
            internal dtImageHRow(DataRowBuilder builder) : base(builder)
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

            public string ImageTypeStr
            {
                get { return this.IsNull("ImageTypeStr") ? default(string) : (string)this["ImageTypeStr"]; }
                set { this["ImageTypeStr"] = value; }
            }

            public byte[] ImageByte
            {
                get { return this.IsNull("ImageByte") ? default(byte[]) : (byte[])this["ImageByte"]; }
                set { this["ImageByte"] = value; }
            }
        }

        public class dtImageIDataTable : DataTable
        {
            public dtImageIDataTable() : base("dtImageI")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Title", typeof(string));
                this.Columns.Add("ImageTypeStr", typeof(string));
                this.Columns.Add("ImageByte", typeof(byte[]));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtImageIRow this[int index]
            {
                get { return (dtImageIRow)this.Rows[index]; }
            }

            public dtImageIRow NewdtImageIRow()
            {
                return (dtImageIRow)this.NewRow();
            }

            public void AdddtImageIRow(dtImageIRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtImageIRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtImageIRow(builder);
            }
        }

        public class dtImageIRow : DataRow
        {
            internal dtImageIRow(DataRowBuilder builder) : base(builder)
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

            public string ImageTypeStr
            {
                get { return this.IsNull("ImageTypeStr") ? default(string) : (string)this["ImageTypeStr"]; }
                set { this["ImageTypeStr"] = value; }
            }

            public byte[] ImageByte
            {
                get { return this.IsNull("ImageByte") ? default(byte[]) : (byte[])this["ImageByte"]; }
                set { this["ImageByte"] = value; }
            }
        }

        public class dtImageJDataTable : DataTable
        {
            public dtImageJDataTable() : base("dtImageJ")
            {
                this.Columns.Add("Date", typeof(string));
                this.Columns.Add("Time", typeof(string));
                this.Columns.Add("Title", typeof(string));
                this.Columns.Add("ImageTypeStr", typeof(string));
                this.Columns.Add("ImageByte", typeof(byte[]));
            }

            public int Count
            {
                get { return this.Rows.Count; }
            }

            public dtImageJRow this[int index]
            {
                get { return (dtImageJRow)this.Rows[index]; }
            }

            public dtImageJRow NewdtImageJRow()
            {
                return (dtImageJRow)this.NewRow();
            }

            public void AdddtImageJRow(dtImageJRow row)
            {
                this.Rows.Add(row);
            }

            protected override Type GetRowType()
            {
                return typeof(dtImageJRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new dtImageJRow(builder);
            }
        }

        public class dtImageJRow : DataRow
        {
            internal dtImageJRow(DataRowBuilder builder) : base(builder)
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

            public string ImageTypeStr
            {
                get { return this.IsNull("ImageTypeStr") ? default(string) : (string)this["ImageTypeStr"]; }
                set { this["ImageTypeStr"] = value; }
            }

            public byte[] ImageByte
            {
                get { return this.IsNull("ImageByte") ? default(byte[]) : (byte[])this["ImageByte"]; }
                set { this["ImageByte"] = value; }
            }
        }
    }
}
