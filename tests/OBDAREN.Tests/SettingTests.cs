/*
 * Checks the admin's settings screen and the new-user dialog against the database and this
 * machine's local settings, and checks starting a new season against a database of its own.
 * AdminScreens opens the main window under a session with a given permission and finds menu
 * entries and buttons by their text. It answers a modal dialog from a timer, because the press
 * that shows the dialog does not return until the dialog closes. Each settings test puts back what
 * it changes: the switches are reset to inactive, and the chosen printer and its paper entry are
 * restored. The season test runs in a separate collection with its own Db fixture, because it
 * deletes every student along with the payment and expiration rows.
 */
using System;
using System.Diagnostics;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using OBDAREN.Modeller;
using Xunit;

namespace OBDAREN.Tests
{
    // A new season empties the students of the whole database, so it has its own.
    [CollectionDefinition("season")]
    public class SeasonCollection : ICollectionFixture<Db> { }

    // Setting and AddNewUser as the main window opens them for the admin.
    public static class AdminScreens
    {
        /// <summary>
        /// The session is started before MainWindow is built, because the menu depends on it; in
        /// these tests "0" gives an admin and "1" does not. The window is shown so its buttons
        /// exist as descendants, and the caller disposes it.
        /// </summary>
        public static MainWindow Main(string permission = "0")
        {
            Session.Start("1", "مدير النظام", permission);
            var main = new MainWindow { WindowState = FormWindowState.Normal };
            main.Show();
            return main;
        }

        public static Button Entry(Control root, string text)
        {
            // Returns null when no button has the text, which the permission test uses to show
            // that an entry is hidden.
            return Input.Descendants(root).OfType<Button>().FirstOrDefault(b => b.Text == text);
        }

        // Opens the settings screen from the menu and waits for its printer list.
        public static Setting OpenSetting(MainWindow main)
        {
            // Throws NullReferenceException for a session that has no settings entry.
            Entry(main, "الاعدادات").PerformClick();
            Setting setting = Input.Descendants(main).OfType<Setting>().Single();
            // The printer grid is filled after the screen opens; four columns mark it as ready
            // before its cells are read.
            Ui.WaitFor(() => Ui.Find<DataGridView>(setting, "dataGridView1").Columns.Count == 4);
            return setting;
        }

        public static void Press(Setting setting, string text)
        {
            // Single fails if no button, or more than one, has the text.
            Input.Descendants(setting).OfType<Button>().Single(b => b.Text == text).PerformClick();
        }

