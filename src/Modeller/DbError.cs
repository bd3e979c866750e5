using System;
using System.IO;
using System.Windows.Forms;

namespace OBDAREN.Modeller {
    // كل رسائل أخطاء قاعدة البيانات تمر من هنا، والتفاصيل تنكتب في errors.log
    internal static class DbError
    {
        static readonly object sync = new object();
        /// <summary>
        /// Holds only one message, so a later silent error replaces an earlier one.
        /// </summary>
        static string pending;

        // آخر رسالة اتبينت
        public static string Last { get; private set; }

        public static void Report(Exception ex)
        {
            // الصلاحية رسالتها بالعربي، ما تضيع تحتها التفاصيل التقنية
            string message = ex is UnauthorizedAccessException
                ? ex.Message
                : "حدث خطأ في قاعدة البيانات، يرجى التواصل مع وحدة تكنولوجيا المعلومات" + Environment.NewLine + ex.Message;

            // Logged before the dialog so the file has the details while the modal window waits.
            Log(ex);
            Report(message);
        }

        public static void Report(string message)
        {
            // Set even when silent, so callers can read the message without a dialog.
            Last = message;

            // The flag is per thread, so this reads the calling thread's setting.
            if (Connection.SilentErrors)
            {
                lock (sync) { pending = message; }
                return;
            }

            MessageDialog.Show(message, "خطأ", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        // الرسالة اللي الخيط الخلفي بيبلّغ فيها، يجيبها خيط الواجهة ويبيّنها
        public static string TakePending()
        {
            lock (sync)
            {
                string message = pending;
                pending = null;
                return message;
            }
        }

        // اللوق ما لازم يكسّر البرنامج برضه
        static void Log(Exception ex)
        {
            try
            {
                string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "errors.log");
                // A null user id is written as "-".
                File.AppendAllText(path, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "  user " + (Session.UserId ?? "-") + Environment.NewLine + ex + Environment.NewLine + Environment.NewLine);
            }
            catch (Exception) { }
        }
    }
}
