/*
 * DownloadDialog downloads one file from a URI into the temp folder, shows its progress and closes
 * with OK, Cancel or Abort. UpdateSettingsDialog lets an administrator publish the latest version
 * number, download link, notes and a mandatory flag to Modeller.AppSettingsStore, and records each
 * publish in the audit log. The two dialogs share no state.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Net;
using System.Windows.Forms;

namespace OBDAREN
{
    // تنزيل ملف التحديث مع شريط الحالة والنسبة
    public class DownloadDialog : AppDialog
    {
        /// <summary>
        /// The path is set in the constructor even if the download later fails, so callers should
        /// use it only when the dialog returns OK.
        /// </summary>
        public string SavedFile { get; private set; }
        readonly WebClient client = new WebClient();
        readonly ProgressBar progress = new ProgressBar();
        readonly Label status;

        public DownloadDialog(Uri source, string fileName) : base("تحميل التحديث", 460, 170)
        {
            // Without a control box, the dialog closes only through Cancel or the completion
            // handler.
            ControlBox = false;
            SavedFile = Path.Combine(Path.GetTempPath(), fileName);

            status = AddLabel("جاري تحميل التحديث ...", 18, 26, false);

            progress.Location = new Point(20, 56);
            progress.Size = new Size(420, 18);
            Controls.Add(progress);

            Button cancel = Theme.MakeButton("الغاء", ButtonKind.Neutral, 120);
            cancel.Location = new Point(20, 110);
            // CancelAsync leads to DownloadFileCompleted with Cancelled set, which closes the
            // dialog as Cancel.
            cancel.Click += (s, e) => { client.CancelAsync(); };
            Controls.Add(cancel);

            client.DownloadProgressChanged += (s, e) =>
            {
                // The value is clamped to the ProgressBar's default 0–100 range, because assigning
                // a value outside the range throws.
                progress.Value = Math.Max(0, Math.Min(100, e.ProgressPercentage));
                status.Text = "جاري تحميل التحديث ...  " + e.ProgressPercentage + "%";
            };
            client.DownloadFileCompleted += Completed;

            // التشغيل بعد ظهور النافذة
            Shown += (s, e) =>
            {
                try
                {
                    // `|=` adds TLS 1.2 to the protocols already enabled instead of replacing
                    // them.
                    ServicePointManager.SecurityProtocol |= SecurityProtocolType.Tls12;
                    client.DownloadFileAsync(source, SavedFile);
                }
                catch (Exception ex) { Fail(ex.Message); }
            };
            FormClosed += (s, e) => client.Dispose();
        }

        /// <summary>
        /// Setting DialogResult closes the modal dialog, so each branch ends it with a distinct
        /// result: Cancel, Abort through Fail, or OK.
        /// </summary>
        void Completed(object sender, AsyncCompletedEventArgs e)
        {
            if (e.Cancelled) { DialogResult = DialogResult.Cancel; return; }
            if (e.Error != null) { Fail(e.Error.Message); return; }
            DialogResult = DialogResult.OK;
        }

        void Fail(string reason)
        {
            MessageDialog.Show("تعذر تحميل التحديث، تأكد من الاتصال ومن الرابط" + Environment.NewLine + reason,
                "التحديث", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            DialogResult = DialogResult.Abort;
        }
    }

    // النافذة التي ينشر فيها المسؤول اصدار جديد
    public class UpdateSettingsDialog : AppDialog
    {
        public UpdateSettingsDialog() : base("اعدادات التحديث", 520, 440)
        {
            AddLabel("اصدار هذا البرنامج: " + Updates.CurrentVersion, 16, 24, true);
            AddLabel("رقم احدث اصدار (مثال: 2.1.0)", 48, 26, false);
            TextBox version = AddTextBox(76, false);
            version.RightToLeft = RightToLeft.No;
            // Fields are prefilled with the stored values so the administrator edits the current
            // publish.
            version.Text = Modeller.AppSettingsStore.Get("LatestVersion");

            AddLabel("رابط تحميل الاصدار الجديد (ملف التنصيب او صفحة التحميل)", 122, 26, false);
            TextBox url = AddTextBox(150, false);
            url.RightToLeft = RightToLeft.No;
            url.Text = Modeller.AppSettingsStore.Get("UpdateUrl");

            AddLabel("ما الجديد في هذا الاصدار (اختياري)", 196, 26, false);
            TextBox notes = new TextBox
            {
                Location = new Point(20, 224),
                Size = new Size(480, 86),
                Font = Theme.Font(10, FontStyle.Regular),
                Multiline = true,
                ScrollBars = ScrollBars.Vertical,
                Text = Modeller.AppSettingsStore.Get("UpdateNotes").Replace("\n", Environment.NewLine)
            };
            Controls.Add(notes);

            CheckBox mandatory = new CheckBox
            {
                Text = "تحديث اجباري (لا يمكن استخدام الاصدارات القديمة)",
                Location = new Point(20, 322),
                Size = new Size(480, 28),
                Font = Theme.Font(10, FontStyle.Regular),
                ForeColor = Theme.Text,
                Checked = Modeller.AppSettingsStore.Get("UpdateMandatory") == "1"
            };
            Controls.Add(mandatory);

            Label error = AddLabel("", 352, 22, true);
            error.ForeColor = Theme.Danger;

            Button save = Theme.MakeButton("حفظ", ButtonKind.Success, 150);
            save.Location = new Point(20, 384);
            save.Click += (s, e) =>
            {
                string v = version.Text.Trim();
                string link = url.Text.Trim();
                // Checks run in order: version format through Updates.Parse, then an absolute URI,
                // then both or neither. For example, "2.1.0" with an empty link fails the last
                // check. Both empty is accepted and stores empty values.
                if (v != "" && Updates.Parse(v) == null) { error.Text = "رقم الاصدار غير صحيح، مثال: 2.1.0"; return; }
                Uri uri;
                if (link != "" && !Uri.TryCreate(link, UriKind.Absolute, out uri)) { error.Text = "الرابط غير صحيح، يجب ان يبدأ بـ http او https او مسار شبكة"; return; }
                if ((v == "") != (link == "")) { error.Text = "ادخل رقم الاصدار والرابط معا، او اتركهما فارغين لايقاف التنبيه"; return; }
                try
                {
                    // Each Set runs separately. An exception shows its message and keeps the
                    // dialog open, and values already written stay written.
                    Modeller.AppSettingsStore.Set("LatestVersion", v);
                    Modeller.AppSettingsStore.Set("UpdateUrl", link);
                    Modeller.AppSettingsStore.Set("UpdateNotes", notes.Text.Trim().Replace(Environment.NewLine, "\n"));
                    Modeller.AppSettingsStore.Set("UpdateMandatory", mandatory.Checked ? "1" : "0");
                    // The version and link are logged together as one publish action.
                    Modeller.Audit.Log("نشر تحديث", null, v + "  " + link);
                    DialogResult = DialogResult.OK;
                }
                catch (Exception ex) { error.Text = "تعذر الحفظ: " + ex.Message; }
            };
            Button cancel = Theme.MakeButton("الغاء", ButtonKind.Neutral, 120);
            cancel.Location = new Point(180, 384);
            cancel.DialogResult = DialogResult.Cancel;
            Controls.Add(save);
            Controls.Add(cancel);
            CancelButton = cancel;
        }
    }
}
