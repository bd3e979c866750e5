/*
 * Keeps a per-machine SQL Server connection string, encrypted for the current Windows user, and
 * provides the dialog that builds, tests and saves it. EnsureConnected first tries
 * AppConfig.ConnectionString; if that is empty, throws, or fails Test, it opens ConnectionDialog
 * and reports whether a new string was saved. ConnectionSetup decrypts the stored value once and
 * caches it in static fields, and Save and Clear update the store and the cache together. The
 * dialog splits an existing string into its fields (FillFrom), builds one back (Build), runs Test
 * off the UI thread, and calls Save only after a test succeeds.
 */
using System;
using System.Data;
using System.Drawing;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;

namespace OBDAREN
{
    // اعدادات الاتصال بقاعدة البيانات المحفوظة لكل جهاز عند التشغيل الاول
    //   مشفرة في المستخدم الحالي (DPAPI)، وتختفي عند حذف القيم
    public static class ConnectionSetup
    {
        const string Key = "Connection";
        /// <summary>
        /// `loaded` separates "not read yet" from "read and found nothing". Once it is set, the
        /// getter never rereads LocalSettings, so only Save and Clear change what it returns.
        /// </summary>
        static string cached;
        static bool loaded;

        // الاعدادات المحفوظة، أو null اذا لم تحفظ او تعذر فك شفرتها
        public static string Saved
        {
            get
            {
                if (loaded) return cached;
                loaded = true;
                cached = null;
                string encoded = LocalSettings.Get(Key, "");
                if (encoded != "")
                {
                    try
                    {
                        // CurrentUser scope means only the same Windows account can decrypt. Bad
                        // base64, corrupt data or a different user all throw, and any of these is
                        // treated as no saved value.
                        byte[] raw = ProtectedData.Unprotect(Convert.FromBase64String(encoded), null,
                            DataProtectionScope.CurrentUser);
                        cached = Encoding.UTF8.GetString(raw);
                    }
                    catch (Exception) { cached = null; }   // شفرة ملوثة او تغيّر الويندوز
                }
                return cached;
            }
        }

        /// <summary>
        /// Save does not test the string itself; TestThen calls it only after Test returns null.
        /// </summary>
        public static void Save(string connectionString)
        {
            byte[] raw = ProtectedData.Protect(Encoding.UTF8.GetBytes(connectionString), null,
                DataProtectionScope.CurrentUser);
            LocalSettings.Set(Key, Convert.ToBase64String(raw));
            cached = connectionString;
            loaded = true;
        }

        public static void Clear()
        {
            // An empty stored value is what the Saved getter treats as "never saved".
            LocalSettings.Set(Key, "");
            cached = null;
            loaded = true;
        }

        // null اذا نجح الاتصال، وإلا سبب الفشل
        public static string Test(string connectionString)
        {
            // Opening the connection and running "select 1" proves the server, database and
            // credentials together. Test blocks until it connects or times out, which is why the
            // dialog runs it on a worker thread.
            try
            {
                using (System.Data.SqlClient.SqlConnection cn = new System.Data.SqlClient.SqlConnection(connectionString))
                {
                    cn.Open();
                    using (System.Data.SqlClient.SqlCommand cmd = new System.Data.SqlClient.SqlCommand("select 1", cn))
                        cmd.ExecuteScalar();
                }
                return null;
            }
            catch (Exception ex) { return ex.Message; }
        }

        // يفتح نافذة الاتصال عند اول تشغيل او عند فشل المحاولة الحالية
        public static bool EnsureConnected()
        {
            string current;
            // A throwing ConnectionString getter is treated like a missing setting, so the dialog
            // opens instead of the app crashing.
            try { current = AppConfig.ConnectionString; } catch (Exception) { current = ""; }
            if (current != "" && Test(current) == null) return true;

            // Returns true only when the dialog closes with OK, which TestThen sets after a
            // successful test and save. Cancel or exit returns false.
            using (ConnectionDialog dialog = new ConnectionDialog(true))
                return dialog.ShowDialog() == DialogResult.OK;
        }
    }

