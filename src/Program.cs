using System;
using System.Windows.Forms;
using OBDAREN.Modeller;

namespace OBDAREN
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // لا احد يلتقط رفض الصلاحية، فيعرضه DbError برسالته العربية
            Application.ThreadException += (s, e) => DbError.Report(e.Exception);

            if (!ConnectionSetup.EnsureConnected()) return;

            UpdateInfo update = Updates.Check();
            if (update.IsNewer)
                using (UpdateDialog dialog = new UpdateDialog(update))
                {
                    if (dialog.ShowDialog() == DialogResult.OK && Updates.Start(update, null)) return;
                    if (update.Mandatory) return;
                }

            using (SignInDialog signIn = new SignInDialog())
                if (signIn.ShowDialog() != DialogResult.OK) return;

            Application.Run(new MainWindow());
        }
    }

    // تسجيل الدخول: اسم المستخدم والرمز السري
    public class SignInDialog : AppDialog
    {
        readonly TextBox userName, password;
        readonly Label status;

        public SignInDialog() : base("تسجيل الدخول", 400, 270)
        {
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = true;
            AddLabel("اسم المستخدم", 18, 26, false);
            userName = AddTextBox(46, false);
            userName.Text = LocalSettings.SavedUserName;
            AddLabel("الرمز السري", 90, 26, false);
            password = AddTextBox(118, true);
            status = AddLabel("", 156, 44, true);
            status.ForeColor = Theme.Danger;

            Button enter = Theme.MakeButton("دخول", ButtonKind.Primary, 140);
            enter.Location = new System.Drawing.Point(20, 214);
            enter.Click += (s, e) => TrySignIn();
            Button cancel = Theme.MakeButton("خروج", ButtonKind.Neutral, 100);
            cancel.Location = new System.Drawing.Point(170, 214);
            cancel.DialogResult = DialogResult.Cancel;
            Controls.Add(enter);
            Controls.Add(cancel);
            AcceptButton = enter;
            CancelButton = cancel;
            Shown += (s, e) => (userName.Text == "" ? userName : password).Focus();
        }

        void TrySignIn()
        {
            User_Modeller user = User_Modeller.SignIn(userName.Text.Trim(), password.Text);
            if (user == null)
            {
                status.Text = "اسم المستخدم او الرمز السري خطأ";
                password.Text = "";
                password.Focus();
                return;
            }
            Session.Start(user.id, user.name, user.persmission);
            LocalSettings.SavedUserName = user.email;
            DialogResult = DialogResult.OK;
        }
    }
}
