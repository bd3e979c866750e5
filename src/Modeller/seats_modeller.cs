/*
 * Reads and maintains rows of the seats table, where each row holds a capacity (seats_no) for one
 * combination of department, study type, branch and acceptance channel. The class is both the row
 * object, filled through its string properties, and the data-access entry point: its methods open
 * a Connection, run parameterised SQL and close it. The read methods return ArrayLists of new
 * seats_modeller instances held in the shared seats_array field, while get_usage counts the
 * students occupying each slot. add_seats and update_seats first look for an existing row with the
 * same four-part combination and write only when none is found. Every write method calls
 * Session.Demand before touching the database and calls Audit.Log after a write succeeds.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;

namespace OBDAREN.Modeller
{
    class seats_modeller
    {
        /// <summary>
        /// Shared by get_all_seats, get_seats_by_search, add_seats and update_seats, each of which
        /// clears it first. The two read methods return this same list, so a later call on the same
        /// instance empties and refills a list the caller still holds.
        /// </summary>
        ArrayList seats_array = new ArrayList();
        /// <summary>
        /// These properties hold one seats row as text; s_id is seats.id and seats_no is the
        /// capacity, both kept as the reader's ToString gives them.
        /// </summary>
        public string s_id { get; set; }
        public string department_id { get; set; }
        public string channel_name { get; set; }
        public string department_name { get; set; }
        public string study_type { get; set; }
        public string branch_id { get; set; }
        public string branch_name { get; set; }
        public string seats_no { get; set; }

        // Occupied-seat count per (dept, study_type, branch, channel) slot.
        // Key = seats.id. Counts distinct insehab=0 students with is_active=0, activation=1.
        public Dictionary<string, int> get_usage()
        {
            Dictionary<string, int> d = new Dictionary<string, int>();
            using (Connection s_c = new Connection())
            {
                // If no connection opens, the empty dictionary is returned, so callers see no keys
                // rather than zero counts. On a query error DbError.Report is called, and the rows
                // already read are returned.
                if (s_c.connection() == false) { return d; }
                try
                {
                    // The left join keeps every seats row, and count(distinct s.id) ignores the
                    // null s.id of an unmatched join, so a slot with no matching students appears
                    // with a count of 0.
                    SqlCommand cmd = new SqlCommand(
                        "select t.id, count(distinct s.id) from seats t " +
                        "left join students s on " +
                        "s.department_id = t.department_id " +
                        "and s.study_type = t.study_type " +
                        "and s.branch_id = t.branch_id " +
                        "and s.acceptance_channel_id = t.acceptance_channel " +
                        "and s.is_active = 0 and s.activation = 1 and s.insehab = 0 " +
                        "group by t.id", s_c.con);
                    using (SqlDataReader r = cmd.ExecuteReader())
                    {
                        while (r.Read()) d[r[0].ToString()] = Convert.ToInt32(r[1]);
                    }
                }
                catch (Exception ex) { DbError.Report(ex); }
            }
            return d;
        }

        /// <summary>
        /// Lists every seats row with its channel, department and branch names. The inner joins
        /// drop any seats row whose department_id, branch_id or acceptance_channel has no match in
        /// its lookup table. If no connection opens, the cleared, empty list is returned. There is
        /// no try/catch, so a query error reaches the caller.
        /// </summary>
        public ArrayList get_all_seats()
        {
            seats_array.Clear();
            using (Connection s_c = new Connection())
            {

                if (s_c.connection() == true)
                {

                    SqlCommand cmd = new SqlCommand("Select acceptance_channels.name as acc_name, seats.id as s_id,branches.branch as b_name, department.name as d_name,seats.department_id as s_department_id,seats.study_type as s_study_type, seats.branch_id as s_branch_id, seats.seats_no as s_seats_no from seats " +
                                                    "inner join department on department.id = seats.department_id " +
                                                    "inner join branches on branches.id = seats.branch_id " +
                                                    "inner join acceptance_channels on acceptance_channels.id = seats.acceptance_channel",
                                                    s_c.con);

                    using (SqlDataReader r = cmd.ExecuteReader())
                    {

                        while (r.Read())
                        {

                            seats_modeller m = new seats_modeller();
                            m.s_id = r["s_id"].ToString();
                            m.channel_name = r["acc_name"].ToString();
                            m.department_id = r["s_department_id"].ToString();
                            m.department_name = r["d_name"].ToString();
                            m.branch_id = r["s_branch_id"].ToString();
                            m.branch_name = r["b_name"].ToString();
                            m.study_type = r["s_study_type"].ToString();
                            m.seats_no = r["s_seats_no"].ToString();

                            seats_array.Add(m);


                        }
                    }

                    s_c.con.Close();
                }
                return seats_array;
            }
        }


        /// <summary>
        /// Uses the same columns and joins as get_all_seats, narrowed by up to three filters. Only
        /// an empty string skips a filter; any other value, including null, adds its clause.
        /// </summary>
        public ArrayList get_seats_by_search(string channel_id,string dep_id, string branch_id)
        {
            seats_array.Clear();
            using (Connection s_c = new Connection())
            {
                string base_str = "";
                string channel_query = "";
                string dep_query = "";
                string branch_query = "";
                // The always-true condition lets every filter begin with "and", so the WHERE
                // clause stays valid whether none or all three filters apply. For channel "3", dep
                // "" and branch "7" it becomes " seats.id > 0  and seats.acceptance_channel
                // =@channel_id and seats.branch_id =@branch_id".
                base_str = " seats.id > 0 ";
                if(channel_id != "")
                {
                    channel_query = " and seats.acceptance_channel =@channel_id";
                }
                if (dep_id != "")
                {
                    dep_query = " and seats.department_id =@dep_id";
                }
                if (branch_id != "")
                {
                    branch_query = " and seats.branch_id =@branch_id";
                }

                var query = string.Format("{0}{1}{2}{3}", base_str, channel_query, dep_query, branch_query);
                Console.WriteLine(query);
                if (s_c.connection() == true)
                {

                    SqlCommand cmd = new SqlCommand("Select acceptance_channels.name as acc_name,seats.id as s_id,branches.branch as b_name, department.name as d_name,seats.department_id as s_department_id,seats.study_type as s_study_type, seats.branch_id as s_branch_id, seats.seats_no as s_seats_no from seats " +
                                                    "inner join department on department.id = seats.department_id " +
                                                    "inner join branches on branches.id = seats.branch_id " +
                                                    "inner join acceptance_channels on acceptance_channels.id = seats.acceptance_channel where " + query,
                                                    s_c.con);
                    // All three parameters are added every time, even when their clause was left
                    // out; the filter values reach SQL only as parameters, never as part of the
                    // command text.
                    cmd.Parameters.AddWithValue("@branch_id", branch_id);
                    cmd.Parameters.AddWithValue("@dep_id", dep_id);
                    cmd.Parameters.AddWithValue("@channel_id", channel_id);
                    using (SqlDataReader r = cmd.ExecuteReader())
                    {
                        while (r.Read())
                        {

                            seats_modeller m = new seats_modeller();
                            m.s_id = r["s_id"].ToString();
                            m.channel_name = r["acc_name"].ToString();
                            m.department_id = r["s_department_id"].ToString();
                            m.department_name = r["d_name"].ToString();
                            m.branch_id = r["s_branch_id"].ToString();
                            m.branch_name = r["b_name"].ToString();
                            m.study_type = r["s_study_type"].ToString();
                            m.seats_no = r["s_seats_no"].ToString();

                            seats_array.Add(m);


                        }
                    }

                    s_c.con.Close();
                }
                return seats_array;
            }
        }

        /// <summary>
        /// Returns the new identity on insert. Returns -1 when the same department, study type,
        /// branch and channel combination already exists (after the message is shown). Returns 0
        /// when no connection opens or the insert fails.
        /// </summary>
        public int add_seats(string department_id, string study_type, string branch_id, string seats_no,string acceptance_channel)
        {
            // The duplicate check matches on all four columns, not on seats_no, and runs as a
            // separate statement from the insert. Any row it finds sets v to -1 and fills
            // seats_array, and the list's count decides whether the insert runs.
            Session.Demand();
            seats_array.Clear();
            using (Connection s_c = new Connection())
            {
                int v = 0;
                if (s_c.connection() == true)
                {

                    SqlCommand cmd = new SqlCommand("Select id from seats where department_id=@department_id and study_type=@study_type and branch_id=@branch_id and acceptance_channel=@acceptance_channel", s_c.con);
                    cmd.Parameters.AddWithValue("@department_id", department_id);
                    cmd.Parameters.AddWithValue("@study_type", study_type);
                    cmd.Parameters.AddWithValue("@branch_id", branch_id);
                    cmd.Parameters.AddWithValue("@acceptance_channel", acceptance_channel);
                    using (SqlDataReader r = cmd.ExecuteReader())
                    {
                        while (r.Read())
                        {
                            seats_modeller m = new seats_modeller();
                            m.s_id = r["id"].ToString();
                            seats_array.Add(m);
                            v = -1;
                        }
                    }

                }
                // The list is also empty when the first connection failed; s_c.connection() is
                // then called again, and 0 is returned if that fails too.
                if (seats_array.Count == 0)
                {
                    try
                    {
                        if (s_c.connection() == true)
                        {
                            string query = "insert into seats (department_id,study_type,branch_id,seats_no,  acceptance_channel)" +
                                "values(@p1,@p2,@p3,@p4,@p5); SELECT SCOPE_IDENTITY();";
                            s_c.cmd = new SqlCommand(query, s_c.con);

                            s_c.cmd.Parameters.AddWithValue("@p1", department_id);
                            s_c.cmd.Parameters.AddWithValue("@p2", study_type);
                            s_c.cmd.Parameters.AddWithValue("@p3", branch_id);
                            s_c.cmd.Parameters.AddWithValue("@p4", seats_no);
                            s_c.cmd.Parameters.AddWithValue("@p5", acceptance_channel);
                            s_c.cmd.CommandType = CommandType.Text;
                            v = Convert.ToInt32(s_c.cmd.ExecuteScalar());
                            // If ExecuteScalar throws, this audit call is skipped, DbError.Report
                            // is called and 0 is returned.
                            Audit.Log("اضافة مقاعد", null, "القسم " + department_id + " - العدد " + seats_no);
                            if (s_c.con.State == ConnectionState.Open) {
s_c.con.Close(); }
                            return v;
                        }
                    }
                    catch (Exception ex) { DbError.Report(ex); }
                }

                else
                {
                    // Only this duplicate path shows a message, and v is -1 here.
                    MessageDialog.Show("المعلومات مضافة مسبقا, يمكنك التعديل");
                }

                return v;
            }
        }
        public int update_seats(string seats_id, string department_id, string study_type, string branch_id, string acceptance_channel)
        {
            // Returns 1 when a seats row already has the requested combination, 2 after the update
            // runs, and 0 when no connection opens or the update throws. The clash check does not
            // exclude seats_id, so resubmitting a row's current combination unchanged matches that
            // row itself and returns 1 without updating. seats_no is not changed here;
            // update_seats_number changes it.
            Session.Demand();
            seats_array.Clear();
            using (Connection s_c = new Connection())
            {
                int v = 0;
                if (s_c.connection() == true)
                {

                    SqlCommand cmd = new SqlCommand("Select * from seats where department_id=@department_id and study_type=@study_type and branch_id=@branch_id and acceptance_channel=@acceptance_channel", s_c.con);
                    cmd.Parameters.AddWithValue("@department_id", department_id);
                    cmd.Parameters.AddWithValue("@study_type", study_type);
                    cmd.Parameters.AddWithValue("@branch_id", branch_id);
                    cmd.Parameters.AddWithValue("@acceptance_channel", acceptance_channel);
                    using (SqlDataReader r = cmd.ExecuteReader())
                    {
                        while (r.Read())
                        {
                            seats_modeller m = new seats_modeller();
                            m.s_id = r["id"].ToString();
                            r["department_id"].ToString();
                            r["study_type"].ToString();
                            r["branch_id"].ToString();
                            r["acceptance_channel"].ToString();
                            seats_array.Add(m);
                            v = 1;
                        }
                    }

                }
                if (seats_array.Count == 0)
                {
                    try
                    {
                        if (s_c.connection() == true)
                        {
                            string query = "update seats set department_id = @p1,study_type = @p2,branch_id= @p3,  acceptance_channel = @p5 where id =@seats_id";
                            s_c.cmd = new SqlCommand(query, s_c.con);
                            s_c.cmd.Parameters.AddWithValue("@seats_id", seats_id);
                            s_c.cmd.Parameters.AddWithValue("@p1", department_id);
                            s_c.cmd.Parameters.AddWithValue("@p2", study_type);
                            s_c.cmd.Parameters.AddWithValue("@p3", branch_id);
                            s_c.cmd.Parameters.AddWithValue("@p5", acceptance_channel);
                            s_c.cmd.CommandType = CommandType.Text;
                            s_c.cmd.ExecuteNonQuery();
                            s_c.con.Close();
                            // v is set to 2 without checking ExecuteNonQuery's affected-row count,
                            // so an id that matches no row also gives 2.
                            v = 2;
                            Audit.Log("تعديل مقاعد", null, "رقم السجل: " + seats_id);
                        }
                    }
                    catch (Exception ex) { DbError.Report(ex); }
                }

                
                return v;
            }
        }

        public int update_seats_number(string seats_id, string new_number)
        {
            // Changes only the capacity of one row, with no duplicate check. Returns 2 once the
            // statement runs, whatever the affected-row count, and 0 if no connection opens or the
            // statement throws.
            Session.Demand();
            seats_array.Clear();
            using (Connection s_c = new Connection())
            {
                int v = 0;
                try
                {
                    if (s_c.connection() == true)
                    {
                        string query = "update seats set seats_no = @p4  where id =@seats_id";
                        s_c.cmd = new SqlCommand(query, s_c.con);
                        s_c.cmd.Parameters.AddWithValue("@seats_id", seats_id);
                        s_c.cmd.Parameters.AddWithValue("@p4", new_number);
                        s_c.cmd.CommandType = CommandType.Text;
                        s_c.cmd.ExecuteNonQuery();
                        s_c.con.Close();
                        v = 2;
                        Audit.Log("تعديل عدد المقاعد", null, "رقم السجل: " + seats_id + " - العدد " + new_number);
                    }
                }
                catch (Exception ex) { DbError.Report(ex); }


                return v;
            }
        }

        public int delete_seats(string seat_id)
        {
            // Returns ExecuteNonQuery's affected-row count: positive when a row was deleted, 0
            // when no row has that id. Audit.Log is called only in the first case. There is no
            // try/catch, so any exception from the connection or the delete reaches the caller.
            Session.Demand();
            using (Connection s_c = new Connection())
            {
                s_c.connection();
                string query = "delete from seats where id =@p1";
                s_c.cmd = new SqlCommand(query, s_c.con);
                s_c.cmd.Parameters.AddWithValue("@p1", seat_id);
                s_c.cmd.CommandType = CommandType.Text;
                s_c.cmd.CommandType = CommandType.Text;
                int i = s_c.cmd.ExecuteNonQuery();
                if (i > 0) { Audit.Log("حذف مقاعد", null, "رقم السجل: " + seat_id); }
                return i;
            }
        }
    }
}
