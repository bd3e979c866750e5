/*
 * Writes rows to audit_log and reads them back for the log screen. Log swallows every error
 * silently, so a failed log never interrupts the operation being recorded. Recent joins users to
 * show names, and it reports query errors through DbError.
 */
using System;
using System.Data;
using System.Data.SqlClient;

namespace OBDAREN.Modeller {
    // سجل العمليات. فشل التسجيل ما يوقف العملية الأصلية، والرسالة ما تطلع أثناء التسجيل
    internal static class Audit
    {
        /// <summary>
        /// Uses the same silent pattern as AppSettingsStore.Get: no connection or a failed insert
        /// just returns. Any queued error message is discarded and the caller's silent flag is put
        /// back.
        /// </summary>
        public static void Log(string action, string studentId = null, string details = null)
        {
            bool wasSilent = Connection.SilentErrors;
            Connection.SilentErrors = true;
            try
            {
                using (Connection con = new Connection())
                {
                    if (!con.connection()) return;

                    SqlCommand cmd = new SqlCommand("insert into audit_log (user_id, action, student_id, details, machine) " +
                        "values (@user, @action, @student, @details, @machine)", con.con);
                    // Session.UserId is a string, so a null or non-numeric value stores a NULL
                    // user_id.
                    cmd.Parameters.AddWithValue("@user", int.TryParse(Session.UserId, out int userId) ? (object)userId : DBNull.Value);
                    cmd.Parameters.AddWithValue("@action", action);
                    cmd.Parameters.AddWithValue("@student", (object)studentId ?? DBNull.Value);
                    // Details longer than 400 characters are cut down to the first 400, so a
                    // 450-character text keeps characters 0 to 399.
                    cmd.Parameters.AddWithValue("@details", details != null ? (object)(details.Length > 400 ? details.Substring(0, 400) : details) : DBNull.Value);
                    cmd.Parameters.AddWithValue("@machine", Environment.MachineName);
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception) { }
            finally
            {
                DbError.TakePending();
                Connection.SilentErrors = wasSilent;
            }
        }

        // لشاشة السجل
        public static DataTable Recent(string keyword, int limit)
        {
            // Returns an empty table when there is no connection. On a query error it reports the
            // error and returns whatever was filled.
            DataTable table = new DataTable();

            using (Connection con = new Connection())
            {
                if (!con.connection()) return table;

                try
                {
                    // A keyword that is empty after trimming matches every row. Otherwise it
                    // matches an exact student_id, or a substring in the action, user name or
                    // details. Rows come newest id first, at most @limit of them.
                    SqlCommand cmd = new SqlCommand("select top (@limit) a.at, isnull(u.fullname, '') as user_name, a.action, " +
                        "isnull(a.student_id, '') as student_id, isnull(a.details, '') as details, isnull(a.machine, '') as machine " +
                        "from audit_log a left join users u on u.id = a.user_id " +
                        "where @keyword = '' or a.student_id = @keyword or a.action like N'%' + @keyword + N'%' " +
                        "or u.fullname like N'%' + @keyword + N'%' or a.details like N'%' + @keyword + N'%' " +
                        "order by a.id desc", con.con);
                    cmd.Parameters.AddWithValue("@limit", limit);
                    cmd.Parameters.AddWithValue("@keyword", (keyword ?? "").Trim());

                    using (SqlDataAdapter adapter = new SqlDataAdapter(cmd)) adapter.Fill(table);
                }
                catch (Exception ex) { DbError.Report(ex); }
            }

            return table;
        }
    }
}
