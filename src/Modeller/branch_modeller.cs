/*
 * Loads three lookup lists, cities, branches and acceptance channels, as ArrayLists of
 * branch_modeller objects that fill only the fields for their own table. Each getter clears and
 * refills its own list field, so repeated calls on one instance return the same list object with
 * new contents. When the connection fails the list comes back empty after Connection has reported
 * the error. Query errors are not caught and reach the caller.
 */
using System.Collections;
using System.Data.SqlClient;

namespace OBDAREN.Modeller
{
    class branch_modeller
    {
        public string id                { get; set; }
        public string branch_name       { get; set; }
        public string channel_name      { get; set; }
        public string city_id           { get; set; }
        public string city_name         { get; set; }

        /// <summary>
        /// These lists belong to the instance and are reused across calls; callers holding a
        /// returned list see it change on the next call.
        /// </summary>
        ArrayList branch_array_list  = new ArrayList();
        ArrayList channel_array_list = new ArrayList();
        ArrayList city_array_list    = new ArrayList();

        /// <summary>
        /// Fills only city_id and city_name; the other properties stay null.
        /// </summary>
        public ArrayList get_city()
        {
            city_array_list.Clear();
            using (Connection s = new Connection())
            {
                if (s.connection())
                {
                    SqlCommand sql = new SqlCommand("Select * from cities", s.con);

                    using (SqlDataReader reader = sql.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            branch_modeller mod = new branch_modeller();
                            mod.city_id   = reader["city_id"].ToString();
                            mod.city_name = reader["city_name"].ToString();
                            city_array_list.Add(mod);
                        }
                    }
                    // Closed explicitly here, although disposing the Connection at the end of the
                    // using block would close it too.
                    s.con.Close();
                }
                return city_array_list;
            }
        }

        /// <summary>
        /// The branches table's branch column goes into branch_name, and id into id.
        /// </summary>
        public ArrayList get_branches()
        {
            branch_array_list.Clear();
            using (Connection s = new Connection())
            {
                if (s.connection())
                {
                    SqlCommand sql = new SqlCommand("Select * from branches", s.con);

                    using (SqlDataReader reader = sql.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            branch_modeller mod = new branch_modeller();
                            mod.id          = reader["id"].ToString();
                            // The column name differs from the property name, so a rename on
                            // either side must update this mapping.
                            mod.branch_name = reader["branch"].ToString();
                            branch_array_list.Add(mod);
                        }
                    }
                    s.con.Close();
                }
                return branch_array_list;
            }
        }

        /// <summary>
        /// Reuses id for the channel id and puts the name column into channel_name.
        /// </summary>
        public ArrayList get_channels()
        {
            channel_array_list.Clear();
            using (Connection s = new Connection())
            {
                if (s.connection())
                {
                    SqlCommand sql = new SqlCommand("Select * from acceptance_channels", s.con);

                    using (SqlDataReader reader = sql.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            branch_modeller mod    = new branch_modeller();
                            mod.id                 = reader["id"].ToString();
                            mod.channel_name       = reader["name"].ToString();
                            channel_array_list.Add(mod);
                        }
                    }
                    s.con.Close();
                }
                return channel_array_list;
            }
        }
    }
}
