/*
 * Computes the dashboard counters for one user from a single aggregate query over students. When
 * there is no connection the result is all zeros. A query error is reported through DbError, and
 * the stats object is returned with whatever values were set before the error.
 */
using System;
using System.Data.SqlClient;

namespace OBDAREN.Modeller {
    public class StudentDashboardStats
    {
        public int TotalAdded { get; set; }
        public int AddedToday { get; set; }
        public int TotalUpdated { get; set; }
        public int TotalActivated { get; set; }
        public int TotalVerified { get; set; }
        public int TotalRecords { get; set; }
        public double AverageAddedPerDay { get; set; }
    }

    public class StudentStatsService
    {
        /// <summary>
        /// One scan with conditional SUMs replaces seven separate queries. On an empty table every
        /// SUM is NULL while COUNT(*) is 0, which is why each column is read through Number.
        /// </summary>
        public StudentDashboardStats GetStats(int userId)
        {
            StudentDashboardStats stats = new StudentDashboardStats();

            using (Connection con = new Connection())
            {
                if (!con.connection()) return stats;

                try
                {
                    // DateTime.Today is midnight. The today window runs from today up to, but not
                    // including, tomorrow, so rows from any time today are counted.
                    DateTime today = DateTime.Today;

                    using (SqlCommand cmd = new SqlCommand(
                        "SELECT " +
                        "SUM(CASE WHEN [user_id] = @userId THEN 1 ELSE 0 END), " +
                        "SUM(CASE WHEN [user_id] = @userId AND [date] >= @today AND [date] < @tomorrow THEN 1 ELSE 0 END), " +
                        "SUM(CASE WHEN [update_user_id] = @userIdStr THEN 1 ELSE 0 END), " +
                        "SUM(CASE WHEN [activatior_id] = @userId AND [activation] = 1 THEN 1 ELSE 0 END), " +
                        "SUM(CASE WHEN [checker_id] = @userId AND [checked] = 1 THEN 1 ELSE 0 END), " +
                        "COUNT(*), " +
                        "SUM(CASE WHEN [user_id] = @userId AND [date] >= @last30Days THEN 1 ELSE 0 END) " +
                        "FROM [dbo].[students]", con.con))
                    {
                        cmd.Parameters.AddWithValue("@userId", userId);
                        // update_user_id is compared against the text form of the id, so it needs
                        // its own parameter alongside the integer one.
                        cmd.Parameters.AddWithValue("@userIdStr", userId.ToString());
                        cmd.Parameters.AddWithValue("@today", today);
                        cmd.Parameters.AddWithValue("@tomorrow", today.AddDays(1));
                        // The window starts 30 days before midnight today and has no upper bound,
                        // so it also includes today. The total is always divided by a flat 30: 45
                        // rows gives 1.5.
                        cmd.Parameters.AddWithValue("@last30Days", today.AddDays(-30));

                        using (SqlDataReader reader = cmd.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                stats.TotalAdded = Number(reader, 0);
                                stats.AddedToday = Number(reader, 1);
                                stats.TotalUpdated = Number(reader, 2);
                                stats.TotalActivated = Number(reader, 3);
                                stats.TotalVerified = Number(reader, 4);
                                stats.TotalRecords = Number(reader, 5);
                                stats.AverageAddedPerDay = Number(reader, 6) / 30.0;
                            }
                        }
                    }
                }
                catch (Exception ex) { DbError.Report(ex); }
            }

            return stats;
        }

        /// <summary>
        /// Maps NULL to 0 and converts any other value with Convert.ToInt32.
        /// </summary>
        private static int Number(SqlDataReader reader, int column)
        {
            return reader.IsDBNull(column) ? 0 : Convert.ToInt32(reader.GetValue(column));
        }
    }
}
