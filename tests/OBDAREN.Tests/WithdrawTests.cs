/*
 * Drives the withdrawn-students screen through the main window's menu against rows the tests
 * insert directly into the database. The constructor seeds one department and two users whose
 * passwords are encrypted the way User_Modeller stores them: one with permission "0" and one with
 * permission "1". Undo is triggered by raising the grid's cell-content-click through reflection.
 * Timers then answer the confirmation, type a code into the password window, or fill the save-file
 * dialog. Each test uses its own student ids, so rows from other tests in the shared database do
 * not match its searches.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using OBDAREN.Modeller;
using Xunit;

namespace OBDAREN.Tests
{
    [Collection("app")]
    public class WithdrawTests
    {
        /// <summary>
        /// The plain-text codes of the two seeded users, which TypeCode types into the password
        /// window.
        /// </summary>
        const string SupervisorCode = "w7-supervisor", ClerkCode = "w7-clerk";
        readonly Db db;

        public WithdrawTests(Db db)
        {
            this.db = db;
            // xUnit builds the class anew for each test, and the seeded rows would collide on the
            // second run, so the department's existence marks seeding as done.
            if (Convert.ToInt32(db.Scalar("select count(*) from department where id = 7701")) > 0) return;
            db.Exec("insert into department (id, name) values (7701, N'قسم اختبار الانسحاب')");
            // Stored through StringCipher with the same passphrase the program uses, so the
            // password window can check the typed code against this row.
            db.Exec("insert into users (fullname, email, password, persmission) values (N'مشرف الانسحاب', N'w7-sup', @p0, N'0')",
                new StringCipher().Encrypt(SupervisorCode, User_Modeller.PassPhrase));
            db.Exec("insert into users (fullname, email, password, persmission) values (N'موظف الانسحاب', N'w7-clerk', @p0, N'1')",
                new StringCipher().Encrypt(ClerkCode, User_Modeller.PassPhrase));
        }

        void AddWithdrawn(long studentId, string name)
        {
            // insehab = 1 marks the student as withdrawn; exam_no is built from the id, for
            // example 7701000001 gives "W7-7701000001".
            db.Exec("insert into students (student_id, full_name, department_id, department_name, study_type, user_id, exam_no, insehab, insehab_user_id, insehab_date, activation) " +
                    "values (@p0, @p1, 7701, N'قسم اختبار الانسحاب', 1, 1, @p2, 1, 1, CURRENT_TIMESTAMP, 1)", studentId, name, "W7-" + studentId);
        }

        int Insehab(long studentId)
        {
            return Convert.ToInt32(db.Scalar("select insehab from students where student_id = @p0", studentId));
        }

        static List<string> Names(DataGridView grid)
        {
            // Reads the cell at column index 2 of each row, where the tests expect the student's
            // name.
            return grid.Rows.Cast<DataGridViewRow>().Select(r => Convert.ToString(r.Cells[2].Value)).ToList();
        }

        // The main window as the role sees it, with the withdrawn students' screen opened from its menu.
        static withdrawstudents Open(MainWindow main)
        {
            main.Show();
            // Requires exactly one button with this text in the main window and exactly one
            // withdrawstudents control after the click, or Single throws.
            Input.Descendants(main).OfType<Button>().Single(b => b.Text == "المنسحبين").PerformClick();
            return Input.Descendants(main).OfType<withdrawstudents>().Single();
        }

        // Types the code into the password window when it opens, then confirms it.
        static Timer TypeCode(string code)
        {
            Timer timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // Answers every visible msg window open at the tick; the list copy protects the
                // loop if confirming closes the window.
                foreach (msg window in Application.OpenForms.OfType<msg>().Where(f => f.Visible).ToList())
                {
                    window.TextBox1.Text = code;
                    Input.Descendants(window).OfType<Button>().Single(b => b.Text == "تأكيد").PerformClick();
                }
            };
            timer.Start();
            return timer;
        }

        static void ClickUndo(DataGridView grid, string name)
        {
            int row = Names(grid).IndexOf(name);
            grid.CurrentCell = grid.Rows[row].Cells[2];
            // Calls the grid's protected OnCellContentClick for column index 11 of the found row,
            // raising CellContentClick as a click on that cell would. The current cell is set
            // first so the row is also selected.
            typeof(DataGridView).GetMethod("OnCellContentClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                .Invoke(grid, new object[] { new DataGridViewCellEventArgs(11, row) });
        }

        [Fact]
        public void Lists_searches_and_undoes_a_withdrawal_with_a_supervisors_password()
        {
            // Two withdrawn students are added so the test can show that undo changes only the one
            // chosen.
            AddWithdrawn(7701000001, "منسحب سبعة الف");
            AddWithdrawn(7701000002, "منسحب سبعة باء");
            Session.Start("1", "مدير النظام", "0");
            Ui.Run(() =>
            {
                using (MainWindow main = new MainWindow())
                {
                    withdrawstudents screen = Open(main);
                    DataGridView grid = Ui.Find<DataGridView>(screen, "dataGridView1");
                    Input.Click(Ui.Find<Control>(screen, "bunifuFlatButton1"));
                    // Both inserted students must be listed after the button is pressed before the
                    // search is tried.
                    Ui.WaitFor(() => Names(grid).Contains("منسحب سبعة الف") && Names(grid).Contains("منسحب سبعة باء"));

                    Ui.Find<TextBox>(screen, "text_search").Text = "سبعة باء";
                    // The search must narrow the grid to exactly the one matching student.
                    Ui.WaitFor(() => Names(grid).SequenceEqual(new[] { "منسحب سبعة باء" }));

                    // The first answerer confirms the undo question and the timer supplies the
                    // supervisor's code; both stay active until ClickUndo returns, since the
                    // dialogs open inside that call.
                    using (Ui.Answer("نعم"))
                    using (TypeCode(SupervisorCode))
                        ClickUndo(grid, "منسحب سبعة باء");
                    // The grid is expected to empty once the only listed student is no longer
                    // withdrawn.
                    Ui.WaitFor(() => grid.Rows.Count == 0);
                }
            });
            // The undone student has insehab 0 in the database, and the other still has 1.
            Assert.Equal(0, Insehab(7701000002));
            Assert.Equal(1, Insehab(7701000001));
        }

        [Fact]
        public void A_password_that_is_no_supervisors_is_refused()
        {
            AddWithdrawn(7701000003, "منسحب سبعة جيم");
            // The session user has permission "5", and the code typed belongs to the user seeded
            // with permission "1".
            Session.Start("1", "موظف انسحاب", "5");
            Ui.Run(() =>
            {
                using (MainWindow main = new MainWindow())
                {
                    withdrawstudents screen = Open(main);
                    DataGridView grid = Ui.Find<DataGridView>(screen, "dataGridView1");
                    Ui.Find<TextBox>(screen, "text_search").Text = "سبعة جيم";
                    Ui.WaitFor(() => Names(grid).Contains("منسحب سبعة جيم"));

                    // Three timers act together: one confirms with "نعم", one presses "موافق" on
                    // messages and records them, and one types the clerk's code.
                    using (Ui.Answer("نعم"))
                    using (var told = Ui.Answer("موافق"))
                    using (TypeCode(ClerkCode))
                    {
                        ClickUndo(grid, "منسحب سبعة جيم");
                        // The refusal must have been shown as a modal message with the "موافق"
                        // button while ClickUndo ran.
                        Assert.Contains(told.Said, s => s.Contains("الرمز السري خطأ"));
                    }
                }
            });
            // A refused code leaves the student withdrawn.
            Assert.Equal(1, Insehab(7701000003));
        }

        [Fact]
        public void Export_writes_the_listed_rows()
        {
            AddWithdrawn(7701000004, "منسحب سبعة دال");
            Session.Start("1", "مدير النظام", "0");
            // A fresh folder per run keeps an older export from satisfying the file checks.
            string folder = Path.Combine(Path.GetTempPath(), "w7-export-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            string path = Path.Combine(folder, "withdrawn.xlsx");
            Ui.Run(() =>
            {
                using (MainWindow main = new MainWindow())
                {
                    withdrawstudents screen = Open(main);
                    DataGridView grid = Ui.Find<DataGridView>(screen, "dataGridView1");
                    Ui.Find<TextBox>(screen, "text_search").Text = "سبعة دال";
                    Ui.WaitFor(() => Names(grid).Contains("منسحب سبعة دال"));
                    // The save-file dialog is modal, so this timer fills it from within its
                    // message loop.
                    Timer save = new Timer { Interval = 50 };
                    save.Tick += (s, e) =>
                    {
                        foreach (Form dialog in Application.OpenForms.Cast<Form>().Where(f => f.Visible && f.GetType().Name == "DialogForm").ToList())
                        {
                            // Picks the combo box whose text ends in ".xlsx" and does not start
                            // with "Excel", and puts the target path in it.
                            Input.Descendants(dialog).OfType<ComboBox>().Single(c => c.Text.EndsWith(".xlsx") && !c.Text.StartsWith("Excel")).Text = path;
                            Input.Descendants(dialog).OfType<Button>().Single(b => b.Text == "Save").PerformClick();
                        }
                    };
                    save.Start();
                    LinkLabel link = Input.Descendants(screen).OfType<LinkLabel>().Single(l => l.Text == "تصدير Excel");
                    // Raises the link's protected OnLinkClicked for its first link, as a click on
                    // the label would, and the export runs inside this call.
                    typeof(LinkLabel).GetMethod("OnLinkClicked", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                        .Invoke(link, new object[] { new LinkLabelLinkClickedEventArgs(link.Links[0]) });
                    // The timer is disposed only after the export call returns, so it stays alive
                    // while the save dialog is open.
                    save.Dispose();
                }
            });
            using (FileStream file = File.OpenRead(path))
            {
                var sheet = new NPOI.XSSF.UserModel.XSSFWorkbook(file).GetSheetAt(0);
                Assert.Equal("اسم الطالب", sheet.GetRow(0).GetCell(2).StringCellValue);
                // LastRowNum is zero-based, so 1 means a header row and exactly one data row, the
                // one matching the search.
                Assert.Equal(1, sheet.LastRowNum);
                Assert.Equal("منسحب سبعة دال", sheet.GetRow(1).GetCell(2).StringCellValue);
            }
        }
    }
}