    public class ConnectionDialog : AppDialog
    {
        readonly TextBox server, port, database, user, password;
        readonly CheckBox windowsLogin;
        readonly Label status;
        readonly Button test;
        readonly Button save;

        // اول تشغيل: لا حفظ حتى ينجح الاختبار
        public ConnectionDialog(bool connectionFailed)
            : base("اعدادات الاتصال بقاعدة البيانات", 520, 560)
        {
            StartPosition = FormStartPosition.CenterScreen;
            // The dialog gets its own taskbar entry when it is the first window shown after a
            // failed connection.
            ShowInTaskbar = connectionFailed;

            // الشرح أولاً لتبقى العناوين فوق حقول الادخال
            Label info = AddLabel(connectionFailed
                    ? "تعذر الاتصال بقاعدة البيانات. ادخل معلومات الخادم ثم اختبر الاتصال."
                    : "معلومات الخادم الذي يعمل عليه البرنامج داخل الشبكة.",
                14, 26, true);
            if (connectionFailed) info.ForeColor = Theme.Danger;

            AddLabel("عنوان الخادم (IP او اسم الحاسبة)", 50, 26, false);
            server = Ltr(AddTextBox(78, false));
            AddLabel("المنفذ (اختياري)", 122, 26, false);
            port = Ltr(AddTextBox(150, false));
            Input.DigitsOnly(port, 5);
            AddLabel("اسم قاعدة البيانات", 194, 26, false);
            database = Ltr(AddTextBox(222, false));

            windowsLogin = new CheckBox
            {
                Text = "الدخول بحساب ويندوز (بدون اسم مستخدم ورمز)",
                Location = new Point(20, 266),
                Size = new Size(480, 28),
                Font = Theme.Font(10, FontStyle.Regular),
                ForeColor = Theme.Text
            };
            Controls.Add(windowsLogin);

            AddLabel("اسم مستخدم قاعدة البيانات", 300, 26, false);
            user = Ltr(AddTextBox(328, false));
            AddLabel("الرمز السري لقاعدة البيانات", 372, 26, false);
            password = Ltr(AddTextBox(400, true));

            status = AddLabel("", 444, 44, true);

            save = Theme.MakeButton("حفظ ومتابعة", ButtonKind.Success, 140);
            save.Location = new Point(20, 500);
            // Save and Test share TestThen; the flag decides whether a successful test also saves
            // and closes.
            save.Click += async (s, e) => { await TestThen(true); };
            test = Theme.MakeButton("اختبار الاتصال", ButtonKind.Primary, 140);
            test.Location = new Point(170, 500);
            test.Click += async (s, e) => { await TestThen(false); };
            Button cancel = Theme.MakeButton(connectionFailed ? "خروج" : "الغاء", ButtonKind.Neutral, 90);
            cancel.Location = new Point(320, 500);
            cancel.DialogResult = DialogResult.Cancel;
            Button defaults = Theme.MakeButton("افتراضي", ButtonKind.Neutral, 80);
            defaults.Location = new Point(420, 500);
            defaults.Click += (s, e) =>
            {
                // Fills the fields from the config-file string without saving; the user still has
                // to test and save.
                FillFrom(ConfigFileConnection());
                Show(Theme.TextMuted, "تم ملء اعدادات ملف البرنامج. اختبر الاتصال ثم احفظ.");
            };

            Controls.Add(save);
            Controls.Add(test);
            Controls.Add(cancel);
            Controls.Add(defaults);
            // Enter triggers save, which always tests first.
            AcceptButton = save;
            CancelButton = cancel;

            // Windows login ignores the user name and password, so those boxes are disabled while
            // it is checked.
            windowsLogin.CheckedChanged += (s, e) => user.Enabled = password.Enabled = !windowsLogin.Checked;

            string current;
            try { current = AppConfig.ConnectionString; } catch (Exception) { current = ""; }
            // Prefills from the current string. If that getter throws, FillFrom receives "" and
            // the fields stay blank.
            FillFrom(current);
        }

