using System;
using System.Data.SqlClient;

namespace OBDAREN.Modeller
{
    class Connection : IDisposable
    {
        public SqlConnection con;
        public SqlCommand cmd;

        // لما تكون true، أخطاء الاتصال ما تعرض نافذة وتنحفظ حتى يعرضها خيط الواجهة. لكل خيط قيمته
        [ThreadStatic] public static bool SilentErrors;

        // يحاول مرتين قبل ما يبلّغ بالخطأ
        public bool connection()
        {
            // Two attempts are made. Only the second failure is reported.
            for (int attempt = 1; attempt <= 2; attempt++)
            {
                try
                {
                    con = new SqlConnection(AppConfig.ConnectionString);
                    con.Open();
                    return true;
                }
                catch (Exception ex)
                {
                    // A failed connection is disposed so con is never left holding one that did
                    // not open.
                    if (con != null) con.Dispose();
                    con = null;

                    if (attempt == 2)
                    {
                        // The raw reason is kept here, while the user sees only a generic message.
                        LastError = ex.Message;
                        DbError.Report("لا يوجد اتصال بقاعدة البيانات");
                        return false;
                    }
                }
            }
            return false;
        }
        // سبب آخر فشل في الاتصال
        public string LastError { get; private set; }

        // يغلق الأمر والاتصال
        public void Dispose()
        {
            // cmd is disposed only if a caller has assigned it.
            if (cmd != null) { cmd.Dispose(); cmd = null; }
            if (con != null) { con.Dispose(); con = null; }
        }
    }
}
