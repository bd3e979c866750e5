/*
 * Builds the admission settings screen. Three two-way options are stored as rows of the setting
 * table. Each option is loaded into a pair of radio buttons on Load, and those radios are hidden
 * behind toggle switches. A single header save button writes the options back. A printer card
 * lists the installed printers with their spooler state, queued job count and notes. That list is
 * read on a background thread and refreshed every four seconds while the form is visible, updating
 * cells in place. Header buttons take a database backup and start a new season, which always backs
 * up first.
 */
using Bunifu.Framework.UI;
using OBDAREN.Modeller;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace OBDAREN
{
    /// <summary>
    /// State lives in three places: the setting table (the hidden radios), LocalSettings.Printer
    /// (the chosen printer) and the grid rows that ShowPrinters keeps in step with ReadPrinters.
    /// </summary>
    public class Setting : Form
    {
        /// <summary>
        /// طابعة جاهزة لاستلام الوظائف.
        /// </summary>
        private const string PrinterReady = "متصلة وجاهزة";

        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// AddSaveAllButton moves this button into the header as the save-all button, and the Click
        /// handler attached in InitializeComponent stays on it.
        /// </summary>
        private BunifuFlatButton bunifuFlatButton2;
        /// <summary>
        /// Hidden by AddSaveAllButton; its click method is still called directly by the save-all
        /// button.
        /// </summary>
        private BunifuFlatButton bunifuFlatButton1;
        private BunifuImageButton bunifuImageButton4;
        /// <summary>
        /// These radios are hidden after construction but stay the source of truth: Setting_Load
        /// checks them and the save handlers read them.
        /// </summary>
        private RadioButton added_activate;
        private RadioButton added_paid;
        private RadioButton paid_activated;
        private RadioButton paid_paid;
        private BunifuCustomLabel bunifuCustomLabel1;
        /// <summary>
        /// Column 0 holds the printer name; the selection, the paper dialog and the printer save
        /// all read the name from Cells[0] of the current row.
        /// </summary>
        private BunifuCustomDataGrid dataGridView1;
        private DataGridViewTextBoxColumn Column2;
        private RadioButton rest_no;
        private BunifuFlatButton bunifuFlatButton4;
        private RadioButton rest_yes;
        private BunifuFlatButton bunifuFlatButton3;
        private PageHeader pageHeader1;
        private Panel panelContent;
        private TableLayoutPanel tableOptions;
        private CardPanel cardAdded;
        private CardPanel cardPaid;
        private CardPanel cardSeats;
        private CardPanel cardPrinter;
        private Panel panelPrinterActions;

        #region Printers

        /// <summary>
        /// طابعة واحدة في القائمة.
        /// </summary>
        private class PrinterRow
        {
            /// <summary>
            /// Problem is null for a ready printer. ReadPrinters sorts on that null and
            /// ShowPrinters colors on it.
            /// </summary>
            public string Name, Problem;
            /// <summary>
            /// The count of job ids PrintSpooler returns for this printer.
            /// </summary>
            public int Waiting;
            /// <summary>
            /// IsWindowsDefault compares the name with the default PrinterSettings name.
            /// CustomPaper comes from PaperSetup.Load.
            /// </summary>
            public bool IsWindowsDefault, CustomPaper;
        }

        /// <summary>
        /// 4000 ms, so one refresh every four seconds. It is started at the end of get_all_printers
        /// and disposed with the form.
        /// </summary>
        private readonly Timer printerTimer = new Timer { Interval = 4000 };

        /// <summary>
        /// لمنع قراءتين متداخلتين اذا استغرق استعلام الطابعة وقتاً طويلاً.
        /// </summary>
        private bool readingPrinters;

        /// <summary>
        /// تجمع البيانات في خيط مستقل.
        /// </summary>
        private async void RefreshPrinters()
        {
            // A manual refresh or a timer tick that arrives while the previous read is still
            // awaited returns here and is dropped, not queued.
            if (readingPrinters)
            {
                return;
            }

            readingPrinters = true;

            try
            {
                // ReadPrinters runs on a thread-pool thread. Because this method is started from
                // UI events, the code after the await resumes on the UI thread and may touch the
                // grid.
                List<PrinterRow> rows = await Task.Run(() => ReadPrinters());

                // The form can be closed during the await, and writing to the disposed grid
                // afterwards would fail.
                if (IsDisposed)
                {
                    return;
                }

                // The current printer name is captured so ShowPrinters can restore the selection
                // if it has to rebuild the rows.
                string select = dataGridView1.CurrentRow == null
                    ? null
                    : Convert.ToString(dataGridView1.CurrentRow.Cells[0].Value);

                ShowPrinters(rows, select);
            }
            catch (Exception)
            {
                // اي خلل عابر في قراءة الطابعات لا يجب ان يوقف الشاشة. تتحدث بعد قليل.
            }
            finally
            {
                // Reset in finally so that an exception, or the early return for a disposed form,
                // still lets later refreshes run.
                readingPrinters = false;
            }
        }

        /// <summary>
        /// تعمل على خيط خلفي. لا تلمس اي عنصر في الواجهة هنا.
        /// </summary>
        private static List<PrinterRow> ReadPrinters()
        {
            string windowsDefault = "";
            // If reading the default printer throws, the error is swallowed and windowsDefault
            // keeps its initial value.
            try { windowsDefault = new PrinterSettings().PrinterName; } catch (Exception) { }

            // The rows are sorted by OrderBy on Problem != null, which puts false (ready) before
            // true. For example, ready "B" and faulty "A" come out as B then A. Names compare
            // case-insensitively in the current culture.
            List<PrinterRow> rows = new List<PrinterRow>();

            foreach (string name in PrinterSettings.InstalledPrinters)
            {
                // When Read reports not Found, a fixed unreachable message becomes the Problem, so
                // such a printer sorts and colors like any other faulty one.
                PrinterInfo info = PrintSpooler.Read(name);

                rows.Add(new PrinterRow
                {
                    Name = name,
                    Problem = info.Found ? PrintSpooler.Describe(info.Status, info.Attributes) : "تعذر الوصول الى الطابعة.",
                    Waiting = PrintSpooler.JobIds(name).Count,
                    IsWindowsDefault = name == windowsDefault,
                    CustomPaper = PaperSetup.Load(name).Enabled,
                });
            }

            // الطابعة الجاهزة اولاً. وداخل كل مجموعة الترتيب الابجدي.
            return rows
                .OrderBy(r => r.Problem != null)
                .ThenBy(r => r.Name, StringComparer.CurrentCultureIgnoreCase)
                .ToList();
        }

        /// <summary>
        /// تحديث جهة العرض. تعمل على الخيط الرئيسي.
        ///
        /// لا تفرّغ الصفوف ما دامت الطابعات نفسها، بل تحدّث الخلايا الموجودة في مكانها.
        /// </summary>
        private void ShowPrinters(List<PrinterRow> rows, string select)
        {
            // Rows are kept only when the count and every name match in order. For example, the
            // same three printers in the same order skip Clear, so the selection and scroll
            // position stay and only changed cells are written.
            bool sameLayout = rows.Count == dataGridView1.Rows.Count;

            // The loop condition includes sameLayout, so it stops at the first name that differs.
            for (int i = 0; sameLayout && i < rows.Count; i++)
            {
                sameLayout = Convert.ToString(dataGridView1.Rows[i].Cells[0].Value) == rows[i].Name;
            }

            if (!sameLayout)
            {
                // The rebuilt rows start with empty status cells; the loop below fills them
                // exactly as it does for kept rows.
                dataGridView1.Rows.Clear();

                foreach (PrinterRow r in rows)
                {
                    dataGridView1.Rows.Add(r.Name, "", "", "");
                }
            }

            for (int i = 0; i < rows.Count; i++)
            {
                PrinterRow row = rows[i];
                DataGridViewRow view = dataGridView1.Rows[i];

                bool ready = row.Problem == null;

                List<string> notes = new List<string>();
                // Marks the printer saved in LocalSettings.Printer, which
                // bunifuFlatButton3_Click_1 sets.
                if (row.Name == LocalSettings.Printer) notes.Add("طابعة البرنامج");
                if (row.IsWindowsDefault) notes.Add("الافتراضية في Windows");
                if (row.CustomPaper) notes.Add("هوامش مخصصة");

                // Problem is non-null in the not-ready branch, so TrimEnd runs only on real
                // problem text.
                SetCell(view.Cells[1], ready ? PrinterReady : row.Problem.TrimEnd('.'), ready ? Theme.Success : Theme.Danger);
                // Zero queued jobs show a dash in the muted color; for example, 3 jobs shows "3"
                // in the warning color.
                SetCell(view.Cells[2], row.Waiting == 0 ? "-" : row.Waiting.ToString(), row.Waiting == 0 ? Theme.TextMuted : Theme.Warning);
                // With no notes the join gives an empty cell.
                SetCell(view.Cells[3], string.Join("  -  ", notes), Theme.Primary);

                // The selection is restored only after a rebuild, because kept rows never lose it.
                // On the first fill, select is LocalSettings.Printer, so the saved printer starts
                // selected.
                if (!sameLayout && row.Name == select)
                {
                    dataGridView1.CurrentCell = view.Cells[0];
                    view.Selected = true;
                }
            }
        }

        private static void SetCell(DataGridViewCell cell, string text, Color color)
        {
            // Writes only on change, so a tick with nothing new does not repaint the cell.
            // SelectionForeColor is set too, so the color still shows on a selected row.
            if (Convert.ToString(cell.Value) != text) cell.Value = text;
            if (cell.Style.ForeColor != color)
            {
                cell.Style.ForeColor = color;
                cell.Style.SelectionForeColor = color;
            }
        }

        /// <summary>
        /// اعمدة قائمة الطابعات وازرارها والتحديث الدوري.
        /// </summary>
        private void get_all_printers()
        {
            // Column 0 comes from InitializeComponent and the three status columns are added here.
            // This must therefore run once, before any ShowPrinters call indexes Cells[1] to
            // Cells[3]; Setting_Load calls it first.
            dataGridView1.Columns[0].HeaderText = "الطابعة";

            dataGridView1.Columns.Add(new DataGridViewTextBoxColumn
            {
                Name = "printer_state",
                HeaderText = "الحالة",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                Width = 250,
            });
            dataGridView1.Columns.Add(new DataGridViewTextBoxColumn
            {
                Name = "printer_waiting",
                HeaderText = "بانتظار الطباعة",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                Width = 130,
            });
            dataGridView1.Columns.Add(new DataGridViewTextBoxColumn
            {
                Name = "printer_note",
                HeaderText = "ملاحظات",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                Width = 230,
            });
            // With sorting off, the grid order always equals ReadPrinters' order. A user sort
            // would make every comparison in ShowPrinters fail and force a rebuild on each tick.
            foreach (DataGridViewColumn col in dataGridView1.Columns)
            {
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }

            // خلية محدّدة باطار نقطي لا يلاحظه المستخدم ولذلك زيدت المحددة كاملة.
            dataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            // A single current row is what the paper button and the printer save read.
            dataGridView1.MultiSelect = false;

            // التحديث يدوياً عند الحاجة.
            Button refresh = Theme.MakeButton("تحديث القائمة", ButtonKind.Neutral, 150);
            // Takes the place and height of bunifuFlatButton3, which AddSaveAllButton hides.
            refresh.Location = bunifuFlatButton3.Location;
            refresh.Height = bunifuFlatButton3.Height;
            refresh.Click += (s, e) => RefreshPrinters();
            panelPrinterActions.Controls.Add(refresh);

            // هوامش لكل طابعة. مكانه بعد التحديث.
            Button paper = Theme.MakeButton("هوامش الورق", ButtonKind.Primary, 150);
            // Placed 10 pixels past the right edge of the refresh button, on the same top.
            paper.Location = new System.Drawing.Point(refresh.Right + 10, refresh.Top);
            paper.Height = refresh.Height;
            paper.Click += (s, e) =>
            {
                // The paper dialog needs a printer name from the current row.
                if (dataGridView1.CurrentRow == null) 
                {
                    Toast.Warning("اختر الطابعة من القائمة اولا");
                    return; 
                }

                string name = Convert.ToString(dataGridView1.CurrentRow.Cells[0].Value);
                using (PaperSetupDialog dlg = new PaperSetupDialog(name))
                {
                    // Any result other than OK returns before the refresh, so only a saved dialog
                    // updates the notes column and shows the success toast.
                    if (dlg.ShowDialog(FindForm()) != DialogResult.OK) 
                    {
                        return;
                    }
                }
                // Re-reads the printers so the custom-margins note reflects the newly saved setup.
                RefreshPrinters();
                Toast.Success("تم حفظ هوامش الورق");
            };
            panelPrinterActions.Controls.Add(paper);

            // This first fill runs synchronously on the UI thread during Load, so the grid is
            // populated before the form is first shown.
            ShowPrinters(ReadPrinters(), LocalSettings.Printer);

            // على خيط الخلفية ما دامت الشاشة ظاهرة.
            printerTimer.Tick += (s, e) => { if (Visible) RefreshPrinters(); };
            printerTimer.Start();

            // The timer is not in components, so it is disposed here rather than in Dispose.
            Disposed += (s, e) => printerTimer.Dispose();
        }

        #endregion
        /// <summary>
        /// Load runs after this constructor. The switches built here therefore receive the stored
        /// values through the radios' CheckedChanged handlers when Setting_Load checks the radios.
        /// </summary>
        public Setting()
        {
            Session.Demand();

            // All later calls use controls created here, so InitializeComponent must come first.
            InitializeComponent();
            Theme.Apply(this);
            Theme.StyleButton(bunifuFlatButton1, ButtonKind.Success);
            Theme.StyleButton(bunifuFlatButton2, ButtonKind.Success);
            Theme.StyleButton(bunifuFlatButton3, ButtonKind.Success);
            Theme.StyleButton(bunifuFlatButton4, ButtonKind.Success);
            Theme.Center(panelContent, 1100, true, 16);
            // Must run before AddMaintenanceButtons, whose header buttons are positioned to the
            // right of the save button this places.
            AddSaveAllButton();
            AddMaintenanceButtons();
            ReplaceWithSwitch(added_paid, added_activate);
            ReplaceWithSwitch(paid_paid, paid_activated);
            ReplaceWithSwitch(rest_no, rest_yes);
        }

        #region Maintenance

        private void AddMaintenanceButtons()
        {
            Button backup = Theme.MakeButton("نسخة احتياطية", ButtonKind.Neutral, 150);
            // The save button ends at 16 + 170 = 186, so x 196 leaves a 10-pixel gap. Each
            // following button sits 150 + 10 further: 356, then 516.
            backup.Location = new Point(196, 14);
            // announce: true shows the saved file path once the backup succeeds.
            backup.Click += async (s, e) => { await RunBackup(announce: true); };

            Button newSeason = Theme.MakeButton("بدء موسم جديد", ButtonKind.Danger, 150);
            newSeason.Location = new Point(356, 14);
            newSeason.Click += StartNewSeason;

            Button updates = Theme.MakeButton("التحديثات", ButtonKind.Primary, 130);
            updates.Location = new Point(516, 14);
            updates.Click += (s, e) =>
            {
                using (UpdateSettingsDialog dlg = new UpdateSettingsDialog())
                {
                    if (dlg.ShowDialog(FindForm()) == DialogResult.OK)
                    {
                        Toast.Success("تم حفظ اعدادات التحديث");
                    }
                }
            };

            // بداخل رأس الشاشة.
            pageHeader1.Controls.Add(backup);
            pageHeader1.Controls.Add(newSeason);
            pageHeader1.Controls.Add(updates);

            // Replaces the subtitle set in InitializeComponent with the last backup time.
            ShowLastBackup();
        }

        private void ShowLastBackup()
        {
            string last = Maintenance.LastBackup;
            // When Maintenance.LastBackup equals the empty string, a fixed "none" text is shown
            // instead.
            pageHeader1.Subtitle = "اخر نسخة احتياطية: " + (last == "" ? "لا توجد" : last);
        }

        /// <summary>
        /// مسار النسخة الاحتياطية، او null اذا تعذّر اخذها.
        /// </summary>
        private async Task<string> RunBackup(bool announce)
        {
            // The wait cursor is cleared in finally, on success and on failure alike.
            UseWaitCursor = true;
            try
            {
                // Maintenance.Backup runs on a thread-pool thread. ShowLastBackup and the dialogs
                // run after the await, back on the UI thread.
                string file = await Task.Run(() => Maintenance.Backup());
                ShowLastBackup();
                if (announce)
                {
                    MessageDialog.Show("تم حفظ النسخة الاحتياطية على حاسبة قاعدة البيانات:" + Environment.NewLine + file,
                        "نسخة احتياطية", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                return file;
            }
            catch (Exception exception)
            {
                // The error is always shown here. The null return tells callers such as
                // StartNewSeason to stop.
                MessageDialog.Show("تعذر اخذ النسخة الاحتياطية:" + Environment.NewLine + exception.Message,
                    "نسخة احتياطية", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return null;
            }
            finally
            {
                UseWaitCursor = false;
            }
        }

        private async void StartNewSeason(object sender, EventArgs e)
        {
            int firstCounter;

            // The dialog receives the current student count. FirstCounter is read before the using
            // block disposes the dialog.
            using (NewSeasonDialog dlg = new NewSeasonDialog(Maintenance.StudentCount()))
            {
                if (dlg.ShowDialog(FindForm()) != DialogResult.OK)
                {
                    return;
                }
                firstCounter = dlg.FirstCounter;
            }

            // قبل الحذف لا بعده.
            string file = await RunBackup(announce: false);
            // RunBackup has already shown the failure, so returning here leaves the data as it
            // was.
            if (file == null)
            {
                return;
            }

            try
            {
                // Runs on the UI thread, unlike the backup. The removed count and the backup path
                // are both reported to the user.
                int removed = Maintenance.StartNewSeason(firstCounter);
                MessageDialog.Show(
                    "تم بدء الموسم الجديد. عدد الطلبة المحذوفين: " + removed + Environment.NewLine + "النسخة الاحتياطية: " + file,
                    "بدء موسم جديد", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception exception)
            {
                MessageDialog.Show("لم يتم تغيير اي شيء:" + Environment.NewLine + exception.Message,
                    "بدء موسم جديد", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion

        #region Appearance

        /// <summary>
        /// يبدل زري الاختيار بمفتاح تبديل واحد.
        /// </summary>
        private void ReplaceWithSwitch(RadioButton off, RadioButton on)
        {
            // The switch's off and on texts are copied from the two radios, so the labels match
            // the stored options.
            DevExpress.XtraEditors.ToggleSwitch toggle = new DevExpress.XtraEditors.ToggleSwitch();
            toggle.Properties.OffText = off.Text;
            toggle.Properties.OnText = on.Text;
            toggle.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far;
            toggle.Properties.Appearance.Font = Theme.Font(10.5f, FontStyle.Regular);
            toggle.Properties.Appearance.Options.UseFont = true;
            toggle.RightToLeft = RightToLeft.Yes;
            toggle.Anchor = AnchorStyles.Top | AnchorStyles.Right;

            // The switch covers the pair's area. For example, radios at top 56 and 90 with right
            // edge 364 give bounds x 144, y 64, width 220, height 30.
            int top = Math.Min(off.Top, on.Top);
            int right = Math.Max(off.Right, on.Right);
            toggle.SetBounds(right - 220, top + 8, 220, 30);

            // Added to the radios' own card so it moves with them; the radios are hidden but keep
            // their Checked values.
            off.Parent.Controls.Add(toggle);
            off.Visible = false;
            on.Visible = false;

            // يبقي المفتاح والازرار المخفية متطابقة دون ان يستدعي احدهما الآخر بلا نهاية.
            bool syncing = false;
            EventHandler sync = (s, e) =>
            {
                if (syncing) return;
                syncing = true;
                // IsOn follows only the on radio, so a pair with neither radio checked shows as
                // off.
                toggle.IsOn = on.Checked;
                syncing = false;
            };
            // Both radios are subscribed because unchecking one of them also raises
            // CheckedChanged. The flag stops the Toggled handler's writes from coming back here.
            on.CheckedChanged += sync;
            off.CheckedChanged += sync;

            toggle.Toggled += (s, e) =>
            {
                if (syncing) return;
                syncing = true;
                // Both radios are set explicitly, so after any flip exactly one is checked. Until
                // the switch is flipped, a pair with neither radio checked stays that way and its
                // save handler writes nothing.
                on.Checked = toggle.IsOn;
                off.Checked = !toggle.IsOn;
                syncing = false;
            };

            // Aligns the switch with the radios' state at construction; Setting_Load later moves
            // it through the handlers above.
            sync(this, EventArgs.Empty);
        }

        #endregion
        #region Save

        private void AddSaveAllButton()
        {
            // الازرار الثلاثة طويت وحل مكانها زر واحد في رأس الشاشة.
            BunifuFlatButton[] folded =
            {
                bunifuFlatButton1, bunifuFlatButton4, bunifuFlatButton3
            };
            // Hidden only; their click methods are still called directly by the save-all button.
            foreach (Control old in folded)
            {
                old.Visible = false;
            }

            BunifuFlatButton save = bunifuFlatButton2;
            // Moving the button into the header keeps its Click subscription from
            // InitializeComponent.
            pageHeader1.Controls.Add(save);
            save.Anchor = AnchorStyles.Top | AnchorStyles.Left;
            save.SetBounds(16, 14, 170, 40);
            save.ButtonText = "حفظ الاعدادات";
            // The earlier subscription runs first, so bunifuFlatButton2_Click saves the added pair
            // before this lambda. Then the paid pair, the restriction and, if a row is selected,
            // the printer follow. Each handler opens its own Connection and may show its own toast
            // before the final one.
            save.Click += (s, e) =>
            {
                bunifuFlatButton1_Click(s, e);
                bunifuFlatButton4_Click(s, e);
                if (dataGridView1.CurrentRow != null)
                {
                    bunifuFlatButton3_Click_1(s, e);
                }

                Toast.Success("تم حفظ الاعدادات");
            };
        }
        #endregion
        private void bunifuImageButton4_Click(object sender, EventArgs e)
        {
            // Hides and then disposes the control two levels above the sender in the parent chain.
            Control panel = ((Control)sender).Parent.Parent;
            panel.Visible = false;
            panel.Dispose();
        }

        /// <summary>
        /// Writes the added pair as two rows: the checked option gets is_active 1 and the other
        /// gets 0. For example, added_paid checked gives added_paid = 1 and added_activate = 0.
        /// With neither radio checked it returns without touching the database.
        /// </summary>
        private void bunifuFlatButton2_Click(object sender, EventArgs e)
        {
            using (Connection connection = new Connection())
            {
                if (added_paid.Checked)
                {
                    try
                    {
                        // When connection() returns false, nothing is written and no message
                        // appears.
                        if (connection.connection())
                        {
                            string sqlCommand = "update setting set is_active =@p1 where indc_name='added_paid'";
                            // Each statement gets a fresh SqlCommand on the same open connection,
                            // with the value passed as @p1.
                            connection.cmd = new SqlCommand(sqlCommand, connection.con);
                            connection.cmd.Parameters.AddWithValue("@p1", 1);
                            connection.cmd.CommandType = System.Data.CommandType.Text;
                            connection.cmd.ExecuteNonQuery();

                            string sqlCommand2 = "update setting set is_active =@p1 where indc_name='added_activate'";
                            connection.cmd = new SqlCommand(sqlCommand2, connection.con);
                            connection.cmd.Parameters.AddWithValue("@p1", 0);
                            connection.cmd.CommandType = System.Data.CommandType.Text;
                            connection.cmd.ExecuteNonQuery();
                            connection.con.Close();
                            Toast.Success("تمت العملية بنجاح");
                        }
                    }
                    catch (Exception exception)
                    {
                        // Any exception from either statement is shown; the using block still
                        // disposes the Connection.
                        MessageDialog.Show(exception.Message);
                    }
                }
                else if (added_activate.Checked)
                {
                    try
                    {
                        if (connection.connection())
                        {

                            string sqlCommand = "update setting set is_active =@p1 where indc_name='added_paid'";
                            connection.cmd = new SqlCommand(sqlCommand, connection.con);
                            connection.cmd.Parameters.AddWithValue("@p1", 0);
                            connection.cmd.CommandType = System.Data.CommandType.Text;
                            connection.cmd.ExecuteNonQuery();

                            string sqlCommand2 = "update setting set is_active =@p1 where indc_name='added_activate'";
                            connection.cmd = new SqlCommand(sqlCommand2, connection.con);
                            connection.cmd.Parameters.AddWithValue("@p1", 1);
                            connection.cmd.CommandType = System.Data.CommandType.Text;
                            connection.cmd.ExecuteNonQuery();
                            connection.con.Close();
                            Toast.Success("تمت العملية بنجاح");
                        }
                    }
                    catch (Exception exception)
                    {
                        MessageDialog.Show(exception.Message);
                    }
                }
                else
                {
                    return;
                }
            }
        }

        /// <summary>
        /// Same pattern as bunifuFlatButton2_Click for the paid pair: paid_paid checked writes
        /// paid_paid = 1 and paid_activated = 0, the reverse for paid_activated, and nothing when
        /// neither is checked.
        /// </summary>
        private void bunifuFlatButton1_Click(object sender, EventArgs e)
        {
            using (Connection connection = new Connection())
            {
                if (paid_paid.Checked)
                {
                    try
                    {
                        if (connection.connection())
                        {
                            string sqlCommand = "update setting set is_active =@p1 where indc_name='paid_paid'";
                            connection.cmd = new SqlCommand(sqlCommand, connection.con);
                            connection.cmd.Parameters.AddWithValue("@p1", 1);
                            connection.cmd.CommandType = System.Data.CommandType.Text;
                            connection.cmd.ExecuteNonQuery();

                            string sqlCommand2 = "update setting set is_active =@p1 where indc_name='paid_activated'";
                            connection.cmd = new SqlCommand(sqlCommand2, connection.con);
                            connection.cmd.Parameters.AddWithValue("@p1", 0);
                            connection.cmd.CommandType = System.Data.CommandType.Text;
                            connection.cmd.ExecuteNonQuery();
                            connection.con.Close();
                            Toast.Success("تمت العملية بنجاح");
                        }
                    }
                    catch (Exception exception)
                    {
                        MessageDialog.Show(exception.Message);
                    }
                }
                else if (paid_activated.Checked)
                {
                    try
                    {
                        if (connection.connection())
                        {

                            string sqlCommand = "update setting set is_active =@p1 where indc_name='paid_paid'";
                            connection.cmd = new SqlCommand(sqlCommand, connection.con);
                            connection.cmd.Parameters.AddWithValue("@p1", 0);
                            connection.cmd.CommandType = System.Data.CommandType.Text;
                            connection.cmd.ExecuteNonQuery();

                            string sqlCommand2 = "update setting set is_active =@p1 where indc_name='paid_activated'";
                            connection.cmd = new SqlCommand(sqlCommand2, connection.con);
                            connection.cmd.Parameters.AddWithValue("@p1", 1);
                            connection.cmd.CommandType = System.Data.CommandType.Text;
                            connection.cmd.ExecuteNonQuery();
                            connection.con.Close();
                            Toast.Success("تمت العملية بنجاح");
                        }
                    }
                    catch (Exception exception)
                    {
                        MessageDialog.Show(exception.Message);
                    }
                }
                else
                {
                    return;
                }
            }
        }

        private void Setting_Load(object sender, EventArgs e)
        {
            // Runs before the database read, so the printer card is filled even when the read
            // fails.
            get_all_printers();

            using (Connection connection = new Connection())
            {
                if (connection.connection())
                {
                    try
                    {
                        // Reads every row and matches on indc_name. Rows with other names are
                        // ignored.
                        SqlCommand command = new SqlCommand("SELECT * from setting", connection.con);
                        using (SqlDataReader reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                // is_active is compared as text after ToString, so only a value
                                // printing as 1 checks a radio. Restriction is the only option
                                // that also checks a radio on 0.
                                if (reader["indc_name"].ToString() == "added_paid" && reader["is_active"].ToString() == "1")
                                {
                                    // Setting Checked fires CheckedChanged, which moves the pair's
                                    // switch through the handler from ReplaceWithSwitch.
                                    added_paid.Checked = true;
                                }
                                if (reader["indc_name"].ToString() == "added_activate" && reader["is_active"].ToString() == "1")
                                {
                                    added_activate.Checked = true;
                                }
                                if (reader["indc_name"].ToString() == "paid_paid" && reader["is_active"].ToString() == "1")
                                {
                                    paid_paid.Checked = true;
                                }
                                if (reader["indc_name"].ToString() == "paid_activated" && reader["is_active"].ToString() == "1")
                                {
                                    paid_activated.Checked = true;
                                }
                                if (reader["indc_name"].ToString() == "restriction" && reader["is_active"].ToString() == "1")
                                {
                                    rest_yes.Checked = true;
                                }
                                if (reader["indc_name"].ToString() == "restriction" && reader["is_active"].ToString() == "0")
                                {
                                    rest_no.Checked = true;
                                }

                            }
                        }
                    }
                    catch (Exception exception)
                    {

                        MessageDialog.Show("حدث خطأ يرجى التواصل مع وحدة تكنولوجيا المعلومات  : " + exception.Message);
                    }
                    // Reached after the catch as well; it is skipped only when connection()
                    // returns false.
                    connection.con.Close();
                }
            }
        }

        /// <summary>
        /// The restriction value is written inline as 1 or 0. With neither radio checked, no branch
        /// runs and nothing is written.
        /// </summary>
        private void bunifuFlatButton4_Click(object sender, EventArgs e)
        {
            using (Connection connection = new Connection())
            {
                if (rest_yes.Checked)
                {
                    try
                    {
                        if (connection.connection())
                        {
                            string sqlCommand = "update setting set is_active =1 where indc_name='restriction'";
                            connection.cmd = new SqlCommand(sqlCommand, connection.con);
                            connection.cmd.ExecuteNonQuery();
                            connection.con.Close();
                            Toast.Success("تمت العملية بنجاح");

                        }
                    }
                    catch (Exception exception)
                    {
                        MessageDialog.Show(exception.Message);
                    }
                }
                else
                    if (rest_no.Checked)
                {
                    try
                    {
                        if (connection.connection())
                        {
                            string sqlCommand = "update setting set is_active =0 where indc_name='restriction'";
                            connection.cmd = new SqlCommand(sqlCommand, connection.con);
                            connection.cmd.ExecuteNonQuery();
                            connection.con.Close();
                            Toast.Success("تمت العملية بنجاح");
                        }
                    }
                    catch (Exception exception)
                    {
                        MessageDialog.Show(exception.Message);
                    }
                }
            }
        }

        private void bunifuFlatButton3_Click_1(object sender, EventArgs e)
        {
            // Without a current row there is no printer name to store.
            if (dataGridView1.CurrentRow == null) return;

            // Stores the name in LocalSettings.Printer. The refresh then moves the program-printer
            // note to this row.
            LocalSettings.Printer = dataGridView1.CurrentRow.Cells[0].Value.ToString();
            RefreshPrinters();
            Toast.Success("تم حفظ الطابعة بنجاح");
        }

        /// <summary>
        /// components holds only what InitializeComponent registers; the printer timer is disposed
        /// by the Disposed handler set in get_all_printers.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Builds the header, then a content panel with a three-column option table (42, 29 and 29
        /// percent) above the printer card. It attaches the original save handlers and binds Load
        /// to Setting_Load.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Setting));
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle3 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle4 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle5 = new DataGridViewCellStyle();
            this.added_activate = new RadioButton();
            this.bunifuFlatButton2 = new BunifuFlatButton();
            this.added_paid = new RadioButton();
            this.bunifuImageButton4 = new BunifuImageButton();
            this.paid_activated = new RadioButton();
            this.bunifuFlatButton1 = new BunifuFlatButton();
            this.paid_paid = new RadioButton();
            this.bunifuCustomLabel1 = new BunifuCustomLabel();
            this.dataGridView1 = new BunifuCustomDataGrid();
            this.Column2 = new DataGridViewTextBoxColumn();
            this.bunifuFlatButton3 = new BunifuFlatButton();
            this.rest_no = new RadioButton();
            this.bunifuFlatButton4 = new BunifuFlatButton();
            this.rest_yes = new RadioButton();
            this.pageHeader1 = new PageHeader();
            this.panelContent = new Panel();
            this.tableOptions = new TableLayoutPanel();
            this.cardAdded = new CardPanel();
            this.cardPaid = new CardPanel();
            this.cardSeats = new CardPanel();
            this.cardPrinter = new CardPanel();
            this.panelPrinterActions = new Panel();
            ((System.ComponentModel.ISupportInitialize)(this.bunifuImageButton4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.panelContent.SuspendLayout();
            this.tableOptions.SuspendLayout();
            this.cardAdded.SuspendLayout();
            this.cardPaid.SuspendLayout();
            this.cardSeats.SuspendLayout();
            this.cardPrinter.SuspendLayout();
            this.panelPrinterActions.SuspendLayout();
            this.SuspendLayout();
            // 
            // pageHeader1
            // 
            this.pageHeader1.Dock = DockStyle.Top;
            this.pageHeader1.Location = new Point(0, 0);
            this.pageHeader1.Name = "pageHeader1";
            this.pageHeader1.Size = new Size(953, 68);
            this.pageHeader1.Subtitle = "خيارات القبول والمقاعد واختيار الطابعة";
            this.pageHeader1.TabIndex = 0;
            this.pageHeader1.Title = "اعدادات القبول";
            // 
            // panelContent
            // 
            this.panelContent.Controls.Add(this.cardPrinter);
            this.panelContent.Controls.Add(this.tableOptions);
            this.panelContent.Location = new Point(16, 84);
            this.panelContent.Margin = new Padding(0);
            this.panelContent.MinimumSize = new Size(720, 430);
            this.panelContent.Name = "panelContent";
            this.panelContent.Size = new Size(921, 564);
            this.panelContent.TabIndex = 1;
            // 
            // tableOptions
            // 
            this.tableOptions.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.tableOptions.ColumnCount = 3;
            this.tableOptions.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 42F));
            this.tableOptions.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 29F));
            this.tableOptions.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 29F));
            this.tableOptions.Controls.Add(this.cardAdded, 0, 0);
            this.tableOptions.Controls.Add(this.cardPaid, 1, 0);
            this.tableOptions.Controls.Add(this.cardSeats, 2, 0);
            this.tableOptions.Location = new Point(-6, 0);
            this.tableOptions.Margin = new Padding(0);
            this.tableOptions.Name = "tableOptions";
            this.tableOptions.RowCount = 1;
            this.tableOptions.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            this.tableOptions.Size = new Size(933, 188);
            this.tableOptions.TabIndex = 0;
            // 
            // cardAdded
            // 
            this.cardAdded.Controls.Add(this.added_paid);
            this.cardAdded.Controls.Add(this.added_activate);
            this.cardAdded.Controls.Add(this.bunifuFlatButton2);
            this.cardAdded.Dock = DockStyle.Fill;
            this.cardAdded.Location = new Point(547, 0);
            this.cardAdded.Margin = new Padding(6, 0, 6, 0);
            this.cardAdded.Name = "cardAdded";
            this.cardAdded.Size = new Size(380, 188);
            this.cardAdded.TabIndex = 0;
            this.cardAdded.Title = "عند اضافة طالب جديد او تعديل المعلومات";
            // 
            // added_paid
            // 
            this.added_paid.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.added_paid.Location = new Point(184, 56);
            this.added_paid.Margin = new Padding(0);
            this.added_paid.Name = "added_paid";
            this.added_paid.Size = new Size(180, 30);
            this.added_paid.TabIndex = 1;
            this.added_paid.TabStop = true;
            this.added_paid.Text = "المسددين";
            this.added_paid.UseVisualStyleBackColor = true;
            // 
            // added_activate
            // 
            this.added_activate.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.added_activate.Location = new Point(184, 90);
            this.added_activate.Margin = new Padding(0);
            this.added_activate.Name = "added_activate";
            this.added_activate.Size = new Size(180, 30);
            this.added_activate.TabIndex = 2;
            this.added_activate.TabStop = true;
            this.added_activate.Text = "المفعلين";
            this.added_activate.UseVisualStyleBackColor = true;
            // 
            // bunifuFlatButton2
            // 
            this.bunifuFlatButton2.Activecolor = Color.FromArgb(64, 64, 64);
            this.bunifuFlatButton2.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.bunifuFlatButton2.BackColor = Color.FromArgb(0, 0, 192);
            this.bunifuFlatButton2.BackgroundImageLayout = ImageLayout.Stretch;
            this.bunifuFlatButton2.BorderRadius = 0;
            this.bunifuFlatButton2.ButtonText = "حفظ";
            this.bunifuFlatButton2.Cursor = Cursors.Hand;
            this.bunifuFlatButton2.DisabledColor = Color.Gray;
            this.bunifuFlatButton2.Font = new Font("Cairo", 10.2F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton2.Iconcolor = Color.Transparent;
            this.bunifuFlatButton2.Iconimage = null;
            this.bunifuFlatButton2.Iconimage_right = null;
            this.bunifuFlatButton2.Iconimage_right_Selected = null;
            this.bunifuFlatButton2.Iconimage_Selected = null;
            this.bunifuFlatButton2.IconMarginLeft = 0;
            this.bunifuFlatButton2.IconMarginRight = 0;
            this.bunifuFlatButton2.IconRightVisible = true;
            this.bunifuFlatButton2.IconRightZoom = 0D;
            this.bunifuFlatButton2.IconVisible = true;
            this.bunifuFlatButton2.IconZoom = 90D;
            this.bunifuFlatButton2.IsTab = false;
            this.bunifuFlatButton2.Location = new Point(16, 134);
            this.bunifuFlatButton2.Margin = new Padding(0);
            this.bunifuFlatButton2.Name = "bunifuFlatButton2";
            this.bunifuFlatButton2.Normalcolor = Color.FromArgb(0, 0, 192);
            this.bunifuFlatButton2.OnHovercolor = Color.FromArgb(36, 129, 77);
            this.bunifuFlatButton2.OnHoverTextColor = Color.White;
            this.bunifuFlatButton2.selected = false;
            this.bunifuFlatButton2.Size = new Size(120, 38);
            this.bunifuFlatButton2.TabIndex = 0;
            this.bunifuFlatButton2.Text = "حفظ";
            this.bunifuFlatButton2.TextAlign = ContentAlignment.MiddleCenter;
            this.bunifuFlatButton2.Textcolor = Color.White;
            this.bunifuFlatButton2.TextFont = new Font("Cairo SemiBold", 11.12727F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton2.Click += new EventHandler(this.bunifuFlatButton2_Click);
            // 
            // cardPaid
            // 
            this.cardPaid.Controls.Add(this.paid_paid);
            this.cardPaid.Controls.Add(this.paid_activated);
            this.cardPaid.Controls.Add(this.bunifuFlatButton1);
            this.cardPaid.Dock = DockStyle.Fill;
            this.cardPaid.Location = new Point(277, 0);
            this.cardPaid.Margin = new Padding(6, 0, 6, 0);
            this.cardPaid.Name = "cardPaid";
            this.cardPaid.Size = new Size(258, 188);
            this.cardPaid.TabIndex = 1;
            this.cardPaid.Title = "عند التسديد";
            // 
            // paid_paid
            // 
            this.paid_paid.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.paid_paid.Location = new Point(62, 56);
            this.paid_paid.Margin = new Padding(0);
            this.paid_paid.Name = "paid_paid";
            this.paid_paid.Size = new Size(180, 30);
            this.paid_paid.TabIndex = 1;
            this.paid_paid.TabStop = true;
            this.paid_paid.Text = "المسددين";
            this.paid_paid.UseVisualStyleBackColor = true;
            // 
            // paid_activated
            // 
            this.paid_activated.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.paid_activated.Location = new Point(62, 90);
            this.paid_activated.Margin = new Padding(0);
            this.paid_activated.Name = "paid_activated";
            this.paid_activated.Size = new Size(180, 30);
            this.paid_activated.TabIndex = 2;
            this.paid_activated.TabStop = true;
            this.paid_activated.Text = "المفعلين";
            this.paid_activated.UseVisualStyleBackColor = true;
            // 
            // bunifuFlatButton1
            // 
            this.bunifuFlatButton1.Activecolor = Color.FromArgb(64, 64, 64);
            this.bunifuFlatButton1.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.bunifuFlatButton1.BackColor = Color.FromArgb(0, 0, 192);
            this.bunifuFlatButton1.BackgroundImageLayout = ImageLayout.Stretch;
            this.bunifuFlatButton1.BorderRadius = 0;
            this.bunifuFlatButton1.ButtonText = "حفظ";
            this.bunifuFlatButton1.Cursor = Cursors.Hand;
            this.bunifuFlatButton1.DisabledColor = Color.Gray;
            this.bunifuFlatButton1.Font = new Font("Cairo", 10.2F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton1.Iconcolor = Color.Transparent;
            this.bunifuFlatButton1.Iconimage = null;
            this.bunifuFlatButton1.Iconimage_right = null;
            this.bunifuFlatButton1.Iconimage_right_Selected = null;
            this.bunifuFlatButton1.Iconimage_Selected = null;
            this.bunifuFlatButton1.IconMarginLeft = 0;
            this.bunifuFlatButton1.IconMarginRight = 0;
            this.bunifuFlatButton1.IconRightVisible = true;
            this.bunifuFlatButton1.IconRightZoom = 0D;
            this.bunifuFlatButton1.IconVisible = true;
            this.bunifuFlatButton1.IconZoom = 90D;
            this.bunifuFlatButton1.IsTab = false;
            this.bunifuFlatButton1.Location = new Point(16, 134);
            this.bunifuFlatButton1.Margin = new Padding(0);
            this.bunifuFlatButton1.Name = "bunifuFlatButton1";
            this.bunifuFlatButton1.Normalcolor = Color.FromArgb(0, 0, 192);
            this.bunifuFlatButton1.OnHovercolor = Color.FromArgb(36, 129, 77);
            this.bunifuFlatButton1.OnHoverTextColor = Color.White;
            this.bunifuFlatButton1.selected = false;
            this.bunifuFlatButton1.Size = new Size(120, 38);
            this.bunifuFlatButton1.TabIndex = 0;
            this.bunifuFlatButton1.Text = "حفظ";
            this.bunifuFlatButton1.TextAlign = ContentAlignment.MiddleCenter;
            this.bunifuFlatButton1.Textcolor = Color.White;
            this.bunifuFlatButton1.TextFont = new Font("Cairo SemiBold", 11.12727F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton1.Click += new EventHandler(this.bunifuFlatButton1_Click);
            // 
            // cardSeats
            // 
            this.cardSeats.Controls.Add(this.rest_yes);
            this.cardSeats.Controls.Add(this.rest_no);
            this.cardSeats.Controls.Add(this.bunifuFlatButton4);
            this.cardSeats.Dock = DockStyle.Fill;
            this.cardSeats.Location = new Point(6, 0);
            this.cardSeats.Margin = new Padding(6, 0, 6, 0);
            this.cardSeats.Name = "cardSeats";
            this.cardSeats.Size = new Size(259, 188);
            this.cardSeats.TabIndex = 2;
            this.cardSeats.Title = "الاعتماد على المقاعد";
            // 
            // rest_yes
            // 
            this.rest_yes.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.rest_yes.Location = new Point(63, 56);
            this.rest_yes.Margin = new Padding(0);
            this.rest_yes.Name = "rest_yes";
            this.rest_yes.Size = new Size(180, 30);
            this.rest_yes.TabIndex = 1;
            this.rest_yes.TabStop = true;
            this.rest_yes.Text = "نعم";
            this.rest_yes.UseVisualStyleBackColor = true;
            // 
            // rest_no
            // 
            this.rest_no.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.rest_no.Location = new Point(63, 90);
            this.rest_no.Margin = new Padding(0);
            this.rest_no.Name = "rest_no";
            this.rest_no.Size = new Size(180, 30);
            this.rest_no.TabIndex = 2;
            this.rest_no.TabStop = true;
            this.rest_no.Text = "كلا";
            this.rest_no.UseVisualStyleBackColor = true;
            // 
            // bunifuFlatButton4
            // 
            this.bunifuFlatButton4.Activecolor = Color.FromArgb(64, 64, 64);
            this.bunifuFlatButton4.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.bunifuFlatButton4.BackColor = Color.FromArgb(192, 64, 0);
            this.bunifuFlatButton4.BackgroundImageLayout = ImageLayout.Stretch;
            this.bunifuFlatButton4.BorderRadius = 0;
            this.bunifuFlatButton4.ButtonText = "حفظ";
            this.bunifuFlatButton4.Cursor = Cursors.Hand;
            this.bunifuFlatButton4.DisabledColor = Color.Gray;
            this.bunifuFlatButton4.Font = new Font("Cairo", 10.2F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton4.Iconcolor = Color.Transparent;
            this.bunifuFlatButton4.Iconimage = null;
            this.bunifuFlatButton4.Iconimage_right = null;
            this.bunifuFlatButton4.Iconimage_right_Selected = null;
            this.bunifuFlatButton4.Iconimage_Selected = null;
            this.bunifuFlatButton4.IconMarginLeft = 0;
            this.bunifuFlatButton4.IconMarginRight = 0;
            this.bunifuFlatButton4.IconRightVisible = true;
            this.bunifuFlatButton4.IconRightZoom = 0D;
            this.bunifuFlatButton4.IconVisible = true;
            this.bunifuFlatButton4.IconZoom = 90D;
            this.bunifuFlatButton4.IsTab = false;
            this.bunifuFlatButton4.Location = new Point(16, 134);
            this.bunifuFlatButton4.Margin = new Padding(0);
            this.bunifuFlatButton4.Name = "bunifuFlatButton4";
            this.bunifuFlatButton4.Normalcolor = Color.FromArgb(192, 64, 0);
            this.bunifuFlatButton4.OnHovercolor = Color.FromArgb(36, 129, 77);
            this.bunifuFlatButton4.OnHoverTextColor = Color.White;
            this.bunifuFlatButton4.selected = false;
            this.bunifuFlatButton4.Size = new Size(120, 38);
            this.bunifuFlatButton4.TabIndex = 0;
            this.bunifuFlatButton4.Text = "حفظ";
            this.bunifuFlatButton4.TextAlign = ContentAlignment.MiddleCenter;
            this.bunifuFlatButton4.Textcolor = Color.White;
            this.bunifuFlatButton4.TextFont = new Font("Cairo SemiBold", 11.12727F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton4.Click += new EventHandler(this.bunifuFlatButton4_Click);
            // 
            // cardPrinter
            // 
            this.cardPrinter.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.cardPrinter.Controls.Add(this.dataGridView1);
            this.cardPrinter.Controls.Add(this.panelPrinterActions);
            this.cardPrinter.Location = new Point(0, 200);
            this.cardPrinter.Margin = new Padding(0);
            this.cardPrinter.Name = "cardPrinter";
            this.cardPrinter.Size = new Size(921, 364);
            this.cardPrinter.TabIndex = 1;
            this.cardPrinter.Title = "اختر الطابعة";
            // 
            // dataGridView1
            // 
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            dataGridViewCellStyle1.BackColor = Color.White;
            dataGridViewCellStyle1.Font = new Font("Cairo SemiBold", 11.12727F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.dataGridView1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridView1.BackgroundColor = Color.WhiteSmoke;
            this.dataGridView1.BorderStyle = BorderStyle.None;
            this.dataGridView1.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None;
            dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle2.BackColor = Color.Teal;
            dataGridViewCellStyle2.Font = new Font("Cairo", 9.818181F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = Color.White;
            dataGridViewCellStyle2.SelectionBackColor = Color.LightSeaGreen;
            dataGridViewCellStyle2.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = DataGridViewTriState.True;
            this.dataGridView1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridView1.ColumnHeadersHeight = 40;
            this.dataGridView1.Columns.AddRange(new DataGridViewColumn[] {
            this.Column2});
            dataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = Color.White;
            dataGridViewCellStyle3.Font = new Font("Cairo", 9.818181F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = Color.FromArgb(64, 64, 64);
            dataGridViewCellStyle3.SelectionBackColor = Color.SkyBlue;
            dataGridViewCellStyle3.SelectionForeColor = Color.FromArgb(64, 64, 64);
            dataGridViewCellStyle3.WrapMode = DataGridViewTriState.False;
            this.dataGridView1.DefaultCellStyle = dataGridViewCellStyle3;
            this.dataGridView1.Dock = DockStyle.Fill;
            this.dataGridView1.DoubleBuffered = true;
            this.dataGridView1.EnableHeadersVisualStyles = false;
            this.dataGridView1.GridColor = SystemColors.Control;
            this.dataGridView1.HeaderBgColor = Color.Teal;
            this.dataGridView1.HeaderForeColor = Color.White;
            this.dataGridView1.ImeMode = ImeMode.Katakana;
            this.dataGridView1.Location = new Point(16, 52);
            this.dataGridView1.Margin = new Padding(0);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.ReadOnly = true;
            this.dataGridView1.RightToLeft = RightToLeft.Yes;
            this.dataGridView1.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken;
            dataGridViewCellStyle4.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle4.BackColor = Color.White;
            dataGridViewCellStyle4.Font = new Font("Cairo", 9.818181F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle4.ForeColor = SystemColors.WindowText;
            dataGridViewCellStyle4.SelectionBackColor = Color.SkyBlue;
            dataGridViewCellStyle4.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle4.WrapMode = DataGridViewTriState.True;
            this.dataGridView1.RowHeadersDefaultCellStyle = dataGridViewCellStyle4;
            this.dataGridView1.RowHeadersVisible = false;
            this.dataGridView1.RowHeadersWidth = 40;
            this.dataGridView1.RowTemplate.DividerHeight = 1;
            this.dataGridView1.RowTemplate.Height = 30;
            this.dataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect;
            this.dataGridView1.Size = new Size(889, 244);
            this.dataGridView1.TabIndex = 0;
            // 
            // Column2
            // 
            this.Column2.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle5.Alignment = DataGridViewContentAlignment.TopCenter;
            this.Column2.DefaultCellStyle = dataGridViewCellStyle5;
            this.Column2.HeaderText = "الطابعة";
            this.Column2.Name = "Column2";
            this.Column2.ReadOnly = true;
            // 
            // panelPrinterActions
            // 
            this.panelPrinterActions.Controls.Add(this.bunifuFlatButton3);
            this.panelPrinterActions.Dock = DockStyle.Bottom;
            this.panelPrinterActions.Location = new Point(16, 296);
            this.panelPrinterActions.Margin = new Padding(0);
            this.panelPrinterActions.Name = "panelPrinterActions";
            this.panelPrinterActions.Size = new Size(889, 52);
            this.panelPrinterActions.TabIndex = 1;
            // 
            // bunifuFlatButton3
            // 
            this.bunifuFlatButton3.Activecolor = Color.FromArgb(64, 64, 64);
            this.bunifuFlatButton3.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.bunifuFlatButton3.BackColor = Color.DodgerBlue;
            this.bunifuFlatButton3.BackgroundImageLayout = ImageLayout.Stretch;
            this.bunifuFlatButton3.BorderRadius = 0;
            this.bunifuFlatButton3.ButtonText = "حفظ";
            this.bunifuFlatButton3.Cursor = Cursors.Hand;
            this.bunifuFlatButton3.DisabledColor = Color.Gray;
            this.bunifuFlatButton3.Font = new Font("Cairo", 10.2F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton3.Iconcolor = Color.Transparent;
            this.bunifuFlatButton3.Iconimage = null;
            this.bunifuFlatButton3.Iconimage_right = null;
            this.bunifuFlatButton3.Iconimage_right_Selected = null;
            this.bunifuFlatButton3.Iconimage_Selected = null;
            this.bunifuFlatButton3.IconMarginLeft = 0;
            this.bunifuFlatButton3.IconMarginRight = 0;
            this.bunifuFlatButton3.IconRightVisible = true;
            this.bunifuFlatButton3.IconRightZoom = 0D;
            this.bunifuFlatButton3.IconVisible = true;
            this.bunifuFlatButton3.IconZoom = 90D;
            this.bunifuFlatButton3.IsTab = false;
            this.bunifuFlatButton3.Location = new Point(0, 12);
            this.bunifuFlatButton3.Margin = new Padding(0);
            this.bunifuFlatButton3.Name = "bunifuFlatButton3";
            this.bunifuFlatButton3.Normalcolor = Color.DodgerBlue;
            this.bunifuFlatButton3.OnHovercolor = Color.FromArgb(0, 192, 0);
            this.bunifuFlatButton3.OnHoverTextColor = Color.White;
            this.bunifuFlatButton3.selected = false;
            this.bunifuFlatButton3.Size = new Size(160, 40);
            this.bunifuFlatButton3.TabIndex = 0;
            this.bunifuFlatButton3.Text = "حفظ";
            this.bunifuFlatButton3.TextAlign = ContentAlignment.MiddleCenter;
            this.bunifuFlatButton3.Textcolor = Color.White;
            this.bunifuFlatButton3.TextFont = new Font("Cairo SemiBold", 11.12727F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton3.Click += new EventHandler(this.bunifuFlatButton3_Click_1);
            // 
            // bunifuImageButton4
            // 
            this.bunifuImageButton4.BackColor = Color.Transparent;
            this.bunifuImageButton4.Image = ((Image)(resources.GetObject("bunifuImageButton4.Image")));
            this.bunifuImageButton4.ImageActive = null;
            this.bunifuImageButton4.Location = new Point(11, 11);
            this.bunifuImageButton4.Margin = new Padding(2);
            this.bunifuImageButton4.Name = "bunifuImageButton4";
            this.bunifuImageButton4.Size = new Size(27, 25);
            this.bunifuImageButton4.SizeMode = PictureBoxSizeMode.Zoom;
            this.bunifuImageButton4.TabIndex = 68;
            this.bunifuImageButton4.TabStop = false;
            this.bunifuImageButton4.Visible = false;
            this.bunifuImageButton4.Zoom = 10;
            this.bunifuImageButton4.Click += new EventHandler(this.bunifuImageButton4_Click);
            // 
            // bunifuCustomLabel1
            // 
            this.bunifuCustomLabel1.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.bunifuCustomLabel1.AutoSize = true;
            this.bunifuCustomLabel1.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel1.ForeColor = Color.Gray;
            this.bunifuCustomLabel1.Location = new Point(813, 16);
            this.bunifuCustomLabel1.Margin = new Padding(1, 0, 1, 0);
            this.bunifuCustomLabel1.Name = "bunifuCustomLabel1";
            this.bunifuCustomLabel1.Size = new Size(114, 36);
            this.bunifuCustomLabel1.TabIndex = 72;
            this.bunifuCustomLabel1.Text = "اختر الطابعة";
            this.bunifuCustomLabel1.Visible = false;
            // 
            // Setting
            // 
            this.AutoScaleDimensions = new SizeF(10F, 34F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoScroll = true;
            this.BackColor = Color.White;
            this.ClientSize = new Size(953, 664);
            this.Controls.Add(this.panelContent);
            this.Controls.Add(this.bunifuCustomLabel1);
            this.Controls.Add(this.bunifuImageButton4);
            this.Controls.Add(this.pageHeader1);
            this.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = FormBorderStyle.None;
            this.Margin = new Padding(5, 7, 5, 7);
            this.Name = "Setting";
            this.RightToLeft = RightToLeft.Yes;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Setting";
            this.Load += new EventHandler(this.Setting_Load);
            ((System.ComponentModel.ISupportInitialize)(this.bunifuImageButton4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.panelContent.ResumeLayout(false);
            this.tableOptions.ResumeLayout(false);
            this.cardAdded.ResumeLayout(false);
            this.cardPaid.ResumeLayout(false);
            this.cardSeats.ResumeLayout(false);
            this.cardPrinter.ResumeLayout(false);
            this.panelPrinterActions.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
