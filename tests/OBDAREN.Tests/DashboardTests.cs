/*
 * Tests the dashboard that MainWindow opens first, checking its tiles against students seeded for
 * the session user. The constructor seeds college 41, department 401, branch 41 and channel 41 in
 * one SQL batch guarded by "if not exists", so they are inserted only when college 41 is missing.
 * NewUser and Student insert users and students with chosen creator, updater, activator and
 * checker ids and dates; each test then starts a Session, shows the window on the UI thread and
 * reads the tile labels.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using OBDAREN.Modeller;
using Xunit;

namespace OBDAREN.Tests
{
    [Collection("app")]
    public class DashboardTests
    {
        readonly Db db;

        public DashboardTests(Db db)
        {
            this.db = db;
            // college 41, department 401, branch 41 and channel 41 belong to these tests
            db.Exec("if not exists (select 1 from colleges where id = 41) begin " +
                    "insert into colleges (id, name, ordercol) values (41, N'كلية اللوحة', 41); " +
                    "insert into department (id, name, college_id, amount, last_inserted_id) values (401, N'قسم اللوحة', 41, 1000, 1); " +
                    "insert into branches (id, branch) values (41, N'فرع اللوحة'); " +
                    "insert into acceptance_channels (id, name) values (41, N'قناة اللوحة'); end");
        }

        string NewUser(string email)
        {
            // The email doubles as the full name, and the new id is read back by that email and
            // returned as a string.
            db.Exec("insert into users (fullname, email, password, persmission) values (@p0, @p0, N'-', N'0')", email);
            return Convert.ToString(db.Scalar("select id from users where email = @p0", email));
        }

        void Student(long number, object userId, DateTime date, object updater = null, object activator = null,
            int activation = 0, object checker = null, int isChecked = 0)
        {
            // exam_no is "D" plus the number, e.g. "D9401001"; the updater, activator and checker
            // ids default to null.
            db.Exec("insert into students (student_id, full_name, college_id, college_name, department_id, department_name, study_type, " +
                    "user_id, [date], exam_no, branch_id, acceptance_channel_id, update_user_id, activatior_id, activation, checker_id, [checked]) " +
                    "values (@p0, N'طالب اللوحة', 41, N'كلية اللوحة', 401, N'قسم اللوحة', 1, @p1, @p2, @p3, 41, 41, @p4, @p5, @p6, @p7, @p8)",
                number, userId, date, "D" + number, updater, activator, activation, checker, isChecked);
        }

        static string Tile(Control dashboard, string label) { return Ui.Find<Label>(dashboard, label).Text; }

        [Fact]
        public void Dashboard_is_the_first_screen_and_shows_the_users_counts_then_refreshes_after_an_add()
        {
            string me = NewUser("dash-admin");
            // One minute past midnight keeps these dates inside today.
            DateTime today = DateTime.Today.AddMinutes(1);
            Student(9401001, me, today);
            Student(9401002, me, today, activator: me, activation: 1);
            Student(9401003, me, DateTime.Today.AddDays(-10), checker: me, isChecked: 1);
            // Worked counts for this user: four added (9401001 to 9401004), two of them today,
            // three within the last 30 days, since 9401004 is 40 days old.
            Student(9401004, me, DateTime.Today.AddDays(-40));
            // someone else's student that this user updated, activated without activation, checked without the flag
            Student(9401005, "1", today, updater: me, activator: me, activation: 0, checker: me, isChecked: 0);

            Ui.Run(() =>
            {
                Session.Start(me, "مدير اللوحة", "0");
                using (var window = new MainWindow())
                {
                    window.Show();
                    string total = Convert.ToString(db.Scalar("select count(*) from students"));
                    // The wait ends once the total-records tile shows the table's count, i.e. the
                    // dashboard has finished loading.
                    Ui.WaitFor(() => window.Controls.Find("lblTotalRecords", true).Any(l => l.Text == total));
                    Control dashboard = Ui.Find<Dashboard>(window);
                    Assert.Equal("4", Tile(dashboard, "lblAddedTotal"));
                    Assert.Equal("2", Tile(dashboard, "lblAddedToday"));
                    Assert.Equal("1", Tile(dashboard, "lblUpdated"));
                    Assert.Equal("1", Tile(dashboard, "lblActivated"));
                    Assert.Equal("1", Tile(dashboard, "lblVerified"));
                    // 3 / 30 is 0.1, shown through "0.##" as "0.1".
                    Assert.Equal((3 / 30.0).ToString("0.##"), Tile(dashboard, "lblAvgPerDay"));

                    int added = new students_modeller().add_student("طالب جديد", "41", "كلية اللوحة", "401", "قسم اللوحة", "1", "",
                        "D9401006", "فرع اللوحة", "41", "قناة اللوحة", "41", me, "ذكر", "1", "");
                    Assert.True(added > 0);
                    LinkLabel refresh = Ui.Find<LinkLabel>(dashboard);
                    Assert.Equal("تحديث الارقام", refresh.Text);
                    typeof(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance | BindingFlags.NonPublic)
                        .Invoke(refresh, new object[] { new LinkLabelLinkClickedEventArgs(refresh.Links[0]) });
                    Ui.WaitFor(() => Tile(dashboard, "lblAddedTotal") == "5");
                    Assert.Equal("3", Tile(dashboard, "lblAddedToday"));
                    // The new student makes four within 30 days: 4 / 30 is 0.1333..., shown as
                    // "0.13".
                    Assert.Equal((4 / 30.0).ToString("0.##"), Tile(dashboard, "lblAvgPerDay"));
                    Assert.Equal(Convert.ToString(db.Scalar("select count(*) from students")), Tile(dashboard, "lblTotalRecords"));
                }
            });
        }

        [Fact]
        public void Finance_role_sees_the_total_records_tile_whatever_its_user_id()
        {
            Ui.Run(() =>
            {
                // user id "1" with the finance role: the tile follows the role, not the id
                Session.Start("1", "مالية", "3");
                using (var window = new MainWindow())
                {
                    window.Show();
                    Ui.WaitFor(() => Input.Descendants(window).OfType<Dashboard>().Any());
                    Control dashboard = Ui.Find<Dashboard>(window);
                    // Role "3" shows the total-records panel and hides the added-total and
                    // activated panels.
                    Assert.True(Ui.Find<Panel>(dashboard, "panelTotalRecords").Visible);
                    Assert.False(Ui.Find<Panel>(dashboard, "panelAddedTotal").Visible);
                    Assert.False(Ui.Find<Panel>(dashboard, "panelActivated").Visible);
                }
            });
        }
    }
}
