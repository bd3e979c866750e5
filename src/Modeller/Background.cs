using System;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace OBDAREN.Modeller {
    // شغّل عملية قاعدة بيانات في خيط خلفي حتى لا يتجمد الواجهة.
    internal static class Background
    {
        public static async Task<T> Run<T>(Func<T> query)
        {
            // The query runs on a pool thread, so the silent flag must be set there, because it is
            // per thread.
            T result = await Task.Run(() =>
            {
                // الخطأ هنا يتأجل، فـ DbError.Report لا يعرض نافذة من الخيط الخلفي ويعرضها خيط الواجهة بعد الانتهاء
                Connection.SilentErrors = true;
                // Reset in finally so the pooled thread is not left silent for later work.
                try { return query(); } finally { Connection.SilentErrors = false; }
            });

            // Runs back on the UI thread after the await, where a dialog can be shown.
            string pending = DbError.TakePending();
            if (pending != null)
                MessageDialog.Show(pending, "خطأ", MessageBoxButtons.OK, MessageBoxIcon.Error);

            return result;
        }
    }
}
