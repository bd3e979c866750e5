/*
 * Reads colleges, departments and open_close rows into lists of dep_modeller, sets the flag on an
 * open_close row, and looks up the flag for a department and study type. The lists are instance
 * fields that are cleared on every call. get_deps and get_open_close share one list, so calling
 * either replaces the contents the other returned. The update calls Session.Demand and writes an
 * audit entry. Only get_flag_by_dep_id catches query errors; the other methods let them reach the
 * caller.
 */
using System;
using System.Collections;
using System.Data.SqlClient;
using OBDAREN.Properties;

namespace OBDAREN.Modeller
{
    class dep_modeller
    {
        public string id {get;set;}
        public string dep_name { get; set; }
        public string amount { get; set; }
        public string col_dep_id { get; set; }
        public string flag { get; set; }
        public string study_type { get; set; }
        public string col_id { get; set; }
        public string col_name { get; set; }

        /// <summary>
        /// Shared by get_deps and get_open_close; a list returned by one is emptied and refilled
        /// when the other is called on the same instance.
        /// </summary>
        ArrayList  dep_array_list = new ArrayList();
        ArrayList  col_array_list = new ArrayList();

        /// <summary>
        /// Ordered by name descending. Only col_id and col_name are filled.
        /// </summary>
        public ArrayList get_colleges()
        {
            col_array_list.Clear();
            using (Connection s = new Connection())
            {
                if (s.connection())
                {
                    SqlCommand sql = new SqlCommand("Select * from colleges  order by name DESC" , s.con );
                   
                    using (SqlDataReader reader = sql.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            dep_modeller mod = new dep_modeller();
                           
                            mod.col_id = reader["id"].ToString();
                            mod.col_name = reader["name"].ToString();
                          
                            col_array_list.Add(mod);
                        }
                    }
                    s.con.Close();
                }
                return col_array_list;
            }
        }

        /// <summary>
        /// Ordered by name descending. amount and college_id are kept as strings, so callers must
        /// parse amount themselves.
        /// </summary>
        public ArrayList get_deps()
        {
            dep_array_list.Clear();
            using (Connection s = new Connection())
            {
                if (s.connection())
                {

                    // Department rows fill id, dep_name, amount and col_dep_id; flag and
                    // study_type stay null.
                    SqlCommand sql = new SqlCommand("Select * from department order by name DESC", s.con);

                    using (SqlDataReader reader = sql.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            dep_modeller mod = new dep_modeller();
                            mod.id = reader["id"].ToString();
                            mod.dep_name = reader["name"].ToString();
                            mod.amount = reader["amount"].ToString();
                            mod.col_dep_id = reader["college_id"].ToString();
                            dep_array_list.Add(mod);
                        }
                    }
                    s.con.Close();
                }
                return dep_array_list;
            }
        }
      

        /// <summary>
        /// Each open_close row puts its name column into dep_name, along with id, flag and
        /// study_type, in the list it shares with get_deps.
        /// </summary>
        public ArrayList get_open_close()
        {
            dep_array_list.Clear();
            using (Connection s = new Connection())
            {
                if (s.connection())
                {
                    SqlCommand sql = new SqlCommand("Select * from open_close order by name DESC", s.con);

                    using (SqlDataReader reader = sql.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            dep_modeller mod = new dep_modeller();
                            mod.id = reader["id"].ToString();
                            mod.dep_name = reader["name"].ToString();
                            mod.flag = reader["flag"].ToString();
                            mod.study_type = reader["study_type"].ToString();
                            dep_array_list.Add(mod);
                        }
                    }
                    s.con.Close();
                }
                return dep_array_list;
            }
        }
        /// <summary>
        /// Returns 1 once the update command has run and 0 when there is no connection. Because x
        /// is set whether or not any row had that id, a 1 does not mean a row changed.
        /// </summary>
        public int update_open_close(string record ,string value)
        {
            Session.Demand();

            using (Connection s = new Connection())
            {
                int x = 0;
                if (s.connection())
                {
                    SqlCommand sql = new SqlCommand("update open_close set flag  =@value where id =@record", s.con);
                    sql.Parameters.AddWithValue("@record", record);
                    sql.Parameters.AddWithValue("@value", value);
                 

                    // ExecuteReader runs the UPDATE and returns a reader with no rows. The audit
                    // call inside opens its own connection, so it does not use this one.
                    using (SqlDataReader reader = sql.ExecuteReader())
                    {
                        x = 1;
                        // غلق أو فتح القسم يتسجل في سجل العمليات
                        Audit.Log(value == "1" ? "غلق قسم" : "فتح قسم", null, "رقم السجل: " + record);
                    }
                    s.con.Close();
                }
                return x;
            }
        }


        /// <summary>
        /// Returns the flag for the given department and study type. If several rows match, the
        /// last one read wins. No match, no connection or a reported query error all return "".
        /// </summary>
        public string get_flag_by_dep_id(string dep_id_value , string study_type)
        {
            using (Connection s = new Connection())
            {
                string flag = "";
                if (s.connection())
                {
                    try
                    {
                        // Both values are passed as string parameters, so a caller that supplies
                        // an id in a different form from the stored one gets no match and an empty
                        // flag.
                        SqlCommand sql = new SqlCommand("SELECT flag FROM open_close WHERE dep_id =@dep_id_value and study_type =@study_type", s.con);
                        sql.Parameters.AddWithValue("@dep_id_value", dep_id_value);
                        sql.Parameters.AddWithValue("@study_type", study_type);
                        using (SqlDataReader reader = sql.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                flag = reader["flag"].ToString();
                            }
                        }
                        s.con.Close();
                    }
                    catch (Exception ex) { DbError.Report(ex); }
                }
                return flag;
            }
        }
    }
}