        static TextBox Ltr(TextBox box) { box.RightToLeft = RightToLeft.No; return box; }

        static string ConfigFileConnection()
        {
            try { return AppConfig.ConfigFileConnectionString; } catch (Exception) { return ""; }
        }

        void FillFrom(string connectionString)
        {
            System.Data.SqlClient.SqlConnectionStringBuilder b = new System.Data.SqlClient.SqlConnectionStringBuilder();
            // A malformed string makes the builder throw. It stays empty, so every field is
            // cleared rather than half filled.
            try { b.ConnectionString = connectionString ?? ""; } catch (Exception) { }
            string source = b.DataSource ?? "";
            if (source.StartsWith("tcp:", StringComparison.OrdinalIgnoreCase)) source = source.Substring(4);
            int comma = source.LastIndexOf(",", StringComparison.Ordinal);
            server.Text = comma > 0 ? source.Substring(0, comma) : source;
            port.Text = comma > 0 ? source.Substring(comma + 1).Trim() : "";
            database.Text = b.InitialCatalog;
            windowsLogin.Checked = b.IntegratedSecurity;
            user.Text = b.UserID;
            password.Text = b.Password;
            // Set explicitly because CheckedChanged does not fire when the checkbox value is
            // unchanged.
            user.Enabled = password.Enabled = !windowsLogin.Checked;
        }

        /// <summary>
        /// Returns null after showing the reason when required fields are missing; otherwise it
        /// returns a complete connection string.
        /// </summary>
        string Build()
        {
            if (server.Text.Trim() == "" || database.Text.Trim() == "")
            {
                Show(Theme.Danger, "ادخل عنوان الخادم واسم قاعدة البيانات");
                return null;
            }
            if (!windowsLogin.Checked && user.Text.Trim() == "")
            {
                Show(Theme.Danger, "ادخل اسم مستخدم قاعدة البيانات او اختر الدخول بحساب ويندوز");
                return null;
            }
            System.Data.SqlClient.SqlConnectionStringBuilder b = new System.Data.SqlClient.SqlConnectionStringBuilder
            {
                DataSource = port.Text.Trim() == "" ? server.Text.Trim() : "tcp:" + server.Text.Trim() + "," + port.Text.Trim(),
                InitialCatalog = database.Text.Trim(),
                // المنفذ صريح، فالاكتشاف عبر UDP يؤخّر الفشل بلا فائدة لو احتُجب البث على الشبكة
                ConnectTimeout = 5
            };
            // The user name is trimmed but the password is kept exactly as typed.
            if (windowsLogin.Checked) b.IntegratedSecurity = true;
            else { b.UserID = user.Text.Trim(); b.Password = password.Text; }
            return b.ConnectionString;
        }

        async System.Threading.Tasks.Task TestThen(bool saveWhenOk)
        {
            string connectionString = Build();
            if (connectionString == null) return;

            // Both buttons stay disabled during the test so a second test or save cannot start
            // while one is running.
            test.Enabled = save.Enabled = false;
            Show(Theme.TextMuted, "جاري اختبار الاتصال ...");
            string error = await System.Threading.Tasks.Task.Run(() => ConnectionSetup.Test(connectionString));
            // Cancel stays enabled while the test runs, so the form may already be closed and
            // disposed when the await resumes.
            if (IsDisposed) return;
            test.Enabled = save.Enabled = true;

            if (error != null) { Show(Theme.Danger, "فشل الاتصال: " + error); return; }
            if (!saveWhenOk) { Show(Theme.Success, "تم الاتصال بنجاح"); return; }

            ConnectionSetup.Save(connectionString);
            DialogResult = DialogResult.OK;
        }

        void Show(Color color, string text) { status.ForeColor = color; status.Text = text; }
    }
}
