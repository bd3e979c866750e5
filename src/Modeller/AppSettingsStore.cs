/*
 * Reads and writes shared settings stored as name/value rows in the app_settings table, with the
 * constants giving the setting names in use. Get never throws or shows a dialog and returns "" on
 * any failure. Set needs Session.Demand and stores the value by updating the row, or inserting it
 * if it does not exist.
 */
using System;
using System.Data.SqlClient;

namespace OBDAREN.Modeller {
    // إعدادات مشتركة يقراها كل الأجهزة من الجدول app_settings، مثل UpdateUrl و LatestVersion
    internal static class AppSettingsStore
    {
        public const string LatestVersion = "LatestVersion";
        public const string UpdateUrl = "UpdateUrl";
        public const string UpdateNotes = "UpdateNotes";
        public const string UpdateMandatory = "UpdateMandatory";

        /// <summary>
        /// Turns on the per-thread silent flag so a connection failure is queued instead of shown.
        /// A missing row or NULL value comes back as "", because Convert.ToString gives "" for null
        /// and DBNull. The finally block throws away the queued message and restores the flag the
        /// caller had.
        /// </summary>
        public static string Get(string name)
        {
            bool wasSilent = Connection.SilentErrors;
            Connection.SilentErrors = true;
            try
            {
                using (Connection con = new Connection())
                {
                    if (!con.connection()) return "";

                    SqlCommand cmd = new SqlCommand("select value from app_settings where name =@name", con.con);
                    cmd.Parameters.AddWithValue("@name", name);
                    return Convert.ToString(cmd.ExecuteScalar());
                }
            }
            catch (Exception) { return ""; }
            finally
            {
                // رسالة الخطأ الصامتة تنرمى، ويرجع الصمت للحالة اللي كان فيها
                DbError.TakePending();
                Connection.SilentErrors = wasSilent;
            }
        }

        /// <summary>
        /// Throws InvalidOperationException when the connection fails, after Connection has already
        /// reported the error.
        /// </summary>
        public static void Set(string name, string value)
        {
            Session.Demand();

            using (Connection con = new Connection())
            {
                if (!con.connection()) throw new InvalidOperationException("لا يوجد اتصال بقاعدة البيانات");

                // Updates first and inserts only when no row was updated, so one call both creates
                // and overwrites a setting; a null value is stored as "".
                SqlCommand cmd = new SqlCommand("update app_settings set value =@value, updated_at = sysdatetime() where name =@name; if @@rowcount = 0 insert into app_settings (name, value) values (@name, @value);", con.con);
                cmd.Parameters.AddWithValue("@name", name);
                cmd.Parameters.AddWithValue("@value", value ?? "");
                cmd.ExecuteNonQuery();
            }
        }
    }
}
