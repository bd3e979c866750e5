/*
 * Runs end-to-end UI tests of the data-completion screen against the test database and a Python
 * portal server that PortalFixture starts once for the class. The fixture takes a free loopback
 * port, starts the server with the configured API key, waits for its "ready" line, and points the
 * in-memory PortalApiUrl at it until Dispose puts the old value back. Each test seeds students
 * with AddStudent, drives the screen on the UI thread inside Ui.Run while Ui.Answer replies to
 * message boxes, then checks the students table and asks the portal through Unmatch whether it
 * holds the record. The id-810 seed rows are inserted only when college 810 is missing, so the
 * same database can be reused across runs.
 */
using System;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace OBDAREN.Tests
{
    // The portal stand-in on a free port; the program's PortalApiUrl (App.config) is pointed at it.
    public sealed class PortalFixture : IDisposable
    {
        readonly Process portal;
        /// <summary>
        /// The PortalApiUrl value from before the redirection, written back by Dispose so later
        /// test classes see the configured URL again.
        /// </summary>
        readonly string savedUrl;
        public readonly string Url;

        public PortalFixture()
        {
            // Port 0 lets the operating system pick a free port; the listener is stopped at once
            // so the Python server can bind that port itself.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            // The script path is quoted so a Db.Root containing spaces still reaches python3 as
            // one argument; the key passed is the same one Unmatch sends in its X-Api-Key header.
            portal = Process.Start(new ProcessStartInfo("python3", "\"" + Path.Combine(Db.Root, "stubs/Portal/portal.py") +
                "\" --port " + port + " --key " + AppConfig.PortalApiKey) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
            // Standard error is read and discarded so the server's request log keeps draining and
            // cannot fill the pipe.
            portal.ErrorDataReceived += (s, e) => { };   // its request log
            portal.BeginErrorReadLine();
            // Standard output is read only for this first line, which must be exactly "ready"
            // within 30 seconds or the fixture throws and the class's tests fail before any
            // request is sent.
            var ready = portal.StandardOutput.ReadLineAsync();
            if (!ready.Wait(30000) || ready.Result != "ready") throw new InvalidOperationException("the portal stand-in did not start");
            // Unmatch appends a student number to this URL, e.g. ".../api/students/81000001".
            Url = "http://127.0.0.1:" + port + "/api/students";
            savedUrl = AppConfig.PortalApiUrl;
            SetUrl(Url);
        }

        // Mono rebuilds AppSettings from the loaded configuration on every read, so the value is
        // changed in that loaded configuration (in memory only; the file is untouched).
        static void SetUrl(string url)
        {
            // Both fields are private, so if either name is absent GetField returns null and this
            // line throws a NullReferenceException.
            object system = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.Static | BindingFlags.NonPublic).GetValue(null);
            var loaded = (Configuration)system.GetType().GetField("cfg", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(system);
            // The PortalApiUrl key must already exist in the loaded settings; otherwise the
            // indexer gives null and setting Value throws.
            loaded.AppSettings.Settings["PortalApiUrl"].Value = url;
        }

        public void Dispose()
        {
            // The URL is restored before the process is killed; an exception from Kill, such as
            // for a process that has already exited, is ignored.
            SetUrl(savedUrl);
            try { portal.Kill(); } catch (Exception) { }
        }
    }

    /// <summary>
    /// Db has no class fixture here, so xUnit supplies it from the "app" collection, whose tests
    /// also run one after another rather than in parallel.
    /// </summary>
    [Collection("app")]
    public class CompleteDataTests : IClassFixture<PortalFixture>
    {
        readonly Db db;
        readonly PortalFixture portal;
        readonly string checker;

        /// <summary>
        /// xUnit builds a new instance for each test, so this runs before every test; the seeding
        /// is guarded, but the session is started each time.
        /// </summary>
        public CompleteDataTests(Db db, PortalFixture portal)
        {
            this.db = db;
            this.portal = portal;
            // College 810 stands for the whole seed set: if it exists, the department, branch,
            // channel, city, gate and user are taken to exist too.
            if (Convert.ToInt32(db.Scalar("select count(*) from colleges where id = 810")) == 0)
            {
                db.Exec("insert into colleges (id, name) values (810, N'كلية التدقيق')");
                db.Exec("insert into department (id, name, college_id) values (810, N'قسم التدقيق', 810)");
                db.Exec("insert into branches (id, branch) values (810, N'فرع التدقيق')");
                db.Exec("insert into acceptance_channels (id, name) values (810, N'قناة التدقيق')");
                db.Exec("insert into cities (city_id, city_name) values (810, N'مدينة التدقيق')");
                db.Exec("insert into acceptance_gates (gate_no, gate_name, is_active) values (810, N'نافذة التدقيق', 1)");
                db.Exec("insert into users (fullname, email, password, persmission) values (N'مدقق', N'checker810', N'x', N'4')");
            }
            // The checker's id is kept as a string so it can be compared with checker_id values
            // read back after a check or an un-match.
            checker = Convert.ToString(db.Scalar("select id from users where email = N'checker810'"));
            // Permission "4" is the role the tests run the screen under, and every check or
            // un-match is attributed to this user.
            Session.Start(checker, "مدقق", "4");
        }

        // A paid (unless reverted), activated, unchecked student with every field filled.
        void AddStudent(string number, string examNo, int revertStatus = 0)
        {
            // Parameters bind by position, so @p0 is the number, @p1 the exam number, @p2 "F" plus
            // the number as form_number and @p3 the full name, e.g. "طالب 81000001", which the
            // first test reads back from the form.
            db.Exec("insert into students (student_id, full_name, college_id, college_name, department_id, department_name, study_type, phone, user_id, " +
                "exam_no, branch, branch_id, acceptance_channel_id, acceptance_channel_name, gender, activation, acceptance_gate, city, mother_name, " +
                "address, nationality, dob, school_gra_year, school_average, no_failing_years, form_number) values (@p0, @p3, 810, N'كلية التدقيق', " +
                "810, N'قسم التدقيق', 1, '07701234567', 1, @p1, N'فرع التدقيق', 810, 810, N'قناة التدقيق', N'ذكر', 1, N'نافذة التدقيق', '810', N'ام', " +
                "N'بغداد', N'عراقية', '2005-01-02', '2023', '91.5', '0', @p2)", number, examNo, "F" + number, "طالب " + number);
            // revertStatus 1 marks this cheque payment reverted; the cheque number is "CH" plus
            // the student number, e.g. "CH81000004", and bank_id 3 is what the payments window
            // shows in its last checked column.
            db.Exec("insert into payments (student_id, payment_amount, payment_date, payment_method, user_id, cheque_number, cheque_date, bank_id, revert_status) " +
                "values (@p0, 250000, '2026-09-01', N'صك', 1, @p2, '2026-08-30', 3, @p1)", number, revertStatus, "CH" + number);
        }

        // Shows the main window (which opens its first entry) and then opens the screen from its entry.
        static CompleteData2 OpenScreen(MainWindow main)
        {
            // The "موافق" answer covers any message box raised while the window opens its first
            // entry; the wait ends once that entry has put its own controls in the first child.
            using (Ui.Answer("موافق"))
            {
                main.Show();
                Ui.WaitFor(() => main.Controls[0].Controls.Count > 0);
            }
            // The first Button found in the window is only used to reach the panel holding the
            // menu buttons, whose "اكمال البيانات" entry opens the screen.
            Input.Click(Ui.Find<Button>(main).Parent.Controls.OfType<Button>().First(b => b.Text == "اكمال البيانات"));
            return Ui.Find<CompleteData2>(main);
        }

        static void Search(CompleteData2 screen, string number)
        {
            TextBox box = Ui.Find<TextBox>(screen, "text_search");
            box.Text = number;
            // OnKeyDown is protected, so it is called by reflection to raise KeyDown with Enter as
            // a keypress would, without needing focus; setting Text alone does not search, which
            // An_update_goes_only_to_the_student_loaded_on_the_form relies on.
            typeof(Control).GetMethod("OnKeyDown", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(box, new object[] { new KeyEventArgs(Keys.Enter) });
        }

        static void Press(CompleteData2 screen, string button)
        {
            Input.Click(Ui.Find<Bunifu.Framework.UI.BunifuFlatButton>(screen, button));
        }

        static StatusChip Chip(CompleteData2 screen, string text)
        {
            // Single fails the test if no visible chip, or more than one, starts with the text, so
            // a hidden or duplicated chip cannot pass unnoticed.
            return Input.Descendants(screen).OfType<StatusChip>().Single(c => c.Visible && c.Text.StartsWith(text));
        }

        // The portal's un-match call (GET, which takes the record off the portal): OK when it held the student.
        HttpStatusCode Unmatch(string number)
        {
            var request = WebRequest.Create(portal.Url + "/" + number);
            request.Headers["X-Api-Key"] = AppConfig.PortalApiKey;
            // GetResponse throws WebException for error statuses, so the catch reads the status
            // from that exception's response, e.g. NotFound for a number the portal does not hold.
            try { using (var response = (HttpWebResponse)request.GetResponse()) return response.StatusCode; }
            catch (WebException refused) { return ((HttpWebResponse)refused.Response).StatusCode; }
        }

        // Types the reason into the un-match note when it opens and closes it.
        static Timer AnswerNote(string reason)
        {
            // A Windows Forms Timer ticks on the UI thread, so it keeps firing while the note is
            // shown modally; the caller disposes it to stop the ticks.
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // Ticks before the note is visible return without doing anything, so the timer
                // simply polls every 50 ms until the note appears.
                cheching_note note = Application.OpenForms.OfType<cheching_note>().FirstOrDefault(f => f.Visible);
                if (note == null) return;
                note.RichTextBox1.Text = reason;
                // The note must contain exactly one Button, which closes it with the reason typed
                // in.
                Input.Descendants(note).OfType<Button>().Single().PerformClick();
            };
            timer.Start();
            return timer;
        }

        [Fact]
        public void Checker_uploads_a_paid_student_then_unmatches_it()
        {
            AddStudent("81000001", "810001");
            Ui.Run(() =>
            {
                using var main = new MainWindow();
                CompleteData2 screen = OpenScreen(main);
                Search(screen, "81000001");
                Assert.Equal("طالب 81000001", Ui.Find<TextBox>(screen, "text_fullname").Text);
                Assert.Equal("قسم التدقيق", Ui.Find<ComboBox>(screen, "combo_dep").Text);
                // activation 1 from AddStudent gives a good activation chip, and checked 0 a bad
                // check chip.
                Assert.Equal(RowTone.Good, Chip(screen, "حالة التفعيل").Tone);
                Assert.Equal(RowTone.Bad, Chip(screen, "تم التدقيق").Tone);

                // The address is changed on the form so the saved row shows the form's values, not
                // the seeded ones, were written.
                Ui.Find<TextBox>(screen, "textBox_address").Text = "البصرة";
                using (var ok = Ui.Answer("موافق"))
                {
                    Press(screen, "bunifuFlatButton1");
                    // A successful upload raises no message box at all, so the answerer records
                    // nothing.
                    Assert.Empty(ok.Said);
                }
                // After a successful save the search box is cleared.
                Assert.Equal("", Ui.Find<TextBox>(screen, "text_search").Text);
                Assert.Equal(1L, Convert.ToInt64(db.Scalar("select [checked] from students where student_id = 81000001")));
                Assert.Equal(checker, Convert.ToString(db.Scalar("select checker_id from students where student_id = 81000001")));
                Assert.Equal("البصرة", db.Scalar("select address from students where student_id = 81000001"));

                Search(screen, "81000001");
                Assert.Equal(RowTone.Good, Chip(screen, "تم التدقيق").Tone);
                // "نعم" confirms the un-match, AnswerNote supplies the reason, and exactly one
                // question is expected.
                using (var yes = Ui.Answer("نعم"))
                using (AnswerNote("الاسم لا يطابق الوثيقة"))
                {
                    Press(screen, "bunifuFlatButton2");
                    Assert.Single(yes.Said);
                }
            });
            // These run after Ui.Run has returned: the un-match sets checked back to 0, stores the
            // typed reason and leaves the checker's id in checker_id.
            Assert.Equal(0L, Convert.ToInt64(db.Scalar("select [checked] from students where student_id = 81000001")));
            Assert.Equal("الاسم لا يطابق الوثيقة", db.Scalar("select un_check_reason from students where student_id = 81000001"));
            Assert.Equal(checker, Convert.ToString(db.Scalar("select checker_id from students where student_id = 81000001")));
            // NotFound shows the screen's un-match already took the record off the portal.
            Assert.Equal(HttpStatusCode.NotFound, Unmatch("81000001"));
        }

        // The question about a missing basic field comes before the upload: "لا" sends and saves nothing,
        // "نعم" uploads and saves the record with the acceptance year shown on the form.
        [Fact]
        public void A_missing_gate_is_asked_about_before_the_upload()
        {
            AddStudent("81000006", "810006");
            string year = null;
            Ui.Run(() =>
            {
                using var main = new MainWindow();
                CompleteData2 screen = OpenScreen(main);
                Search(screen, "81000006");
                // Index -1 leaves the gate unselected, which counts as a missing basic field.
                Ui.Find<ComboBox>(screen, "comboBox_acceptance_gate").SelectedIndex = -1;
                // The year is captured inside Ui.Run and compared after it, both with
                // AppConfig.AdmissionYear and with the saved row.
                year = Ui.Find<TextBox>(screen, "textBox_acceptance_year").Text;
                using (var no = Ui.Answer("لا"))
                {
                    Press(screen, "bunifuFlatButton1");
                    // Single proves "لا" stops after the first question and that nothing more is
                    // shown.
                    Assert.Contains("معلومات اساسية مفقودة", no.Said.Single());
                }
                Assert.Equal(0L, Convert.ToInt64(db.Scalar("select [checked] from students where student_id = 81000006")));
                // NotFound proves the refusal sent nothing to the portal.
                Assert.Equal(HttpStatusCode.NotFound, Unmatch("81000006"));
                using (var yes = Ui.Answer("نعم"))
                {
                    Press(screen, "bunifuFlatButton1");
                    Assert.Single(yes.Said);
                }
            });
            Assert.Equal(AppConfig.AdmissionYear.ToString(), year);
            Assert.Equal(1L, Convert.ToInt64(db.Scalar("select [checked] from students where student_id = 81000006")));
            Assert.Equal(year, db.Scalar("select acceptance_year from students where student_id = 81000006"));
            // OK proves the second press uploaded the record; this call also takes it off the
            // portal again.
            Assert.Equal(HttpStatusCode.OK, Unmatch("81000006"));
        }

        // With a basic and a further field missing, the question about the basic ones comes first and
        // "لا" sends nothing; once the gate is chosen, its marker goes while the address's stays.
        [Fact]
        public void Both_kinds_of_missing_field_are_asked_about_and_a_chosen_gate_loses_its_marker()
        {
            AddStudent("81000007", "810007");
            Ui.Run(() =>
            {
                using var main = new MainWindow();
                CompleteData2 screen = OpenScreen(main);
                Search(screen, "81000007");
                ComboBox gate = Ui.Find<ComboBox>(screen, "comboBox_acceptance_gate");
                gate.SelectedIndex = -1;
                // The emptied address is a further field, not a basic one.
                Ui.Find<TextBox>(screen, "textBox_address").Text = "";
                using (var no = Ui.Answer("لا"))
                {
                    Press(screen, "bunifuFlatButton1");
                    Assert.Contains("معلومات اساسية مفقودة", no.Said.Single());
                }
                // The refused press still marks the missing gate with its error label.
                Assert.True(Ui.Find<Label>(screen, "error_acceptance_gate").Visible);
                gate.SelectedIndex = gate.FindStringExact("نافذة التدقيق");
                // With the gate chosen, the press is again answered "لا", so nothing is uploaded,
                // but the markers are worked out afresh.
                using (Ui.Answer("لا")) Press(screen, "bunifuFlatButton1");
                Assert.False(Ui.Find<Label>(screen, "error_acceptance_gate").Visible);
                Assert.True(Ui.Find<Label>(screen, "error_address").Visible);
            });
            Assert.Equal(0L, Convert.ToInt64(db.Scalar("select [checked] from students where student_id = 81000007")));
            Assert.Equal(HttpStatusCode.NotFound, Unmatch("81000007"));
        }

        // The portal takes the record, but the exam number belongs to another student here, so the local save fails.
        [Fact]
        public void A_record_the_portal_takes_but_the_local_save_refuses_is_reported_as_such()
        {
            AddStudent("81000009", "810009");
            // The second student owns exam number 810010, which the first is then given on the
            // form.
            AddStudent("81000010", "810010");
            Ui.Run(() =>
            {
                using var main = new MainWindow();
                CompleteData2 screen = OpenScreen(main);
                Search(screen, "81000009");
                Ui.Find<TextBox>(screen, "text_exam_no").Text = "810010";
                using (var ok = Ui.Answer("موافق"))
                {
                    Press(screen, "bunifuFlatButton1");
                    // Last is used because other messages may come before the final report that
                    // only the registration server was updated.
                    Assert.Equal("تم تحديث معلومات الطالب في سيرفر التسجيل فقط", ok.Said.Last());
                }
            });
            // The local save was refused, so the student stays unchecked.
            Assert.Equal(0L, Convert.ToInt64(db.Scalar("select [checked] from students where student_id = 81000009")));
        }

        // The record on the form goes only to the student it was loaded for: not to a number typed
        // afterwards without Enter, nor to a number whose search found nobody.
        [Fact]
        public void An_update_goes_only_to_the_student_loaded_on_the_form()
        {
            AddStudent("81000011", "810011");
            AddStudent("81000012", "810012");
            // The reverted-only payment makes a search for 81000013 find nobody.
            AddStudent("81000013", "810013", revertStatus: 1);
            Ui.Run(() =>
            {
                using var main = new MainWindow();
                CompleteData2 screen = OpenScreen(main);
                Search(screen, "81000011");
                using (var ok = Ui.Answer("موافق"))
                {
                    // Typing 81000012 without Enter leaves 81000011 loaded, so this press is
                    // refused, giving the first of the two refusals.
                    Ui.Find<TextBox>(screen, "text_search").Text = "81000012";
                    Press(screen, "bunifuFlatButton1");
                    Search(screen, "81000011");
                    // After reloading 81000011, the failed search for 81000013 must leave nothing
                    // the next press could send, giving the second refusal.
                    Search(screen, "81000013");
                    Press(screen, "bunifuFlatButton1");
                    Assert.Equal(2, ok.Said.Count(s => s == "رقم الطالب غير صحيح يرجى ادخال الرقم الصحيح"));
                }
            });
            // None of the three was checked, and the names of 81000012 and 81000013 were not
            // overwritten with 81000011's record.
            Assert.Equal(0L, Convert.ToInt64(db.Scalar("select count(*) from students where student_id between 81000011 and 81000013 and [checked] = 1")));
            Assert.Equal("طالب 81000012", db.Scalar("select full_name from students where student_id = 81000012"));
            Assert.Equal("طالب 81000013", db.Scalar("select full_name from students where student_id = 81000013"));
        }

        [Fact]
        public void A_student_whose_only_payment_is_reverted_is_refused()
        {
            AddStudent("81000002", "810002", revertStatus: 1);
            Ui.Run(() =>
            {
                using var main = new MainWindow();
                CompleteData2 screen = OpenScreen(main);
                using (var ok = Ui.Answer("موافق"))
                {
                    Search(screen, "81000002");
                    // Exactly one message is expected, compared in full including its trailing
                    // space.
                    Assert.Equal(new[] { "رقم الطالب غير صحيح او الطالب غير مسدد للمبلغ المطلوب " }, ok.Said);
                }
                // A refused search leaves the form empty.
                Assert.Equal("", Ui.Find<TextBox>(screen, "text_fullname").Text);
            });
        }

        [Fact]
        public void An_upload_the_portal_refuses_shows_its_reason_and_field_and_saves_nothing()
        {
            AddStudent("81000003", "810003");
            Ui.Run(() =>
            {
                using var main = new MainWindow();
                CompleteData2 screen = OpenScreen(main);
                Search(screen, "81000003");
                Ui.Find<TextBox>(screen, "text_exam_no").Text = "";
                // Both answerers are active at once: yes.Said gets the missing-field question and
                // ok.Said the portal's refusal.
                using (var yes = Ui.Answer("نعم"))
                using (var ok = Ui.Answer("موافق"))
                {
                    Press(screen, "bunifuFlatButton1");
                    Assert.Contains("معلومات اساسية مفقودة", yes.Said.Single());
                    string said = ok.Said.Single();
                    Assert.Contains("لم ترفع البيانات على نظام التسجيل", said);
                    Assert.Contains("السبب: بيانات الطالب ناقصة او غير مقبولة", said);
                    Assert.Contains("- الرقم الامتحاني:", said);
                }
                // The exam-number marker is shown for the field the portal named.
                Assert.True(Ui.Find<Label>(screen, "error_exam").Visible);
            });
            Assert.Equal(0L, Convert.ToInt64(db.Scalar("select [checked] from students where student_id = 81000003")));
            // The emptied exam number was not saved locally.
            Assert.Equal("810003", db.Scalar("select exam_no from students where student_id = 81000003"));
        }

        [Fact]
        public void The_payments_window_lists_the_students_payments()
        {
            AddStudent("81000004", "810004", revertStatus: 1);
            // The unreverted cash payment lets the student pass the search despite the reverted
            // cheque.
            db.Exec("insert into payments (student_id, payment_amount, payment_date, payment_method, user_id, revert_status) values (81000004, 300000, '2026-09-02', N'نقدي', 1, 0)");
            Ui.Run(() =>
            {
                using var main = new MainWindow();
                CompleteData2 screen = OpenScreen(main);
                Search(screen, "81000004");
                string[][] rows = null;
                // rows is read after Press returns, so the tick must have copied the grid and
                // closed the window before then.
                var timer = new Timer { Interval = 50 };
                timer.Tick += (s, e) =>
                {
                    PaymentDetailsForm form = Application.OpenForms.OfType<PaymentDetailsForm>().FirstOrDefault(f => f.Visible);
                    if (form == null) return;
                    rows = Ui.Find<DataGridView>(form).Rows.Cast<DataGridViewRow>()
                        .Select(r => r.Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.Value)).ToArray()).ToArray();
                    form.Close();
                };
                timer.Start();
                Press(screen, "bunifuFlatButton3");
                timer.Dispose();
                Assert.Equal(2, rows.Length);
                string[] cheque = rows.Single(r => r[2] == "صك");
                Assert.Equal(250000m, decimal.Parse(cheque[3]));
                // Column 4 shows the revert flag as "نعم" or "لا", column 5 the cheque number and
                // column 7 the bank id.
                Assert.Equal(new[] { "نعم", "CH81000004", "3" }, new[] { cheque[4], cheque[5], cheque[7] });
                Assert.Equal("لا", rows.Single(r => r[2] == "نقدي")[4]);
            });
        }

        [Fact]
        public void A_second_search_does_not_repeat_the_gates_and_colleges()
        {
            AddStudent("81000005", "810005");
            int gates = Convert.ToInt32(db.Scalar("select count(*) from acceptance_gates where is_active = 1"));
            int colleges = Convert.ToInt32(db.Scalar("select count(*) from colleges"));
            Ui.Run(() =>
            {
                using var main = new MainWindow();
                CompleteData2 screen = OpenScreen(main);
                Search(screen, "81000005");
                Search(screen, "81000005");
                // The item counts still equal the database counts after two searches, so the
                // second search did not append the lists again.
                Assert.Equal(gates, Ui.Find<ComboBox>(screen, "comboBox_acceptance_gate").Items.Count);
                Assert.Equal(colleges, Ui.Find<ComboBox>(screen, "college_combo").Items.Count);
                // The student's gate stays selected after the reload.
                Assert.Equal("نافذة التدقيق", Ui.Find<ComboBox>(screen, "comboBox_acceptance_gate").Text);
            });
        }
    }
}
