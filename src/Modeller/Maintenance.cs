/*
 * Makes a server-side database backup and performs the new-season reset. Both call Session.Demand
 * first, throw when there is no connection, and write an audit row only after they succeed.
 * StudentCount and LastBackup supply what a screen needs before a reset: how many students it
 * would remove and when this machine last made a backup.
 */
using System;
using System.Data.SqlClient;

namespace OBDAREN.Modeller {
    // نسخ احتياطي للقاعدة وبدء موسم جديد
    internal static class Maintenance
    {
        // النسخة تنكتب على قرص الخادم في مسار النسخ الافتراضي
        public static string Backup()
        {
            Session.Demand();

            using (Connection con = new Connection())
            {
                if (!con.connection()) throw new InvalidOperationException("لا يوجد اتصال بقاعدة البيانات");

                // The database name is taken from the open connection, so the backup covers
                // whichever database the connection string points to.
                string database = con.con.Database;
                // The SQL builds the path on the server's disk as <dir>\<db>_<stamp>.bak. It uses
                // the default backup path, falls back to the data path, and adds a trailing
                // backslash if missing. copy_only leaves the normal backup chain alone, and init
                // overwrites a file with the same name.
                SqlCommand cmd = new SqlCommand(
                    "declare @dir nvarchar(260) = cast(serverproperty('InstanceDefaultBackupPath') as nvarchar(260)); " +
                    // فاضية لو الخادم ما فيه مسار نسخ افتراضي
                    "if @dir is null set @dir = cast(serverproperty('InstanceDefaultDataPath') as nvarchar(260)); " +
                    "if right(@dir, 1) <> '\\' set @dir = @dir + '\\'; " +
                    "declare @path nvarchar(400) = @dir + @db + '_' + @stamp + '.bak'; " +
                    "backup database @db to disk = @path with copy_only, init; " +
                    "select @path;", con.con);
                // 900 seconds, so a large database has up to 15 minutes to finish the backup.
                cmd.CommandTimeout = 900;
                cmd.Parameters.AddWithValue("@db", database);
                cmd.Parameters.AddWithValue("@stamp", DateTime.Now.ToString("yyyyMMdd_HHmmss"));

                string path = Convert.ToString(cmd.ExecuteScalar());
                // وقت آخر نسخة يتسجل محلياً
                LocalSettings.Set("LastBackup", DateTime.Now.ToString("yyyy-MM-dd HH:mm"));

                Audit.Log("نسخة احتياطية", null, path);

                return path;
            }
        }

        /// <summary>
        /// Returns 0 both when there is no connection and when the table is empty. A query error is
        /// not caught and reaches the caller.
        /// </summary>
        public static int StudentCount()
        {
            using (Connection con = new Connection())
            {
                if (!con.connection()) return 0;
                return Convert.ToInt32(new SqlCommand("select count(*) from students", con.con).ExecuteScalar());
            }
        }

        // وقت آخر نسخة احتياطية من هذا الجهاز
        public static string LastBackup => LocalSettings.Get("LastBackup", "");

        // موسم جديد: يحذف الطلبة كلهم (وكل ما يتبعهم) ويرجّع الرقم التسلسلي للبداية. المدفوعات بتنمسح معهم
        public static int StartNewSeason(int firstCounter)
        {
            Session.Demand();

            using (Connection con = new Connection())
            {
                if (!con.connection()) throw new InvalidOperationException("لا يوجد اتصال بقاعدة البيانات");

                // The count, every delete and the counter reset run inside this one transaction,
                // so either all of them apply or none do.
                SqlTransaction transaction = con.con.BeginTransaction();
                try
                {
                    int removed = Convert.ToInt32(new SqlCommand("select count(*) from students", con.con, transaction).ExecuteScalar());

                    // The tables are emptied in this order, with students last.
                    string[] tables = { "expiration", "other_payments", "payments", "students" };
                    for (int i = 0; i < tables.Length; i++)
                    {
                        SqlCommand cmd = new SqlCommand("delete from " + tables[i], con.con, transaction);
                        cmd.CommandTimeout = 600;
                        cmd.ExecuteNonQuery();
                    }

                    // Every department row gets the same starting value, since there is no where
                    // clause.
                    SqlCommand counter = new SqlCommand("update department set last_inserted_id = @first", con.con, transaction);
                    counter.Parameters.AddWithValue("@first", firstCounter);
                    counter.ExecuteNonQuery();

                    transaction.Commit();

                    // Logged after Commit, so the audit row exists only when the reset applied.
                    // Audit.Log swallows its own errors, so it cannot undo the commit.
                    Audit.Log("بدء موسم جديد", null, "عدد الطلبة المحذوفين: " + removed + " - بداية التسلسل: " + firstCounter);

                    return removed;
                }
                catch (Exception)
                {
                    // A failed rollback is ignored so that the original exception is the one
                    // rethrown.
                    try { transaction.Rollback(); } catch (Exception) { }
                    throw;
                }
            }
        }
    }
}
