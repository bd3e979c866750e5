/*
 * Drives the students list screen of the main window through search, paging, Excel export and the
 * per-row view, edit, delete, extend and withdraw actions, then checks the screen and the
 * database. The constructor seeds college 96 with its department, branch and channel once. Student
 * inserts rows with fresh numbers from a static counter. Each test opens its own MainWindow inside
 * Ui.Run, under a session whose last argument varies with the test. Row actions are fired by
 * invoking the grid's protected click handler at fixed column indexes. Ui.Answer objects answer
 * the message boxes and record what they showed.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using NPOI.XSSF.UserModel;
using Xunit;

namespace OBDAREN.Tests
{
    [Collection("app")]
    public class AllStudentsTests
    {
        readonly Db db;
        /// <summary>
        /// It is static so numbers keep rising across every test in a run. xUnit builds a new
        /// instance per test, so an instance field would restart and repeat numbers.
        /// </summary>
        static long next = 96100000;

        /// <summary>
        /// The seed block runs only when college 96 is absent, so the rows are created once per
        /// database.
        /// </summary>
        public AllStudentsTests(Db db)
        {
            this.db = db;
            // college 96, department 961, branch 96 and channel 96 belong to these tests
            db.Exec("if not exists (select 1 from colleges where id = 96) begin " +
                    "insert into colleges (id, name, ordercol) values (96, N'كلية فحص الطلبة', 96); " +
                    "insert into department (id, name, college_id, amount, last_inserted_id) values (961, N'قسم فحص الطلبة', 96, 750000, 1); " +
                    "insert into branches (id, branch) values (96, N'فرع فحص الطلبة'); " +
                    "insert into acceptance_channels (id, name) values (96, N'قناة فحص الطلبة'); end");
        }

        // a student of these tests; returns the student number
        long Student(string name, int studyType = 1, int activation = 0, int isChecked = 0, int department = 961)
        {
            // The pre-increment gives the first student 96100001. The exam number is 7 in front of
            // that number, 796100001, and the id card is the number itself, so all three are
            // unique and searchable.
            long number = ++next;
            // The department name is stored on the student row next to its id. It is read from the
            // department table so department 13 of the study-type test gets its own name.
            string depName = Convert.ToString(db.Scalar("select name from department where id = @p0", department));
            db.Exec("insert into students (student_id, full_name, college_id, college_name, department_id, department_name, study_type, phone, " +
                    "user_id, exam_no, branch, branch_id, acceptance_channel_id, acceptance_channel_name, gender, acivation_code, id_card, activation, [checked]) " +
                    "values (@p0, @p1, 96, N'كلية فحص الطلبة', @p2, @p3, @p4, N'07701234567', 1, @p5, N'فرع فحص الطلبة', 96, 96, N'قناة فحص الطلبة', N'ذكر', N'123456789', @p6, @p7, @p8)",
                number, name, department, depName, studyType, "7" + number, number.ToString(), activation, isChecked);
            return number;
        }

        // the students screen, opened from the main window's menu
        static All_Students Open(MainWindow window)
        {
            // The window is shown so the menu button and the screen it loads are live before the
            // click.
            window.Show();
            Input.Descendants(window).OfType<Button>().First(b => b.Text == "الطلبة").PerformClick();
            return Ui.Find<All_Students>(window);
        }

        // printing without a chosen printer stops at its warning, which shows that a receipt was sent to it
        static void WithoutPrinter(Action body)
        {
            string before = LocalSettings.Printer;
            LocalSettings.Printer = "";
            try { body(); } finally { LocalSettings.Printer = before; }
        }

        static string Status(All_Students screen) { return Ui.Find<Label>(screen, "lblSearchStatus").Text; }
        static DataGridView Grid(All_Students screen) { return Ui.Find<DataGridView>(screen, "dataGridView1"); }

        static void Search(All_Students screen, string keyword)
        {
            Ui.Find<TextBox>(screen, "text_search").Text = keyword;
            // Waits until the status label reports a result count again.
            Ui.WaitFor(() => Status(screen).StartsWith("عدد النتائج"));
        }

        static string[] Numbers(All_Students screen)
        {
            // Column 2 holds the student number. Values are turned into strings so they compare
            // with number.ToString().
            return Grid(screen).Rows.Cast<DataGridViewRow>().Select(r => Convert.ToString(r.Cells[2].Value)).ToArray();
        }

        static void ClickCell(All_Students screen, int row, int column)
        {
            DataGridView grid = Grid(screen);
            // Setting CurrentCell first puts the clicked row under the cursor before the handler
            // runs, as a real click would.
            grid.CurrentCell = grid.Rows[row].Cells[column];
            // OnCellContentClick is protected, so reflection calls it to raise CellContentClick
            // for the given cell. The tests use column 15 to view, 16 to edit, 17 to delete, 18 to
            // extend and 19 to withdraw.
            typeof(DataGridView).GetMethod("OnCellContentClick", BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(grid, new object[] { new DataGridViewCellEventArgs(column, row) });
        }

        static void ClickLink(Control root, string text)
        {
            LinkLabel link = Input.Descendants(root).OfType<LinkLabel>().First(l => l.Text == text);
            // OnLinkClicked is protected as well. It is invoked with the label's first link, which
            // raises LinkClicked.
            typeof(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(link, new object[] { new LinkLabelLinkClickedEventArgs(link.Links[0]) });
        }

        [Fact]
        public void Search_by_name_part_student_number_or_exam_number_lists_the_students_with_their_tones()
        {
            // Three students share a name fragment: one plain, one activated, and one both
            // activated and checked, so each row tone can be told apart.
            long plain = Student("سامر بحثفحص علي");
            long active = Student("كريم بحثفحص حسن", activation: 1);
            long both = Student("ليث بحثفحص جواد", activation: 1, isChecked: 1);
            Ui.Run(() =>
            {
                Session.Start("1", "مدير النظام", "1");
                using (var window = new MainWindow())
                {
                    All_Students screen = Open(window);
                    Search(screen, "بحثفحص");
                    // The grid's order is not asserted, so both sides are sorted before comparing.
                    Assert.Equal(new[] { plain, active, both }.Select(n => n.ToString()).OrderBy(n => n), Numbers(screen).OrderBy(n => n));
                    Assert.Equal("عدد النتائج: 3", Status(screen));
                    DataGridViewRow Row(long n) => Grid(screen).Rows.Cast<DataGridViewRow>().First(r => (string)r.Cells[2].Value == n.ToString());
                    // The tone is read from InheritedStyle, which merges row and cell styles. The
                    // plain student's row must carry neither of the two tones.
                    Assert.DoesNotContain(Row(plain).Cells[3].InheritedStyle.BackColor, new[] { Theme.ToneColor(RowTone.Info), Theme.ToneColor(RowTone.Success) });
                    Assert.Equal(Theme.ToneColor(RowTone.Info), Row(active).Cells[3].InheritedStyle.BackColor);
                    Assert.Equal(Theme.ToneColor(RowTone.Success), Row(both).Cells[3].InheritedStyle.BackColor);

                    Search(screen, active.ToString());
                    Assert.Equal(new[] { active.ToString() }, Numbers(screen));
                    // Exam numbers are 7 followed by the student number, so this finds the third
                    // student by exam number alone.
                    Search(screen, "7" + both);
                    Assert.Equal(new[] { both.ToString() }, Numbers(screen));
                }
            });
        }

        [Fact]
        public void Show_all_and_load_more_grow_the_list_and_the_count_follows()
        {
            // The 35 extra students guarantee more than 30 rows exist, so the first page is full.
            for (int i = 0; i < 35; i++) Student("طالب عرضفحص " + i);
            // The expected size after loading more comes from the database count of students
            // joined to their users with insehab 0 and is_active 0.
            int total = Convert.ToInt32(db.Scalar("select count(*) from students inner join users on users.id = students.user_id where insehab = 0 and is_active = 0"));
            Ui.Run(() =>
            {
                Session.Start("1", "مدير النظام", "4");
                using (var window = new MainWindow())
                {
                    All_Students screen = Open(window);
                    // The show-all button is expected to load exactly 30 rows.
                    Input.Click(Ui.Find<Bunifu.Framework.UI.BunifuFlatButton>(screen, "bunifuFlatButton1"));
                    Ui.WaitFor(() => Grid(screen).Rows.Count == 30);
                    Assert.Equal("عدد النتائج: 30", Status(screen));
                    ClickLink(screen, "عرض المزيد");
                    // Loading more should reach 80 rows, or every row when there are fewer. With
                    // 120 matching students the list grows to 80; with 45 it grows to 45.
                    int grown = Math.Min(total, 80);
                    Ui.WaitFor(() => Grid(screen).Rows.Count == grown);
                    Assert.Equal("عدد النتائج: " + grown, Status(screen));
                }
            });
        }

        [Fact]
        public void Export_writes_the_listed_rows_with_their_visible_headers()
        {
            long a = Student("نور تصديرفحص"), b = Student("هدى تصديرفحص");
            // A unique temp name keeps one run from reading a file an earlier run left behind.
            string path = Path.Combine(Path.GetTempPath(), "students-" + Guid.NewGuid().ToString("N") + ".xlsx");
            Ui.Run(() =>
            {
                Session.Start("1", "مدير النظام", "1");
                using (var window = new MainWindow())
                using (var save = new Timer { Interval = 100 })
                {
                    All_Students screen = Open(window);
                    Search(screen, "تصديرفحص");
                    // the save dialog gets the file name and its Save button
                    save.Tick += (s, e) =>
                    {
                        // The timer ticks on the UI thread while the dialog's modal loop runs, so
                        // it can find the dialog among the open forms. Ticks that fire before the
                        // dialog appears do nothing.
                        Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Modal && f.Visible && f.Text == "Save As");
                        if (dialog == null) return;
                        // The file name box is found by its proposed default name and replaced
                        // with the temp path.
                        Input.Descendants(dialog).OfType<ComboBox>().First(c => c.Text == "الطلبة.xlsx").Text = path;
                        Input.Descendants(dialog).OfType<Button>().First(c => c.Text == "Save").PerformClick();
                    };
                    save.Start();
                    ClickLink(screen, "تصدير Excel");
                }
            });
            // The file is read after Ui.Run returns, once the export has finished and the window
            // is disposed.
            using (FileStream file = File.OpenRead(path))
            {
                var sheet = new XSSFWorkbook(file).GetSheetAt(0);
                var header = sheet.GetRow(0).Cells.Select(c => c.StringCellValue).ToArray();
                // The grid has at least twenty columns but only these eight headers are expected,
                // so columns that are not shown are left out. The college header keeps its two
                // trailing spaces.
                Assert.Equal(new[] { "ت", "قناة القبول", "رقم الطالب", "الاسم", "الكلية  ", "القسم", "الجنس", "الدراسة" }, header);
                // LastRowNum is zero-based, so 2 means the header plus exactly the two listed
                // students.
                Assert.Equal(2, sheet.LastRowNum);
                // Rows are sorted by student number. Student a was created first, so it has the
                // smaller number and comes first.
                var rows = new[] { sheet.GetRow(1), sheet.GetRow(2) }.OrderBy(r => r.GetCell(2).StringCellValue).ToArray();
                Assert.Equal(new[] { a.ToString(), "نور تصديرفحص", b.ToString(), "هدى تصديرفحص" },
                    rows.SelectMany(r => new[] { r.GetCell(2).StringCellValue, r.GetCell(3).StringCellValue }));
            }
            File.Delete(path);
        }

        [Fact]
        public void View_opens_the_details_of_the_student_in_the_row()
        {
            // Study type 2, activation and a payment give the details screen a student with every
            // field filled.
            long number = Student("رنا عرضتفاصيل", studyType: 2, activation: 1);
            db.Exec("insert into payments (student_id, payment_amount, payment_date) values (@p0, 750000, CURRENT_TIMESTAMP)", number);
            Ui.Run(() =>
            {
                Session.Start("1", "مدير النظام", "2");
                using (var window = new MainWindow())
                {
                    All_Students screen = Open(window);
                    Search(screen, number.ToString());
                    // Column 15 opens the details form, and Single requires exactly one such form
                    // to be open.
                    ClickCell(screen, 0, 15);
                    using (StudentsDetails details = Application.OpenForms.OfType<StudentsDetails>().Single())
                    {
                        string Field(string name) => Ui.Find<TextBox>(details, name).Text;
                        Assert.Equal(number.ToString(), Field("text_student_id"));
                        Assert.Equal("رنا عرضتفاصيل", Field("text_fullname"));
                        Assert.Equal("قسم فحص الطلبة", Field("text_department"));
                        Assert.Equal("مسائي", Field("text_study_type"));
                        Assert.Equal("7" + number, Field("text_exam_no"));
                        Assert.Equal("فرع فحص الطلبة", Field("text_branch"));
                        Assert.Equal("07701234567", Field("text_phone"));
                        Assert.Equal("قناة فحص الطلبة", Field("text_channel"));
                        Assert.Equal("123456789", Field("text_activation_code"));
                    }
                }
            });
        }

        static UpdateStudentInfo Edit(All_Students screen)
        {
            // Column 16 opens the edit form. Only a visible one is taken, so a hidden earlier
            // instance is not picked up.
            ClickCell(screen, 0, 16);
            return Application.OpenForms.OfType<UpdateStudentInfo>().Single(f => f.Visible);
        }

        [Fact]
        public void Edit_saves_a_change_and_update_and_print_also_sends_the_receipt()
        {
            long number = Student("زيد تعديلفحص");
            WithoutPrinter(() => Ui.Run(() =>
            {
                Session.Start("1", "مدير النظام", "1");
                using (var window = new MainWindow())
                using (var ok = Ui.Answer("موافق"))
                {
                    All_Students screen = Open(window);
                    Search(screen, number.ToString());
                    using (UpdateStudentInfo edit = Edit(screen))
                    {
                        Ui.Find<TextBox>(edit, "text_fullname").Text = "زيد تعديلفحص المعدل";
                        // bunifuFlatButton1 saves without printing. The form hides, and no message
                        // box appears, as the empty Said list shows.
                        Input.Click(Ui.Find<Bunifu.Framework.UI.BunifuFlatButton>(edit, "bunifuFlatButton1"));
                        Assert.False(edit.Visible);
                    }
                    Assert.Equal("زيد تعديلفحص المعدل", db.Scalar("select full_name from students where student_id = @p0", number));
                    Assert.Empty(ok.Said);

                    using (UpdateStudentInfo edit = Edit(screen))
                    {
                        Ui.Find<TextBox>(edit, "text_phone").Text = "07809876543";
                        // bunifuFlatButton2 saves and prints. With no printer set, printing stops
                        // at its warning, which the answerer records.
                        Input.Click(Ui.Find<Bunifu.Framework.UI.BunifuFlatButton>(edit, "bunifuFlatButton2"));
                        Assert.False(edit.Visible);
                    }
                    Assert.Equal("07809876543", db.Scalar("select phone from students where student_id = @p0", number));
                    Assert.Contains(ok.Said, t => t.Contains("لم يتم اختيار طابعة"));
                }
            }));
        }

        [Fact]
        public void Edit_offers_the_study_types_of_the_students_department_with_the_stored_one_selected()
        {
            // Department 13 is put in college 96 once. Its student is expected to be offered one
            // study type, while department 961 offers two.
            db.Exec("if not exists (select 1 from department where id = 13) insert into department (id, name, college_id, amount, last_inserted_id) values (13, N'قسم صباحي فحص', 96, 1000, 1)");
            long morningOnly = Student("مها صباحيفحص", department: 13);
            long evening = Student("سعد مسائيفحص", studyType: 2);
            Ui.Run(() =>
            {
                Session.Start("1", "مدير النظام", "1");
                using (var window = new MainWindow())
                {
                    All_Students screen = Open(window);
                    // Each tuple holds the student number, the study type text expected as
                    // selected, and the expected number of options.
                    foreach (var expected in new[] { Tuple.Create(morningOnly, "صباحي", 1), Tuple.Create(evening, "مسائي", 2) })
                    {
                        Search(screen, expected.Item1.ToString());
                        using (UpdateStudentInfo edit = Edit(screen))
                        {
                            ComboBox studyType = Ui.Find<ComboBox>(edit, "combo_study_type");
                            Assert.Equal(expected.Item2, studyType.Text);
                            Assert.Equal(expected.Item3, studyType.Items.Count);
                        }
                    }
                }
            });
        }

        [Fact]
        public void Delete_soft_deletes_a_plain_student_who_leaves_the_list()
        {
            long number = Student("علي حذففحص");
            Ui.Run(() =>
            {
                Session.Start("1", "مدير النظام", "1");
                using (var window = new MainWindow())
                using (var yes = Ui.Answer("نعم"))
                {
                    All_Students screen = Open(window);
                    Search(screen, "حذففحص");
                    // Column 17 deletes after a confirmation the yes answerer accepts. The row
                    // vanishing shows the list was reloaded.
                    ClickCell(screen, 0, 17);
                    Ui.WaitFor(() => Grid(screen).Rows.Count == 0);
                }
            });
            // The delete is soft: the row stays, with is_active set and deleted_by holding the
            // session user id 1.
            Assert.Equal(1, Convert.ToInt32(db.Scalar("select is_active from students where student_id = @p0", number)));
            Assert.Equal(1, Convert.ToInt32(db.Scalar("select deleted_by from students where student_id = @p0", number)));
        }

        [Fact]
        public void Delete_refuses_an_activated_a_checked_or_a_paid_student()
        {
            long activated = Student("منعفحص مفعل", activation: 1);
            long checkedOne = Student("منعفحص مدقق", isChecked: 1);
            long paid = Student("منعفحص مسدد");
            db.Exec("insert into payments (student_id, payment_amount, payment_date) values (@p0, 750000, CURRENT_TIMESTAMP)", paid);
            Ui.Run(() =>
            {
                Session.Start("1", "مدير النظام", "0");
                using (var window = new MainWindow())
                using (var yes = Ui.Answer("نعم"))
                using (var ok = Ui.Answer("موافق"))
                {
                    All_Students screen = Open(window);
                    foreach (long number in new[] { activated, checkedOne, paid })
                    {
                        Search(screen, number.ToString());
                        // Each refusal is a box answered by ok, so three messages arrive in the
                        // order the students are tried.
                        ClickCell(screen, 0, 17);
                    }
                    Assert.Equal(3, ok.Said.Count);
                    Assert.Contains("الطالب مفعل", ok.Said[0]);
                    Assert.Contains("مدقق من قبل التسجيل", ok.Said[1]);
                    Assert.Contains("هناك وصل باسم الطالب", ok.Said[2]);
                }
            });
            // The name prefix matches all three students, and none of them was soft-deleted.
            Assert.Equal(0, Convert.ToInt32(db.Scalar("select count(*) from students where full_name like N'منعفحص%' and is_active <> 0")));
        }

        [Fact]
        public void Extend_adds_todays_expiration_row_and_prints_its_receipt()
        {
            long number = Student("سجى تمديدفحص");
            WithoutPrinter(() => Ui.Run(() =>
            {
                Session.Start("1", "مدير النظام", "1");
                using (var window = new MainWindow())
                using (var ok = Ui.Answer("موافق"))
                {
                    All_Students screen = Open(window);
                    Search(screen, number.ToString());
                    // Column 18 extends the student. The receipt print then stops at the
                    // missing-printer warning.
                    ClickCell(screen, 0, 18);
                    Assert.Contains(ok.Said, t => t.Contains("لم يتم اختيار طابعة"));
                }
            }));
            // Only the date part of the stored value is compared with today.
            Assert.Equal(DateTime.Today, Convert.ToDateTime(db.Scalar("select added_date from expiration where student_id = @p0", number)).Date);
        }

        [Fact]
        public void Extend_under_seat_checks_refuses_a_student_without_a_branch_or_channel()
        {
            long noBranch = Student("وعد تمديدبلافرع"), noChannel = Student("نادر تمديدبلاقناة");
            db.Exec("update students set branch_id = NULL where student_id = @p0", noBranch);
            db.Exec("update students set acceptance_channel_id = NULL where student_id = @p0", noChannel);
            try
            {
                // Each pair holds a student lacking a branch or a channel, and the setting that is
                // switched on together with restriction.
                foreach (var check in new[] { Tuple.Create(noBranch, "added_activate"), Tuple.Create(noChannel, "added_paid") })
                {
                    // The case expression turns restriction and the named setting on and the third
                    // setting off, so each pass runs under a single seat check.
                    db.Exec("update setting set is_active = case when indc_name in ('restriction', @p0) then 1 else 0 end " +
                            "where indc_name in ('restriction', 'added_paid', 'added_activate')", check.Item2);
                    Ui.Run(() =>
                    {
                        Session.Start("1", "مدير النظام", "1");
                        using (var window = new MainWindow())
                        using (var ok = Ui.Answer("موافق"))
                        {
                            All_Students screen = Open(window);
                            Search(screen, check.Item1.ToString());
                            ClickCell(screen, 0, 18);
                            // Only the last message is checked for the refusal.
                            Assert.Contains("جميع المقاعد ممتلئة", ok.Said.Last());
                        }
                    });
                    // The refused extension wrote no expiration row.
                    Assert.Equal(0, Convert.ToInt32(db.Scalar("select count(*) from expiration where student_id = @p0", check.Item1)));
                }
            }
            finally
            {
                // All three settings go off again, even when a pass failed.
                db.Exec("update setting set is_active = 0 where indc_name in ('restriction', 'added_paid', 'added_activate')");
            }
        }

        [Fact]
        public void A_withdrawal_user_withdraws_a_student_who_leaves_the_list()
        {
            long number = Student("هاني انسحابفحص", activation: 1);
            Ui.Run(() =>
            {
                // The session's last argument is 5 here, and for this session the edit column is
                // expected to be hidden.
                Session.Start("1", "مدير النظام", "5");
                using (var window = new MainWindow())
                using (var yes = Ui.Answer("نعم"))
                {
                    All_Students screen = Open(window);
                    Assert.False(Grid(screen).Columns["ColumnEdit"].Visible);
                    Search(screen, "انسحابفحص");
                    // Column 19 withdraws the student, and exactly one confirmation is expected.
                    ClickCell(screen, 0, 19);
                    Assert.Single(yes.Said);
                    // Waits for the row to leave and for the status to show a count again, so the
                    // reload has finished.
                    Ui.WaitFor(() => !Numbers(screen).Contains(number.ToString()) && Status(screen).StartsWith("عدد النتائج"));
                }
            });
            // Withdrawal sets insehab and clears activation on the stored row.
            Assert.Equal(1, Convert.ToInt32(db.Scalar("select insehab from students where student_id = @p0", number)));
            Assert.Equal(0, Convert.ToInt32(db.Scalar("select activation from students where student_id = @p0", number)));
        }
    }
}