        // Does `fill` once in the first modal dialog of type T that shows, as the user would.
        public static Timer OnDialog<T>(Action<T> fill) where T : Form
        {
            // A 50 ms timer on the UI thread looks for the dialog while the press is blocked. Only
            // a modal, visible form counts, so an open non-modal form of the same type is ignored.
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                T dialog = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Modal && f.Visible);
                if (dialog == null) return;
                // Stopped before fill, so fill runs once even if it causes further dialogs.
                timer.Stop();
                fill(dialog);
            };
            timer.Start();
            return timer;
        }
    }

    [Collection("app")]
    public class SettingTests
    {
        readonly Db db;
        public SettingTests(Db db) { this.db = db; }

        [Fact]
        public void Switches_are_saved_and_found_when_the_screen_opens_again()
        {
            try
            {
                Ui.Run(() =>
                {
                    using (var answer = Ui.Answer("موافق"))
                    using (MainWindow main = AdminScreens.Main())
                    {
                        Setting setting = AdminScreens.OpenSetting(main);
                        // Each card holds one switch, and all start off because the finally block
                        // resets the table.
                        foreach (string card in new[] { "cardAdded", "cardPaid", "cardSeats" })
                        {
                            ToggleSwitch toggle = Input.Descendants(Ui.Find<Control>(setting, card)).OfType<ToggleSwitch>().Single();
                            Assert.False(toggle.IsOn);
                            Input.Click(toggle);
                        }
                        // Saving must show no message box, since Said is asserted empty
                        // afterwards.
                        Input.Click(Ui.Find<Control>(setting, "bunifuFlatButton2"));

                        // Opening the screen again reloads the switches from the database.
                        setting = AdminScreens.OpenSetting(main);
                        Assert.All(Input.Descendants(setting).OfType<ToggleSwitch>(), t => Assert.True(t.IsOn));
                        Assert.Empty(answer.Said);
                    }
                });
                // Three rows are active and they are exactly the three named indicators, so the
                // cards set three distinct rows.
                Assert.Equal(3, Convert.ToInt32(db.Scalar("select count(*) from setting where is_active = 1")));
                Assert.Equal(3, Convert.ToInt32(db.Scalar("select count(*) from setting where is_active = 1 and indc_name in ('added_activate', 'paid_activated', 'restriction')")));
                // AddNew asks this before it adds a student.
                Assert.Equal("1", new FullChecking().is_restricted());
            }
            finally
            {
                // Turns every switch off so that the off state asserted at the start holds on the
                // next run.
                db.Exec("update setting set is_active = 0");
            }
        }

        [Fact]
        public void The_chosen_printer_is_kept_and_margins_are_saved_for_it()
        {
            string[] installed = PrinterSettings.InstalledPrinters.Cast<string>().ToArray();
            Assert.NotEmpty(installed);
            // The last name in sort order, so the same printer is chosen on every run.
            string name = installed.Max();
            // the printing tests share this machine's settings: they get theirs back
            string printer = LocalSettings.Printer, paper = LocalSettings.Get("Paper." + name, "");
            try
            {
                Ui.Run(() =>
                {
                    using (MainWindow main = AdminScreens.Main())
                    {
                        Setting setting = AdminScreens.OpenSetting(main);
                        DataGridView grid = Ui.Find<DataGridView>(setting, "dataGridView1");
                        // The grid must list exactly the installed printers; both sides are
                        // sorted, so the order of the grid is not part of the check.
                        Assert.Equal(installed.OrderBy(n => n), grid.Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells[0].Value).OrderBy(n => n));

                        DataGridViewRow row = grid.Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells[0].Value == name);
                        // The selected row is what the save button applies as the program printer.
                        grid.CurrentCell = row.Cells[0];
                        Input.Click(Ui.Find<Control>(setting, "bunifuFlatButton2"));
                        Assert.Equal(name, LocalSettings.Printer);
                        // Column 3 holds the status text, which gains the program-printer note
                        // once the save takes effect.
                        Ui.WaitFor(() => ((string)row.Cells[3].Value).Contains("طابعة البرنامج"));

                        using (AdminScreens.OnDialog<PaperSetupDialog>(d =>
                        {
                            Input.Descendants(d).OfType<CheckBox>().Single().Checked = true;
                            NumericUpDown[] boxes = Input.Descendants(d).OfType<NumericUpDown>().ToArray();
                            // The boxes are used by position: box 0 is the paper width and box 4
                            // the left margin, which the loaded values 58 and 3.5 confirm.
                            boxes[0].Value = 58; boxes[4].Value = 3.5M;
                            Input.Descendants(d).OfType<Button>().Single(b => b.Text == "حفظ").PerformClick();
                        }))
                            AdminScreens.Press(setting, "هوامش الورق");
                        // The margins saved for the chosen printer are enabled because the
                        // checkbox was ticked.
                        PaperSetup saved = PaperSetup.Load(name);
                        Assert.True(saved.Enabled);
                        Assert.Equal(58, saved.Width);
                        Assert.Equal(3.5, saved.Left);
                        Ui.WaitFor(() => ((string)row.Cells[3].Value).Contains("هوامش مخصصة"));
                    }
                });
            }
            finally
            {
                LocalSettings.Printer = printer;
                // Puts the paper entry back, even when it was empty before the test.
                LocalSettings.Set("Paper." + name, paper);
            }
        }

        [Fact]
        public void A_backup_writes_a_file_and_shows_its_path_and_time()
        {
            Ui.Run(() =>
            {
                using (var answer = Ui.Answer("موافق"))
                using (MainWindow main = AdminScreens.Main())
                {
                    Setting setting = AdminScreens.OpenSetting(main);
                    AdminScreens.Press(setting, "نسخة احتياطية");
                    // A backup can take time, so up to 60 seconds are allowed for its one message.
                    Ui.WaitFor(() => answer.Said.Count == 1, 60000);
                    Assert.Contains("تم حفظ النسخة الاحتياطية", answer.Said[0]);
                    // The path is on the message's last line, before any '|'.
                    string path = answer.Said[0].Split('\n').Last().Split('|')[0].Trim();
                    // the stand-in's server keeps SQL Server's '\' after the folder it reports
                    Assert.True(File.Exists(path.Replace('\\', '/')), path);
                    // the backup opens as the same database
                    Process copy = Db.StartServer(path.Replace('\\', '/'), false, out string copied);
                    try
                    {
                        using (var con = new System.Data.SqlClient.SqlConnection(copied))
                        {
                            con.Open();
                            // The same student count in the running database and in the copy
                            // opened from the backup shows that the backup holds the data.
                            Assert.Equal(db.Scalar("select count(*) from students"), new System.Data.SqlClient.SqlCommand("select count(*) from students", con).ExecuteScalar());
                        }
                    }
                    finally { copy.Kill(); }
                    // The subtitle of the screen's header shows the last backup, which starts with
                    // today's date in yyyy-MM-dd form.
                    Assert.Contains(Maintenance.LastBackup, Ui.Find<PageHeader>(setting).Subtitle);
                    Assert.StartsWith(DateTime.Now.ToString("yyyy-MM-dd"), Maintenance.LastBackup);
                }
            });
        }

        [Fact]
        public void Setting_and_AddNewUser_are_for_the_admin_only()
        {
            Ui.Run(() =>
            {
                using (MainWindow main = AdminScreens.Main("1"))
                {
                    // Under permission "1" neither menu entry exists, and building Setting
                    // directly is refused by its constructor.
                    Assert.Null(AdminScreens.Entry(main, "الاعدادات"));
                    Assert.Null(AdminScreens.Entry(main, "اضافة مستخدم"));
                    Assert.Throws<UnauthorizedAccessException>(() => new Setting());
                }
            });
        }

        [Fact]
        public void AddNewUser_refuses_a_password_of_five_characters()
        {
            Ui.Run(() =>
            {
                Session.Start("1", "مدير النظام", "0");
                using (var dialog = new AddNewUser())
                {
                    dialog.Show();
                    Ui.Find<TextBox>(dialog, "fullname").Text = "مستخدم قصير";
                    Ui.Find<TextBox>(dialog, "user_nametextBox").Text = "short5";
                    Ui.Find<ComboBox>(dialog, "persmission_drop").SelectedIndex = 1;
                    // A five-character password with a matching repeat; the refusal is checked
                    // only by the user row being absent afterwards.
                    Ui.Find<TextBox>(dialog, "new_password").Text = "12345";
                    Ui.Find<TextBox>(dialog, "re_password").Text = "12345";
                    Input.Click(Ui.Find<Control>(dialog, "update_button"));
                }
            });
            // The user name is stored in the email column, so no row under it means nothing was
            // saved.
            Assert.Equal(0, Convert.ToInt32(db.Scalar("select count(*) from users where email = @p0", "short5")));
        }
    }

    [Collection("season")]
    public class NewSeasonTests
    {
        readonly Db db;
        public NewSeasonTests(Db db) { this.db = db; }

        [Fact]
        public void A_new_season_after_its_backup_empties_students_and_payments_and_restarts_counters()
        {
            // The counters start at 57 and 8, so the restart to 100 shows on both departments.
            db.Exec("insert into department (id, name, last_inserted_id) values (901, N'قسم الموسم', 57), (902, N'قسم ثان', 8)");
            // One student, with a payment, another payment and an expiration row added below, all
            // keyed by student number 90157.
            db.Exec("insert into students (student_id, full_name, department_id, study_type, user_id) values (90157, N'طالب قديم', 901, 1, 1)");
            db.Exec("insert into payments (student_id, payment_amount) values (90157, 1000)");
            db.Exec("insert into other_payments (student_id, payment_amount) values (90157, 50)");
            db.Exec("insert into expiration (student_id) values (90157)");
            Ui.Run(() =>
            {
                using (var answer = Ui.Answer("موافق"))
                using (MainWindow main = AdminScreens.Main())
                {
                    Setting setting = AdminScreens.OpenSetting(main);
                    string said = null;
                    using (AdminScreens.OnDialog<NewSeasonDialog>(d =>
                    {
                        // The dialog's labels are read before the start is pressed, to check how
                        // many students it says will be deleted.
                        said = string.Join(" ", Input.Descendants(d).OfType<Label>().Select(l => l.Text));
                        // 100 is the new starting value for the department counters, and the
                        // checkbox is ticked as well.
                        Input.Descendants(d).OfType<NumericUpDown>().Single().Value = 100;
                        Input.Descendants(d).OfType<CheckBox>().Single().Checked = true;
                        Input.Descendants(d).OfType<Button>().Single(b => b.Text == "بدء الموسم").PerformClick();
                    }))
                    {
                        AdminScreens.Press(setting, "بدء موسم جديد");
                        // The press blocks until the dialog closes, and the season's work ends
                        // with a single message, allowed 60 seconds.
                        Ui.WaitFor(() => answer.Said.Count == 1, 60000);
                    }
                    Assert.Contains("سيتم حذف 1 طالب", said);
                    Assert.Contains("تم بدء الموسم الجديد. عدد الطلبة المحذوفين: 1", answer.Said[0]);
                    // The backup path is on the last line after its label, before any '|'.
                    string backup = answer.Said[0].Split('\n').Last().Replace("النسخة الاحتياطية:", "").Split('|')[0].Trim();
                    Assert.True(File.Exists(backup.Replace('\\', '/')), backup);
                }
            });
            // The sum of the four counts is 0 only when every one of the tables is empty.
            Assert.Equal(0L, Convert.ToInt64(db.Scalar("select (select count(*) from students) + (select count(*) from payments) + (select count(*) from other_payments) + (select count(*) from expiration)")));
            // Both seeded departments, at 57 and 8 before, now read 100.
            Assert.Equal(2, Convert.ToInt32(db.Scalar("select count(*) from department where last_inserted_id = 100")));
        }
    }
}
