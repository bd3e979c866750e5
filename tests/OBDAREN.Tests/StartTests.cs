/*
 * Drives the program's start-up steps on the shared UI thread against the fixture's database:
 * checking the saved connection and, when it fails, the connection dialog; publishing and
 * detecting an update; and signing in. Each test fills the real dialogs through their controls,
 * which it finds in descendant order or by their text. AdminScreens.OnDialog handlers act on a
 * dialog as soon as it opens. Session and the saved connection are process-wide, so the connection
 * test restores the fixture's connection string in a finally block. The update test deletes the
 * settings rows it published so later tests see no pending update.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace OBDAREN.Tests
{
    // What Main does: the connection, the update offer, then the sign-in.
    [Collection("app")]
    public class StartTests
    {
        /// <summary>
        /// The one Db of the "app" collection, injected by xUnit and shared with every other test
        /// class in that collection.
        /// </summary>
        readonly Db db;
        public StartTests(Db db) { this.db = db; }

        // Fills SignInDialog as the user does and presses "دخول"; the dialog's result and its message.
        static DialogResult SignIn(string userName, string password, out string status)
        {
            using (var dialog = new SignInDialog())
            {
                dialog.Show();
                // The user name and password boxes are taken by position, so the first TextBox in
                // descendant order must stay the user name and the second the password.
                TextBox[] boxes = Input.Descendants(dialog).OfType<TextBox>().ToArray();
                boxes[0].Text = userName;
                boxes[1].Text = password;
                Input.Descendants(dialog).OfType<Button>().Single(b => b.Text == "دخول").PerformClick();
                // All label texts are joined so a test can look for the sign-in message without
                // knowing which label shows it.
                status = string.Join(" ", Input.Descendants(dialog).OfType<Label>().Select(l => l.Text));
                return dialog.DialogResult;
            }
        }

        // The dialog as the user meets it when the saved connection fails: its port field names the
        // port that failed; a test with it fails, a test with the stand-in's port succeeds, and save keeps it.
        [Fact]
        public void The_connection_dialog_opens_only_when_the_saved_connection_fails_and_saves_the_port_typed()
        {
            string port = new System.Data.SqlClient.SqlConnectionStringBuilder(db.ConnectionString).DataSource.Split(',')[1];
            var said = new System.Collections.Generic.List<string>();
            Ui.Run(() =>
            {
                // Counts how often the connection dialog opened, so the test can show that it
                // opens only when the saved connection fails.
                int opened = 0;
                using (AdminScreens.OnDialog<ConnectionDialog>(d =>
                {
                    opened++;
                    TextBox portBox = Input.Descendants(d).OfType<TextBox>().ToArray()[1];
                    Button test = Input.Descendants(d).OfType<Button>().Single(b => b.Text == "اختبار الاتصال");
                    // The port box's own text comes first, which is the port of the failing saved
                    // connection, and then the fixture's port, giving two entries in said.
                    foreach (string typed in new[] { portBox.Text, port })
                    {
                        portBox.Text = typed;
                        test.PerformClick();
                        // The test button is taken to be re-enabled when its attempt ends; if that
                        // never happens, the timeout is swallowed and the labels are recorded as
                        // they stand.
                        try { Ui.WaitFor(() => test.Enabled); } catch (TimeoutException) { }
                        said.Add(typed + ": " + string.Join(" ", Input.Descendants(d).OfType<Label>().Select(l => l.Text)));
                    }
                    Input.Descendants(d).OfType<Button>().Single(b => b.Text == "حفظ ومتابعة").PerformClick();
                    // If the dialog is still visible 20 seconds after the save button is pressed,
                    // the test closes it so EnsureConnected can return.
                    try { Ui.WaitFor(() => !d.Visible); } catch (TimeoutException) { d.Close(); }
                }))
                {
                    try
                    {
                        // With the fixture's working connection saved, EnsureConnected succeeds
                        // without opening the dialog.
                        Assert.True(ConnectionSetup.EnsureConnected());
                        Assert.Equal(0, opened);

                        // Port 1 with a 2-second timeout makes the saved connection fail quickly,
                        // so the next EnsureConnected has to open the dialog.
                        ConnectionSetup.Save("Data Source=127.0.0.1,1;Initial Catalog=OBDAREN;User ID=tests;Password=tests-pw;Connect Timeout=2");
                        Assert.True(ConnectionSetup.EnsureConnected());
                        Assert.Equal(1, opened);
                        Assert.Contains("tcp:127.0.0.1," + port, ConnectionSetup.Saved);
                        Assert.Null(ConnectionSetup.Test(ConnectionSetup.Saved));
                    }
                    finally { ConnectionSetup.Save(db.ConnectionString); }
                }
            });
            // The two entries come from the one time the dialog opened. The first, for port "1",
            // must carry both failure texts, and the second, for the fixture's port, the success
            // text.
            Assert.Equal(2, said.Count);
            Assert.StartsWith("1: ", said[0]);
            Assert.Contains("تعذر الاتصال بقاعدة البيانات", said[0]);
            Assert.Contains("فشل الاتصال", said[0]);
            Assert.Contains("تم الاتصال بنجاح", said[1]);
        }

        [Fact]
        public void Sign_in_accepts_the_schema_admin_and_refuses_a_wrong_password()
        {
            Ui.Run(() =>
            {
                // Clears the session, so a null UserId after the refused sign-in shows that the
                // failed attempt did not sign anyone in.
                Session.Start(null, null, null);
                Assert.NotEqual(DialogResult.OK, SignIn("admin", "admin124", out string status));
                Assert.Contains("اسم المستخدم او الرمز السري خطأ", status);
                Assert.Null(Session.UserId);

                // The correct password signs in the admin row that the schema seeds, with id "1"
                // and permission "0".
                Assert.Equal(DialogResult.OK, SignIn("admin", "admin123", out status));
                Assert.Equal("1", Session.UserId);
                Assert.Equal("0", Session.Permission);
            });
        }

        [Fact]
        public void A_user_added_with_AddNewUser_signs_in_with_its_role()
        {
            Ui.Run(() =>
            {
                // Clicks the "موافق" button on any modal message shown while the user is added;
                // Said stays empty only if no such message appeared.
                using (var answer = Ui.Answer("موافق"))
                using (MainWindow main = AdminScreens.Main())
                using (AdminScreens.OnDialog<AddNewUser>(d =>
                {
                    Ui.Find<TextBox>(d, "fullname").Text = "مدقق التسجيل";
                    Ui.Find<TextBox>(d, "user_nametextBox").Text = "checker10";
                    // Index 4 of the permission list must come back as Permission "4" when this
                    // user signs in.
                    Ui.Find<ComboBox>(d, "persmission_drop").SelectedIndex = 4;
                    Ui.Find<TextBox>(d, "new_password").Text = "pass-10x";
                    Ui.Find<TextBox>(d, "re_password").Text = "pass-10x";
                    Input.Click(Ui.Find<Control>(d, "update_button"));
                    d.Close();
                }))
                {
                    AdminScreens.Entry(main, "اضافة مستخدم").PerformClick();
                    Assert.Empty(answer.Said);
                }

                Assert.Equal(DialogResult.OK, SignIn("checker10", "pass-10x", out string status));
                Assert.Equal("مدقق التسجيل", Session.FullName);
                Assert.Equal("4", Session.Permission);
            });
        }

        [Fact]
        public void A_published_update_is_offered_at_the_next_start()
        {
            try
            {
                Ui.Run(() =>
                {
                    using (MainWindow main = AdminScreens.Main())
                    {
                        Setting setting = AdminScreens.OpenSetting(main);
                        DialogResult published = DialogResult.None;
                        using (AdminScreens.OnDialog<UpdateSettingsDialog>(d =>
                        {
                            TextBox[] boxes = Input.Descendants(d).OfType<TextBox>().ToArray();
                            // The three boxes are taken in descendant order as version, download
                            // URL and notes; 99.1.0 is chosen to be above any version the program
                            // reports.
                            boxes[0].Text = "99.1.0";
                            boxes[1].Text = "http://127.0.0.1/OBDAREN_99.1.0.exe";
                            boxes[2].Text = "تحسينات";
                            Input.Descendants(d).OfType<Button>().Single(b => b.Text == "حفظ").PerformClick();
                            published = d.DialogResult;
                        }))
                            AdminScreens.Press(setting, "التحديثات");
                        Assert.Equal(DialogResult.OK, published);
                    }

                    // as Main asks at the start, before the sign-in
                    UpdateInfo update = Updates.Check();
                    // Check reads the settings just saved, so it must report the published version
                    // as newer than the running one.
                    Assert.True(update.IsNewer);
                    using (var offer = new UpdateDialog(update))
                    {
                        string said = string.Join(" ", Input.Descendants(offer).OfType<Label>().Select(l => l.Text));
                        Assert.Contains("الاصدار الجديد: 99.1.0", said);
                        Assert.Contains("تحسينات", said);
                    }
                });
            }
            finally
            {
                // Deletes the four update settings so that later tests, and the check after this
                // block, see no pending update.
                db.Exec("delete from app_settings where name in ('LatestVersion', 'UpdateUrl', 'UpdateNotes', 'UpdateMandatory')");
            }
            // With the settings gone, Check must no longer offer an update.
            Assert.False(Updates.Check().IsNewer);
        }
    }
}
