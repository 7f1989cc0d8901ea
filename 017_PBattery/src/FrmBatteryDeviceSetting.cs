/*
 * Settings window for battery threshold and profile tables, built in code: two tabs hold read-only
 * grids with buttons that create, edit, delete, import and transfer tables. The constructor hands
 * the form to BatteryFactory, which builds the model and controller. mController, set through
 * AddController, fills the grids on load and carries out every database change. Each table's data
 * lives in a JSON file in a folder named by its row, and an edit rewrites that file before
 * updating the row's title. Device jobs run through RunJob, which keeps the window pumping
 * messages while a BackgroundWorker works.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using GENNECTXHelper;
using PBattery.XLib;
using PluginContract;

namespace PBattery
{
    /// <summary>
    /// Battery device settings: the threshold and profile tables (create, edit, delete), profile import
    /// from .hok files or the instrument, and profile transfer to the instrument.
    /// </summary>
    public class FrmBatteryDeviceSetting : Form, IView
    {
        /// <summary>
        /// Set by AddController; OnLoad and every job method use it, so it must be set before the
        /// form loads.
        /// </summary>
        private BatteryViewController mController;

        private readonly DataGridView dgvThresh = new DataGridView();
        private readonly DataGridView dgvProfile = new DataGridView();
        private readonly TextBox txtTitle = new TextBox();
        private readonly TextBox txtCom = new TextBox();
        private readonly TextBox txtModel = new TextBox();
        private readonly Label lblStatus = new Label();

        public FrmBatteryDeviceSetting()
        {
            Text = "Battery device settings";
            ClientSize = new Size(760, 560);
            StartPosition = FormStartPosition.CenterScreen;

            var tabs = new TabControl { Location = new Point(12, 44), Size = new Size(736, 476) };
            var tabThresh = new TabPage("Threshold tables");
            var tabProfile = new TabPage("Profile tables");
            tabs.TabPages.Add(tabThresh);
            tabs.TabPages.Add(tabProfile);

            Controls.Add(new Label { Text = "Title", Location = new Point(12, 15), Size = new Size(40, 20) });
            txtTitle.Location = new Point(56, 12);
            txtTitle.Size = new Size(220, 23);
            Controls.Add(new Label { Text = "Port", Location = new Point(300, 15), Size = new Size(36, 20) });
            txtCom.Location = new Point(340, 12);
            txtCom.Size = new Size(160, 23);
            Controls.Add(new Label { Text = "Model", Location = new Point(520, 15), Size = new Size(44, 20) });
            txtModel.Location = new Point(568, 12);
            txtModel.Size = new Size(180, 23);
            // Default model sent to the instrument through GetCommInfo.
            txtModel.Text = "BT3554-50";
            lblStatus.Location = new Point(12, 528);
            lblStatus.Size = new Size(736, 20);
            Controls.AddRange(new Control[] { txtTitle, txtCom, txtModel, tabs, lblStatus });

            // Both grids get the same layout and row selection; each button calls a job method on
            // the grid's selected rows.
            SetupGrid(dgvThresh, tabThresh);
            SetupGrid(dgvProfile, tabProfile);
            AddButtons(tabThresh,
                ("New", (s, e) => CreateThreshTable(txtTitle.Text)),
                ("Edit", (s, e) => EditSelected(dgvThresh, BatteryViewController.BatteryDataKind.Threshold)),
                ("Delete", (s, e) => DeleteThreshTables(SelectedRows(dgvThresh))));
            AddButtons(tabProfile,
                ("New", (s, e) => CreateProfileTable(txtTitle.Text)),
                ("Edit", (s, e) => EditSelected(dgvProfile, BatteryViewController.BatteryDataKind.Profile)),
                ("Delete", (s, e) => DeleteProfileTables(SelectedRows(dgvProfile))),
                ("Import files...", (s, e) => ImportFilesClick()),
                ("Import device", (s, e) => ImportProfileFromDevice(GetCommInfo())),
                ("Transfer", (s, e) => TransferClick(false)),
                ("Transfer selected", (s, e) => TransferClick(true)));

            // Builds the model and controller for this form; mController must be set by the time
            // OnLoad runs.
            new BatteryFactory().Initialize(this);
        }

        public void AddController(IController controller)
        {
            // Any other controller type is refused, so mController is either a
            // BatteryViewController or null.
            if (!(controller is BatteryViewController))
            {
                throw new InvalidCastException("Only BatteryViewController is required as IController initiation.");
            }
            mController = (BatteryViewController)controller;
        }

        public BatteryViewController Controller
        {
            get { return mController; }
        }

        public DataGridView GridThresh
        {
            get { return dgvThresh; }
        }

        public DataGridView GridProfile
        {
            get { return dgvProfile; }
        }

        /// <summary>
        /// Rebinds the threshold grid to dt; UpdateDgvProfile does the same for the profile grid.
        /// </summary>
        public void UpdateDgv(DataTable dt)
        {
            dgvThresh.DataSource = dt;
        }

        public void UpdateDgvProfile(DataTable dt)
        {
            dgvProfile.DataSource = dt;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Fills both grids once the form loads; without AddController, mController is null
            // here and the call throws.
            mController.UpdateDgv();
            mController.UpdateProfileDgv();
        }

        #region jobs

        public bool CreateThreshTable(string title)
        {
            // The new table's uuid is not used; the result only reports success.
            return mController.InsertNewThreshTable(title, out string uuid);
        }

        public bool CreateProfileTable(string title)
        {
            return mController.InsertNewProfileTable(title, out string uuid);
        }

        /// <summary>Writes the edited table into its JSON file and the title into its rows.</summary>
        public bool EditThreshTable(DataRow row, string title, BatteryThreshTable table)
        {
            // The JSON file is written before the title row is updated, so if the update fails,
            // the new table data stays with the old title.
            WriteTableFile(row, table);
            return mController.UpdateThreshTables(UpdateTitleCond(row, title));
        }

        public bool EditProfileTable(DataRow row, string title, BatteryProfileTable table)
        {
            WriteTableFile(row, table);
            return mController.UpdateProfileTables(UpdateTitleCond(row, title));
        }

        public bool DeleteThreshTables(List<DataRow> rows)
        {
            // An empty selection returns false without calling the controller; UuidConds and
            // Folders list the rows in the same order.
            return rows.Count > 0 && mController.DeleteThreshTables(UuidConds(rows), Folders(rows));
        }

        public bool DeleteProfileTables(List<DataRow> rows)
        {
            return rows.Count > 0 && mController.DeleteProfileTables(UuidConds(rows), Folders(rows));
        }

        /// <summary>Imports the profile tables of .hok files and stores each as a new table.</summary>
        public bool ImportProfileFiles(List<string> files)
        {
            // The job's e.Result is taken as a ProfileImportResult; any other value, or a failed
            // job, gives null, which StoreImported reports as a failure.
            var result = RunJob((worker, e) => new ImportProfile(EBatteryImportType.FILES_DB, files, new BkArgumentA(), null, worker).Run(e)) as ProfileImportResult;
            return StoreImported(result);
        }

        /// <summary>Reads the instrument's profile table and stores it as a new table.</summary>
        public bool ImportProfileFromDevice(CommInfoUsb usb)
        {
            // Same as the file import, but reads from the instrument through the given port
            // settings.
            var result = RunJob((worker, e) => new ImportProfile(EBatteryImportType.DEV_DB, null, new BkArgumentA(), usb, worker).Run(e)) as ProfileImportResult;
            return StoreImported(result);
        }

        /// <summary>Sends a whole profile table to the instrument.</summary>
        public bool TransferProfileTable(BatteryProfileTable table, CommInfoUsb usb)
        {
            // RunJob returns null on error or cancel, so as bool? == true turns null and false
            // alike into false.
            return RunJob((worker, e) => e.Result = new TransferProfile(table, new BkArgumentA(), usb, worker).Run(e)) as bool? == true;
        }

        /// <summary>Sends the chosen profiles to the instrument.</summary>
        public bool TransferProfiles(List<BatteryProfileTable.BProfile> profiles, CommInfoUsb usb)
        {
            return RunJob((worker, e) => e.Result = new TransferProfileSelected(profiles, new BkArgumentA(), usb, worker).Run(e)) as bool? == true;
        }

        public static string GetTableFile(DataRow row)
        {
            // The table's folder, from the row's Folder field, lies under the common program files
            // folder; its first .json file holds the table, and null comes back when there is
            // none.
            string dir = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(), row[DBFieldManager.GetFieldName(DBFieldGrid.Folder)].ToString());
            return Directory.GetFiles(dir, "*.json").FirstOrDefault();
        }

        public static T ReadTable<T>(DataRow row)
        {
            // Uses the DataContract serializer, so the file must be in the format WriteTableFile
            // produces.
            return JsonSerializer.Deserialize<T>(File.ReadAllText(GetTableFile(row), Encoding.UTF8), null);
        }

        /// <summary>Reads a profile table for Edit and Transfer. The memory end is not stored in the file: it follows from the starts, as on import.</summary>
        public static BatteryProfileTable ReadProfileTable(DataRow row)
        {
            var table = ReadTable<BatteryProfileTable>(row);
            foreach (var p in table.Profiles)
            {
                // E.g. a memory start of 10 with batteries 3 to 7 gives a memory end of 14.
                p.Memory_Num_End = p.Memory_Num_Start + p.Battery_Num_End - p.Battery_Num_Start;
            }
            return table;
        }

        #endregion

        private bool StoreImported(ProfileImportResult result)
        {
            // A null result (failed job or another type) and any non-success code both show Failed
            // and store nothing.
            if (result == null || result.Result != EImportResult.Success)
            {
                lblStatus.Text = "Failed";
                return false;
            }
            // Headers and Tables go to the controller together; the uuids it returns are not used.
            return mController.InsertProfileTable(result.Headers, result.Tables, out List<string> uuids);
        }

        private static void WriteTableFile<T>(DataRow row, T table)
        {
            // Overwrites the file found by GetTableFile in UTF-8 with a byte order mark, which
            // File.ReadAllText in ReadTable drops.
            File.WriteAllText(GetTableFile(row), JsonSerializer.Serialize(table), Encoding.UTF8);
        }

        private static Dictionary<DBTable, Tuple<Dictionary<string, object>, List<Dictionary<string, object>>>> UpdateTitleCond(DataRow row, string title)
        {
            // One update: set the Title field of the SIGNAL table to title where the UUID equals
            // this row's.
            var values = new Dictionary<string, object> { { DBFieldManager.GetFieldName(DBFieldGrid.Title), title } };
            return new Dictionary<DBTable, Tuple<Dictionary<string, object>, List<Dictionary<string, object>>>>
            {
                { DBTable.SIGNAL, Tuple.Create(values, UuidConds(new List<DataRow> { row })) },
            };
        }

        private static List<Dictionary<string, object>> UuidConds(List<DataRow> rows)
        {
            string field = DBFieldManager.GetFieldName(DBFieldGrid.UUID);
            // One condition per row, each matching that row's UUID, e.g. two rows give [{field:
            // uuid1}, {field: uuid2}].
            return rows.Select(r => new Dictionary<string, object> { { field, r[field] } }).ToList();
        }

        private static List<string> Folders(List<DataRow> rows)
        {
            string field = DBFieldManager.GetFieldName(DBFieldGrid.Folder);
            return rows.Select(r => r[field].ToString()).ToList();
        }

        private static List<DataRow> SelectedRows(DataGridView grid)
        {
            // Only rows bound to a DataRowView are kept; any others are skipped rather than
            // failing.
            return grid.SelectedRows.Cast<DataGridViewRow>()
                .Select(r => (r.DataBoundItem as DataRowView)?.Row)
                .Where(r => r != null).ToList();
        }

        private CommInfoUsb GetCommInfo()
        {
            // The baud rate is fixed at 9600; the port and model come from the text boxes as
            // typed.
            return new CommInfoUsb { Com = txtCom.Text, BaudRate = 9600, Model = txtModel.Text };
        }

        /// <summary>Runs a job on a BackgroundWorker, showing its progress, and waits for its e.Result.</summary>
        private object RunJob(Action<BackgroundWorker, DoWorkEventArgs> job)
        {
            var worker = new BackgroundWorker { WorkerReportsProgress = true, WorkerSupportsCancellation = true };
            object result = null;
            bool done = false;
            worker.DoWork += (s, e) => job(worker, e);
            // Each progress report sets the status label from its UserState string.
            worker.ProgressChanged += (s, e) => lblStatus.Text = e.UserState as string;
            worker.RunWorkerCompleted += (s, e) =>
            {
                // An error or cancellation gives null; a null or false result marks the label
                // Failed, while any other result leaves the last progress text.
                result = (e.Error == null && !e.Cancelled) ? e.Result : null;
                if (result == null || false.Equals(result)) lblStatus.Text = "Failed";
                done = true;
            };
            worker.RunWorkerAsync();
            // Pumps UI messages until RunWorkerCompleted, which is raised on this thread, sets
            // done; the 10 ms sleep keeps the wait from spinning the CPU.
            while (!done)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
            return result;
        }

        private void EditSelected(DataGridView grid, BatteryViewController.BatteryDataKind kind)
        {
            DataRow row = SelectedRows(grid).FirstOrDefault();
            if (row == null)
            {
                return;
            }
            // An empty Title box keeps the row's current title.
            string title = string.IsNullOrEmpty(txtTitle.Text) ? row[DBFieldManager.GetFieldName(DBFieldGrid.Title)].ToString() : txtTitle.Text;
            if (kind == BatteryViewController.BatteryDataKind.Threshold)
            {
                var table = ReadTable<BatteryThreshTable>(row);
                // Only OK saves; the objects were read fresh from the file, so Cancel leaves both
                // the file and the database unchanged.
                if (EditRows(table.Threshs))
                {
                    EditThreshTable(row, title, table);
                }
            }
            else
            {
                var table = ReadProfileTable(row);
                if (EditRows(table.Profiles))
                {
                    EditProfileTable(row, title, table);
                }
            }
        }

        /// <summary>A dialog with the table's rows in a grid; OK keeps the edits.</summary>
        private bool EditRows<T>(List<T> rows)
        {
            using (var dlg = new Form { Text = "Edit table", ClientSize = new Size(700, 440), StartPosition = FormStartPosition.CenterParent })
            {
                // BindingList wraps rows rather than copying them, so grid edits change the table
                // objects in place.
                var binding = new BindingList<T>(rows);
                var grid = new DataGridView { Location = new Point(12, 12), Size = new Size(676, 380), DataSource = binding };
                var ok = new Button { Text = "OK", Location = new Point(508, 402), Size = new Size(86, 28), DialogResult = DialogResult.OK };
                var cancel = new Button { Text = "Cancel", Location = new Point(602, 402), Size = new Size(86, 28), DialogResult = DialogResult.Cancel };
                dlg.Controls.AddRange(new Control[] { grid, ok, cancel });
                dlg.AcceptButton = ok;
                dlg.CancelButton = cancel;
                // OK and Cancel close the dialog through their DialogResult; Enter and Esc press
                // them through AcceptButton and CancelButton.
                return dlg.ShowDialog(this) == DialogResult.OK;
            }
        }

        private void ImportFilesClick()
        {
            using (var dlg = new OpenFileDialog { Filter = "hok (*.hok)|*.hok", Multiselect = true })
            {
                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    // Nothing is imported when the dialog is cancelled.
                    ImportProfileFiles(dlg.FileNames.ToList());
                }
            }
        }

        private void TransferClick(bool selected)
        {
            // Uses the first selected profile row; with none selected, nothing is sent.
            DataRow row = SelectedRows(dgvProfile).FirstOrDefault();
            if (row == null)
            {
                return;
            }
            var table = ReadProfileTable(row);
            if (!selected)
            {
                TransferProfileTable(table, GetCommInfo());
                return;
            }
            // This mode sends only the profiles whose Prof_Exist is true.
            TransferProfiles(table.Profiles.Where(p => p.Prof_Exist).ToList(), GetCommInfo());
        }

        private static void SetupGrid(DataGridView grid, TabPage page)
        {
            grid.Location = new Point(6, 6);
            grid.Size = new Size(716, 400);
            // FullRowSelect makes a click on any cell fill SelectedRows; ReadOnly and the missing
            // new-row line leave all edits to the dialog.
            grid.ReadOnly = true;
            grid.AllowUserToAddRows = false;
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            page.Controls.Add(grid);
        }

        private static void AddButtons(TabPage page, params (string Text, EventHandler Click)[] buttons)
        {
            int x = 6;
            foreach (var b in buttons)
            {
                var button = new Button { Text = b.Text, Location = new Point(x, 414) };
                // Width is the larger of 90 and the text width plus 12, so long labels such as
                // Import files... still fit; buttons sit 4 pixels apart from left to right.
                button.Size = new Size(Math.Max(90, TextRenderer.MeasureText(b.Text, button.Font).Width + 12), 28);
                button.Click += b.Click;
                page.Controls.Add(button);
                x += button.Width + 4;
            }
        }
    }

    /// <summary>Builds the battery settings' model and controller and registers the controller with both.</summary>
    public class BatteryFactory : IFactory
    {
        /// <summary>
        /// Order: the model, then the controller initiated with view and model, then that
        /// controller registered with the view and with the model.
        /// </summary>
        public override void Initialize(IView view)
        {
            IModel model = CreateModel();
            IController controller = CreateController(view, model);
            AddController2View(controller, view);
            AddController2Model(controller, model);
        }

        protected override IController CreateController(IView view, IModel model)
        {
            var controller = new BatteryViewController();
            controller.Initiate(view, model);
            return controller;
        }

        protected override IModel CreateModel()
        {
            return new BatteryModel();
        }
    }
}
