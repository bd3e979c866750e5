/*
 * Adds students through the AddNew form exactly as a data-entry user reaches it from the main
 * window, then checks both the form's reaction and the stored rows. The constructor seeds one
 * college with three departments set up for the open, closed and full cases. Student inserts
 * earlier rows for clashes. Each test runs WithAddNew, which starts a session, swaps in a printer
 * that cannot exist and opens the form. Fill sets every field, and Save clicks the save button
 * while an answerer handles the message boxes and records their texts.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Bunifu.Framework.UI;
using Xunit;

namespace OBDAREN.Tests
{
    // AddNew as a data-entry user opens it from the main window. College 51, departments 501-503,
    // branch 51 and channel 51 belong to these tests; exam numbers start with 95.
    [Collection("app")]
    public class AddNewTests
    {
        /// <summary>
        /// WithAddNew installs this name as the local printer, so printing a receipt fails with a
        /// message naming it. The first test finds that name among the answered messages to show
        /// the receipt went to the chosen printer.
        /// </summary>
        const string NoSuchPrinter = "OBDAREN-test-no-such-printer";
        readonly Db db;
        readonly string me;

        /// <summary>
        /// The seed runs only when college 51 is absent, so it is inserted once per database and
        /// reused afterwards. Department 501 starts its counter at 7. Department 502 is closed for
        /// study type 1 through open_close. Department 503 gets a single seat for study type 1,
        /// branch 51 and channel 51.
        /// </summary>
        public AddNewTests(Db db)
        {
            this.db = db;
            db.Exec("if not exists (select 1 from colleges where id = 51) begin " +
                    "insert into colleges (id, name, ordercol) values (51, N'كلية الاضافة', 51); " +
                    "insert into department (id, name, college_id, amount, last_inserted_id) values " +
                    "(501, N'قسم مفتوح', 51, 1500000, 7), (502, N'قسم مغلق', 51, 1500000, 1), (503, N'قسم ممتلئ', 51, 1500000, 1); " +
                    "insert into branches (id, branch) values (51, N'فرع الاضافة'); " +
                    "insert into acceptance_channels (id, name) values (51, N'قناة الاضافة'); " +
                    "insert into open_close (name, flag, study_type, dep_id) values (N'قسم مغلق - صباحي', 1, 1, 502); " +
                    "insert into seats (department_id, study_type, branch_id, acceptance_channel, seats_no) values (503, 1, 51, 51, 1); " +
                    "insert into users (fullname, email, password, persmission) values (N'موظف ادخال', N'addnew-user', N'-', N'1'); end");
            // The seeded user's id is looked up by email because the insert does not set it. The
            // session starts with this id, and the first test expects it in students.user_id.
            me = Convert.ToString(db.Scalar("select id from users where email = N'addnew-user'"));
        }

        /// <summary>
        /// Inserts an earlier student in the same college, study type, branch and channel the form
        /// is filled with. It can then clash on exam number or id card, or take the one seat of
        /// department 503.
        /// </summary>
        void Student(long number, int department, string exam, string idCard, int activation = 0)
        {
            db.Exec("insert into students (student_id, full_name, college_id, department_id, study_type, user_id, exam_no, branch_id, " +
                    "acceptance_channel_id, id_card, activation) values (@p0, N'طالب سابق', 51, @p1, 1, 1, @p2, 51, 51, @p3, @p4)",
                number, department, exam, idCard, activation);
        }

        // Opens AddNew from the main window as the program does, runs the body on the UI thread.
        void WithAddNew(Action<AddNew> body)
        {
            // The form and its message boxes live on the UI thread, so everything runs inside
            // Ui.Run.
            Ui.Run(() =>
            {
                Session.Start(me, "موظف ادخال", "1");
                string printer = LocalSettings.Printer;
                // The previous printer setting is kept and put back in finally, even when the
                // body's assertions fail.
                LocalSettings.Printer = NoSuchPrinter;
                try
                {
                    using (var window = new MainWindow())
                    {
                        window.Show();
                        // The form opens through the main window's button, and WaitFor polls until
                        // an AddNew control exists among the window's descendants.
                        Input.Descendants(window).OfType<Button>().First(b => b.Text == "اضافة طالب").PerformClick();
                        Ui.WaitFor(() => Input.Descendants(window).OfType<AddNew>().Any());
                        body(Ui.Find<AddNew>(window));
                    }
                }
                finally { LocalSettings.Printer = printer; }
            });
        }

        static void Pick(Control form, string combo, string text)
        {
            ComboBox box = Ui.Find<ComboBox>(form, combo);
            // Picks the item by its displayed text. First throws when nothing matches, so a
            // missing college, department or option fails the test at this point.
            box.SelectedIndex = Enumerable.Range(0, box.Items.Count).First(i => box.GetItemText(box.Items[i]) == text);
        }

        /// <summary>
        /// Fills every field with values valid for the seeded group and a female applicant, leaving
        /// department, exam number and id card to the caller.
        /// </summary>
        static void Fill(Control form, string department, string exam, string idCard)
        {
            Pick(form, "college_combo", "كلية الاضافة");
            Pick(form, "combo_dep", department);
            Pick(form, "combo_study_type", "صباحي");
            Pick(form, "combo_branch", "فرع الاضافة");
            Pick(form, "combo_channel", "قناة الاضافة");
            Pick(form, "gender_comboBox", "انثى");
            Ui.Find<TextBox>(form, "text_fullname").Text = "سارة علي حسن";
            Ui.Find<TextBox>(form, "text_exam_no").Text = exam;
            Ui.Find<TextBox>(form, "id_card_text").Text = idCard;
            Ui.Find<TextBox>(form, "text_activation_code").Text = "123456";
        }

        /// <summary>
        /// Arms an answerer for the given button before clicking save and disposes it right after
        /// the click. The returned object still holds the texts of the boxes it answered.
        /// </summary>
        static Ui.Answerer Save(Control form, string button)
        {
            var answers = Ui.Answer(button);
            using (answers) Input.Click(Ui.Find<BunifuFlatButton>(form, "bunifuFlatButton1"));
            return answers;
        }

        /// <summary>
        /// Counts stored students with this exam number, so a refused save can be shown to have
        /// written nothing.
        /// </summary>
        int Saved(string exam) { return Convert.ToInt32(db.Scalar("select count(*) from students where exam_no = @p0", exam)); }

        [Fact]
        public void Data_entry_adds_a_student_with_the_departments_next_number_and_sends_the_receipt_to_the_chosen_printer()
        {
            // The counter is read before saving because the new student number is built from it
            // and the save must raise it by one.
            long counter = Convert.ToInt64(db.Scalar("select last_inserted_id from department where id = 501"));
            WithAddNew(form =>
            {
                Fill(form, "قسم مفتوح", "95000001", "950000000001");
                var answers = Save(form, "اغلاق");
                Assert.Contains(answers.Said, s => s.Contains(NoSuchPrinter));
                Assert.Equal("تم الاضافة بنجاح", Ui.Find<Label>(form, "seccuess_label").Text);
            });
            // The expected number is 2, then the department id, then the old counter. With the
            // seeded counter 7 this gives 25017.
            long number = long.Parse("2" + "501" + counter);
            Assert.Equal(number, Convert.ToInt64(db.Scalar("select student_id from students where exam_no = N'95000001'")));
            Assert.Equal(me, Convert.ToString(db.Scalar("select user_id from students where exam_no = N'95000001'")));
            Assert.Equal("انثى", Convert.ToString(db.Scalar("select gender from students where exam_no = N'95000001'")));
            Assert.Equal(counter + 1, Convert.ToInt64(db.Scalar("select last_inserted_id from department where id = 501")));
            // The save also writes exactly one expiration row for the new student number.
            Assert.Equal(1, Convert.ToInt32(db.Scalar("select count(*) from expiration where student_id = @p0", number)));
        }

        [Fact]
        public void A_repeated_exam_number_is_refused()
        {
            // The earlier student holds the exam number but a different id card, so only the exam
            // number clashes.
            Student(95009002, 501, "95000002", "950000000002");
            WithAddNew(form =>
            {
                Fill(form, "قسم مفتوح", "95000002", "950000000092");
                Assert.Contains("الطالب مضاف مسبقا الى قاعدة البيانات", Save(form, "موافق").Said);
            });
            Assert.Equal(1, Saved("95000002"));
        }

        [Fact]
        public void A_closed_department_is_refused()
        {
            WithAddNew(form =>
            {
                // Department 502 is closed for study type 1 by the seed, and the form is filled
                // with that study type.
                Fill(form, "قسم مغلق", "95000003", "950000000003");
                Assert.Contains("القسم مغلق حاليا, لا يمكن التقديم عليه في الوقت الحالي", Save(form, "موافق").Said);
            });
            Assert.Equal(0, Saved("95000003"));
        }

        [Fact]
        public void A_full_quota_is_refused_when_the_restriction_is_on()
        {
            // one seat in department 503's group, already taken by an activated student
            Student(95009004, 503, "95000014", "950000000014", activation: 1);
            // The quota check is expected only while both settings are on. They are switched off
            // again in finally, so later tests on the shared database see them off.
            db.Exec("update setting set is_active = 1 where indc_name in (N'restriction', N'added_activate')");
            try
            {
                WithAddNew(form =>
                {
                    Fill(form, "قسم ممتلئ", "95000004", "950000000004");
                    Assert.Contains("جميع المقاعد ممتلئة لايمكن اضافة الطالب", Save(form, "موافق").Said);
                });
            }
            finally { db.Exec("update setting set is_active = 0 where indc_name in (N'restriction', N'added_activate')"); }
            Assert.Equal(0, Saved("95000004"));
        }

        [Fact]
        public void Formatting_text_that_is_no_number_gives_empty_text()
        {
            // Non-numeric input to numberformat yields an empty string instead of an exception.
            WithAddNew(form => Assert.Equal("", form.numberformat("abc")));
        }

        [Fact]
        public void A_save_after_a_failed_one_shows_success()
        {
            Student(95009005, 501, "95000015", "950000000015");
            WithAddNew(form =>
            {
                // the national id card is taken, so the save fails and says so in the label
                Fill(form, "قسم مفتوح", "95000005", "950000000015");
                Save(form, "موافق");
                Label label = Ui.Find<Label>(form, "seccuess_label");
                Assert.Equal("حدث خطا يرجى اعادة المحاولة", label.Text);
                Ui.Find<TextBox>(form, "id_card_text").Text = "950000000005";
                // Two answerers are armed for this save, one per button text, so boxes offering
                // either button get answered.
                using (Ui.Answer("موافق")) Save(form, "اغلاق");
                Assert.Equal("تم الاضافة بنجاح", label.Text);
            });
            // Only the second save wrote a row for this exam number.
            Assert.Equal(1, Saved("95000005"));
        }
    }
}
