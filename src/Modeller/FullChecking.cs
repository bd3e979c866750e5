/*
 * Checks and updates seat capacity and student status in SQL Server for admission groups, where a
 * group is a department, study type, branch and acceptance channel. get_student_info loads a
 * student's group, get_seats reads that group's seat count, and all_checking_payment or
 * all_checking_activated count its paid or activated students. The add_upon_* and get_accroding_*
 * methods parse those strings as ints to produce 0/1/2 codes. activate_student_with_seat re-checks
 * capacity and updates inside one locked transaction. Each method that queries directly creates
 * its own Connection, and several return instance ArrayList fields that the next call clears and
 * refills.
 */
using System;
using System.Collections;
using System.Linq;
using System.Data.SqlClient;

namespace OBDAREN.Modeller
{
    class FullChecking
    {

        /// <summary>
        /// Filled by get_student_info and returned by reference. After their methods run,
        /// accroding_payment_arraylist and accroding_activation_arraylist point at this same list,
        /// so any later get_student_info call clears what earlier callers hold.
        /// </summary>
        ArrayList student_info = new ArrayList();
        public string student_id { get; set; }
        ArrayList not_expired_array_list = new ArrayList();
        ArrayList accroding_payment_arraylist = new ArrayList();
        ArrayList accroding_activation_arraylist = new ArrayList();
        /// <summary>
        /// Shared by getActiveGate and getAllGate. Both clear and refill this one list and return
        /// it, so a list from one call is replaced in place by the next call to either method.
        /// </summary>
        ArrayList ActiveGateArray = new ArrayList();

     


        /// <summary>
        /// Returns the is_active column of the setting row named 'restriction' as text, and with
        /// several matching rows the last one read wins. Returns an empty string when the row is
        /// missing, the connection fails, or the query throws, in which case the error goes to
        /// DbError.Report.
        /// </summary>
        public string is_restricted()
        {
            String is_active = "";
            using Connection cl = new Connection();
            if (cl.connection())
            {
                try
                {
                    SqlCommand cmdEvent = new SqlCommand("SELECT is_active from setting where indc_name='restriction'", cl.con);
                    using var dr = cmdEvent.ExecuteReader();
                    while (dr.Read())
                    {
                        is_active = dr["is_active"].ToString();
                    }
                    cl.con.Close();
                }
                catch (Exception ex)
                {
                    DbError.Report(ex);
                }
            }

            return is_active;
        }

        /// <summary>
        /// Builds a GatesModeller for each gate with is_active=1 and leaves is_active unset on
        /// those objects. The list is empty on connection failure or a reported error.
        /// </summary>
        public ArrayList getActiveGate()
        {
            ActiveGateArray.Clear();
            using Connection cl = new Connection();
            if (cl.connection())
            {
                try
                {
                    SqlCommand cmdEvent = new SqlCommand("SELECT gate_no, gate_name from acceptance_gates where is_active=1", cl.con);
                    using var dr = cmdEvent.ExecuteReader();
                    while (dr.Read())
                    {
                        var modeller = new GatesModeller();
                        modeller.gate_no = dr["gate_no"].ToString();
                        modeller.gate_name = dr["gate_name"].ToString();
                        ActiveGateArray.Add(modeller);
                    }
                    cl.con.Close();
                }
                catch (Exception ex)
                {
                    DbError.Report(ex);
                }
            }

            return ActiveGateArray;
        }

        /// <summary>
        /// Like getActiveGate but reads every gate and copies is_active as text, returning the same
        /// ActiveGateArray instance.
        /// </summary>
        public ArrayList getAllGate()
        {
            ActiveGateArray.Clear();
            using Connection cl = new Connection();
            if (cl.connection())
            {
                try
                {
                    SqlCommand cmdEvent = new SqlCommand("SELECT gate_no, gate_name,is_active from acceptance_gates", cl.con);
                    using var dr = cmdEvent.ExecuteReader();
                    while (dr.Read())
                    {
                        var modeller = new GatesModeller();
                        modeller.gate_no = dr["gate_no"].ToString();
                        modeller.gate_name = dr["gate_name"].ToString();
                        modeller.is_active= dr["is_active"].ToString();
                        ActiveGateArray.Add(modeller);
                    }
                    cl.con.Close();
                }
                catch (Exception ex)
                {
                    DbError.Report(ex);
                }
            }

            return ActiveGateArray;
        }



        /// <summary>
        /// Returns 0 when more than ten seats remain, 2 when ten or fewer remain (after showing the
        /// count in a dialog), and 1 when the activated count has reached the seat count. The full
        /// check runs last, so 1 overrides 2: seats 30 and activated 25 gives 5 left, a dialog and
        /// 2, while seats 30 and activated 30 gives a dialog and then 1. enter_students_info must
        /// hold a students_modeller at index 0.
        /// </summary>
        public int add_upon_activication(ArrayList enter_students_info)
        {
            String seat_number = "";
            String reserved_number = "";
            seat_number = get_seats(enter_students_info);
            reserved_number = all_checking_activated(enter_students_info);
            int result = 0;
            // get_seats returns "0" rather than empty when no seat row matches, so this branch is
            // skipped only when seats_no itself reads as empty. A "0" seat count shows the dialog
            // and ends in result 1.
            if (seat_number != "")
            {
                // int.Parse throws on a non-numeric seats_no, and nothing here catches it, so the
                // exception reaches the caller.
                int seat_number_int = int.Parse(seat_number);
                int reserved_number_int = int.Parse(reserved_number);

                int deff_num = seat_number_int - reserved_number_int;
                if (deff_num <= 10)
                {
                    MessageDialog.Show(deff_num.ToString() + " : عدد المقاعد المتبقية ");
                    result = 2;
                }
                if (reserved_number_int >= seat_number_int)
                {
                    result = 1;
                }

            }
            return result;
        }


        /// <summary>
        /// Uses the same codes as add_upon_activication but counts students with a payment row
        /// instead of activated ones. Seats 50 and paid 45 gives 5 left, a dialog and 2; paid 52
        /// gives -2, a dialog, then 1.
        /// </summary>
        public int add_upon_payment(ArrayList enter_students_info)
        {
            String seat_number = "";
            String reserved_number = "";
            seat_number = get_seats(enter_students_info);
            reserved_number = all_checking_payment(enter_students_info);
            int result = 0;
            if (seat_number != "")
            {
                int seat_number_int = int.Parse(seat_number);
                int reserved_number_int = int.Parse(reserved_number);

                int deff_num = seat_number_int - reserved_number_int;
                if (deff_num <= 10)
                {
                    MessageDialog.Show(deff_num.ToString() + " : عدد المقاعد المتبقية ");
                    result = 2;
                }

                if (reserved_number_int >= seat_number_int)
                {
                    result = 1;
                }

            }
            return result;
        }

        /// <summary>
        /// Returns the group fields of each student with this student_id and is_active=0, one
        /// students_modeller per row, in the shared student_info list. A student_id with no such
        /// row yields an empty list, and get_seats and the counters throw when they then index
        /// element 0.
        /// </summary>
        public ArrayList get_student_info(string student_id)
        {
            using Connection cl = new Connection();
            student_info.Clear();
            if (cl.connection())
            {
                try
                {
                    SqlCommand cmdEvent = new SqlCommand("SELECT department_id,study_type,branch_id,acceptance_channel_id from students where student_id=@student_id and is_active=0", cl.con);
                    cmdEvent.Parameters.AddWithValue("@student_id", student_id);
                    using var dr = cmdEvent.ExecuteReader();
                    while (dr.Read())
                    {
                        var modeller = new students_modeller();
                        modeller.department_id = dr["department_id"].ToString();
                        modeller.study_type = dr["study_type"].ToString();
                        modeller.branch_id = dr["branch_id"].ToString();
                        modeller.channel_id = dr["acceptance_channel_id"].ToString();
                        student_info.Add(modeller);
                    }
                    cl.con.Close();
                }
                catch (Exception ex)
                {

                    DbError.Report(ex);
                }

            }

            return student_info;
        }





        /// <summary>
        /// Returns 1 when the paid count does not exceed the seat count, 0 otherwise, and 2 when
        /// seats_no reads as empty.
        /// </summary>
        public int get_accroding_payment(string student_id)
        {
            accroding_payment_arraylist.Clear();
            String seat_no = "";
            String reserved_no = "";
            // After this assignment the field refers to student_info itself, not a copy.
            accroding_payment_arraylist = get_student_info(student_id);
            seat_no = get_seats(accroding_payment_arraylist);
            reserved_no = all_checking_payment(accroding_payment_arraylist);
            if (seat_no == "") return 2;
            int seat_no_int = int.Parse(seat_no);
            // With seats 40, a paid count of 40 returns 1 and 41 returns 0.
            if (int.Parse(reserved_no) <= seat_no_int)
            {
                return 1;
            }
            return 0;


        }


        /// <summary>
        /// Here 1 has the opposite sense from get_accroding_payment: it means the activated count
        /// has reached or passed the seat count (seats 40 with 40 activated gives 1, with 39 gives
        /// 0). A result of 0 means room is left, and 2 means seats_no read as empty.
        /// </summary>
        public int get_accroding_activation(string student_id)
        {
            String seat_no = "";
            String reserved_no = "";
            accroding_activation_arraylist = get_student_info(student_id);
            seat_no = get_seats(accroding_activation_arraylist);
            reserved_no = all_checking_activated(accroding_activation_arraylist);
            if (seat_no != "")
            {
                int seat_no_int = int.Parse(seat_no);
                if (int.Parse(reserved_no) >= seat_no_int)
                {
                    return 1;
                }
                return 0;
            }

            return 2;


        }


        /// <summary>
        /// Reads the group from element 0 of seats_info, which must be a students_modeller, and
        /// returns the first seats_no for that department, study type, branch and channel. Returns
        /// "0" when any group field is empty, when no seat row matches, or when the query throws; a
        /// NULL seats_no comes back as an empty string.
        /// </summary>
        public String get_seats(ArrayList seats_info)
        {
            using Connection cl = new Connection();
            cl.connection();
            String dep_id = "";
            String stype = "";
            String branch = "";
            String chnnel = "";

            dep_id = ((students_modeller)seats_info[0]).department_id;
            stype = ((students_modeller)seats_info[0]).study_type;
            branch = ((students_modeller)seats_info[0]).branch_id;
            chnnel = ((students_modeller)seats_info[0]).channel_id;
            if (dep_id == "" || stype == "" || branch == "" || chnnel == "")
            {
                // Only a dialog is shown here, then execution falls through to return "0", so
                // callers get a zero seat count rather than an exception.
                MessageDialog.Show("لا توجد عدد مقاعد مضافة لهذه الاختيارات");
            }
            else
            {
                SqlCommand cmdEvent = new SqlCommand("select seats_no  from seats where department_id =@dep and study_type =@stype and branch_id =@brn and acceptance_channel=@chn", cl.con);
                cmdEvent.Parameters.AddWithValue("@dep", dep_id);
                cmdEvent.Parameters.AddWithValue("@stype", stype);
                cmdEvent.Parameters.AddWithValue("@brn", branch);
                cmdEvent.Parameters.AddWithValue("@chn", chnnel);

                try
                {
                    using var dr = cmdEvent.ExecuteReader();
                    while (dr.Read())
                    {

                        // Returning inside the loop takes only the first row; the using
                        // declarations close the reader and connection on the way out.
                        return dr["seats_no"].ToString();

                    }

                }
                catch (Exception ex)
                {

                    DbError.Report(ex);
                }


            }





          
            return "0";


        }



        /// <summary>
        /// Counts each student in the group once, however many payment rows they have. Returns "0"
        /// when a group field is empty, as get_seats does. This read has no try/catch, so SQL
        /// errors reach the caller.
        /// </summary>
        public String all_checking_payment(ArrayList seats_info)
        {
            using Connection cl = new Connection();
            cl.connection();
            String dep_id = "";
            String stype = "";
            String branch = "";
            String chnnel = "";

            dep_id = ((students_modeller)seats_info[0]).department_id;
            stype = ((students_modeller)seats_info[0]).study_type;
            branch = ((students_modeller)seats_info[0]).branch_id;
            chnnel = ((students_modeller)seats_info[0]).channel_id;
            if (dep_id == "" || stype == "" || branch == "" || chnnel == "")
            {
                MessageDialog.Show("لا توجد عدد مقاعد مضافة لهذه الاختيارات");
            }
            else
            {
                // Joining payments makes any payment row the test, so students in the group who
                // have no payment row are not counted.
                SqlCommand cmdEvent = new SqlCommand(@"SELECT  count(DISTINCT students.id) as reserved_no FROM students inner join payments on payments.student_id=students.student_id where students.department_id =@dep and students.study_type =@stype and students.branch_id = @brn and students.acceptance_channel_id = @chn and  students.is_active = 0 and students.insehab =0", cl.con);
                cmdEvent.Parameters.AddWithValue("@dep", dep_id);
                cmdEvent.Parameters.AddWithValue("@stype", stype);
                cmdEvent.Parameters.AddWithValue("@brn", branch);
                cmdEvent.Parameters.AddWithValue("@chn", chnnel);

                using var dr = cmdEvent.ExecuteReader();
                while (dr.Read())
                {

                    return dr["reserved_no"].ToString();

                }

            }



            return "0";


        }



        /// <summary>
        /// Counts distinct students in the group with activation=1, is_active=0 and insehab=0. The
        /// capacity subqueries in activate_student_with_seat and seats_left use the same filter, so
        /// all three agree. Returns "0" when a group field is empty, and because the read has no
        /// try/catch, SQL errors reach the caller.
        /// </summary>
        public String all_checking_activated(ArrayList seats_info)
        {
            using Connection cl = new Connection();
            cl.connection();
            String dep_id = "";
            String stype = "";
            String branch = "";
            String chnnel = "";

            dep_id = ((students_modeller)seats_info[0]).department_id;
            stype = ((students_modeller)seats_info[0]).study_type;
            branch = ((students_modeller)seats_info[0]).branch_id;
            chnnel = ((students_modeller)seats_info[0]).channel_id;
            if (dep_id == "" || stype == "" || branch == "" || chnnel == "")
            {
                MessageDialog.Show("لا توجد عدد مقاعد مضافة لهذه الاختيارات");
            }
            else
            {
                SqlCommand cmdEvent = new SqlCommand(@"SELECT  count(DISTINCT students.id) as reserved_no FROM students  where students.department_id =@dep and students.study_type =@stype and students.branch_id =@brn and students.acceptance_channel_id =@chn and students.is_active = 0 and students.activation=1 and students.insehab =0 ;", cl.con);
                cmdEvent.Parameters.AddWithValue("@dep", dep_id);
                cmdEvent.Parameters.AddWithValue("@stype", stype);
                cmdEvent.Parameters.AddWithValue("@brn", branch);
                cmdEvent.Parameters.AddWithValue("@chn", chnnel);

                using var dr = cmdEvent.ExecuteReader();
                while (dr.Read())
                {

                    return dr["reserved_no"].ToString();

                }

            }



            return "0";


        }


        /// <summary>
        /// Returns 1 when the student has any expiration row whose added_date falls on the server's
        /// current calendar day, and 0 otherwise, including on connection failure or a reported
        /// error. DATEDIFF in days counts day boundaries, so a result of 0 means the same date.
        /// </summary>
        public int not_expired_current_student(string student_id)
        {
            using Connection cl = new Connection();
            int return_val = 0;
            if (cl.connection())
            {
                try
                {
                    SqlCommand cmdEvent = new SqlCommand("SELECT  * from expiration where student_id =@student_id and datediff(DAY,added_date,CURRENT_TIMESTAMP)=0;", cl.con);
                    cmdEvent.Parameters.AddWithValue("@student_id", student_id);
                    using var dr = cmdEvent.ExecuteReader();
                    while (dr.Read())
                    {
                        return_val = 1;

                    }
                    cl.con.Close();
                }
                catch (Exception ex)
                {
                    DbError.Report(ex);
                }


            }

            return return_val;
        }


        /// <summary>
        /// Writes the given activation value together with the timestamp, user and gate, with no
        /// seat check; activate_student_with_seat is the path that re-checks capacity.
        /// Session.Demand("2") runs before any connection opens. The audit entry is written only
        /// when a row changed, and its label depends on whether value is "1".
        /// </summary>
        public int activate_student(string student_id, string user_id, string value,string accept_gate)
        {
            Session.Demand("2");
            using Connection cl = new Connection();
            cl.connection();
            string query = "update students set activation_date=CURRENT_TIMESTAMP, activation =@p1,activatior_id=@p2, acceptance_gate=@p3 where student_id =@student_id";

            cl.cmd = new SqlCommand(query, cl.con);


            cl.cmd.Parameters.AddWithValue("@student_id", student_id);
            cl.cmd.Parameters.AddWithValue("@p1", value);
            cl.cmd.Parameters.AddWithValue("@p2", user_id);
            cl.cmd.Parameters.AddWithValue("@p3", accept_gate);

            cl.cmd.CommandType = System.Data.CommandType.Text;

            cl.cmd.CommandType = System.Data.CommandType.Text;

            // Returns the affected row count as is, which is 0 when no student has this
            // student_id.
            int result = cl.cmd.ExecuteNonQuery();
            if (result > 0) Audit.Log(value == "1" ? "تفعيل طالب" : "الغاء تفعيل طالب", student_id, accept_gate);
            return result;
        }

        // Atomically re-checks capacity and activates under a server lock that
        // serializes all activations platform-wide. Only one admin can pass the
        // capacity check at a time, so the seat count can never be exceeded.
        // Returns 1 = activated, 0 = could not activate (capacity full / error).
        public int activate_student_with_seat(string student_id, string user_id, string accept_gate)
        {
            Session.Demand("2");
            using Connection cl = new Connection();
            if (!cl.connection()) return 0;
            // The transaction owns both the application lock and the update. With LockOwner set to
            // Transaction, the lock is released on Commit or Rollback, so it covers exactly the
            // re-check and write below.
            SqlTransaction tx = cl.con.BeginTransaction();
            try
            {
                using (SqlCommand lockCmd = new SqlCommand("sp_getapplock", cl.con, tx))
                {
                    lockCmd.CommandType = System.Data.CommandType.StoredProcedure;
                    lockCmd.Parameters.AddWithValue("@Resource", "OBDAREN_seat_activation");
                    lockCmd.Parameters.AddWithValue("@LockMode", "Exclusive");
                    lockCmd.Parameters.AddWithValue("@LockOwner", "Transaction");
                    // LockTimeout is in milliseconds, so a caller waits up to 15 seconds for a
                    // competing activation before getting a negative status.
                    lockCmd.Parameters.AddWithValue("@LockTimeout", 15000);
                    // sp_getapplock reports its status only as the procedure's return value, so a
                    // ReturnValue-direction parameter is needed to read it after ExecuteNonQuery.
                    SqlParameter lockStatus = lockCmd.Parameters.Add("@ReturnValue", System.Data.SqlDbType.Int);
                    lockStatus.Direction = System.Data.ParameterDirection.ReturnValue;
                    lockCmd.ExecuteNonQuery();
                    // A negative status (timeout, cancel, deadlock) means the lock was not granted;
                    // the catch below rolls back and reports it.
                    if ((int)lockStatus.Value < 0) throw new TimeoutException("تعذر حجز المقاعد لأن مستخدما اخر يقوم بالتفعيل، يرجى المحاولة مرة اخرى");
                }

                // The WHERE clause is the capacity check: the row changes only when the group's
                // count of activated, is_active=0, insehab=0 students is strictly below seats_no.
                // With 30 seats, 29 counted gives n=1 and 30 counted gives n=0. A group with no
                // seats row gets capacity 0 through isnull and is never activated. An
                // already-activated student counts toward the total, so re-activating them in a
                // full group also gives 0.
                string query = @"update s set activation_date=CURRENT_TIMESTAMP, activation =1, activatior_id=@user_id, acceptance_gate=@gate
from students s
where s.student_id =@student_id
  and (select count(distinct a.id) from students a
       where a.department_id = s.department_id
         and a.study_type = s.study_type
         and a.branch_id = s.branch_id
         and a.acceptance_channel_id = s.acceptance_channel_id
         and a.is_active = 0 and a.activation = 1 and a.insehab = 0)
      < isnull((select top 1 cast(t.seats_no as int) from seats t
              where t.department_id = s.department_id
                and t.study_type = s.study_type
                and t.branch_id = s.branch_id
                and t.acceptance_channel = s.acceptance_channel_id), 0)";

                cl.cmd = new SqlCommand(query, cl.con, tx);
                cl.cmd.Parameters.AddWithValue("@student_id", student_id);
                cl.cmd.Parameters.AddWithValue("@user_id", user_id);
                cl.cmd.Parameters.AddWithValue("@gate", accept_gate);
                int n = cl.cmd.ExecuteNonQuery();
                // Commit runs even when n is 0, ending the transaction and freeing the lock before
                // the dialog is shown. An unknown student_id also gives n=0 and shows the same
                // seats-full message.
                tx.Commit();
                if (n == 0) MessageDialog.Show("عدد المقاعد ممتلئة لا يمكن التفعيل");
                return n > 0 ? 1 : 0;
            }
            catch (Exception ex)
            {
                // A failing Rollback is swallowed so that the original exception is the one
                // reported, and the method returns 0 just as it does for a full group.
                try { tx.Rollback(); } catch (Exception) { }
                DbError.Report(ex);
                return 0;
            }
        }

        // Current remaining seats for a student's group (informational only — may
        // be slightly stale under concurrency; the authoritative check is during
        // activation). Returns null if it cannot be determined.
        public int? seats_left(string student_id)
        {
            using Connection cl = new Connection();
            if (!cl.connection()) return null;
            try
            {
                // Returns seats minus the group's activated count, using the same filters as
                // activate_student_with_seat: 30 seats and 27 counted gives 3. A missing seats row
                // makes the subtraction NULL and a missing student makes ExecuteScalar return
                // null, and both end as null.
                SqlCommand cmd = new SqlCommand(@"select (select top 1 cast(t.seats_no as int) from seats t
  where t.department_id = s.department_id and t.study_type = s.study_type
    and t.branch_id = s.branch_id and t.acceptance_channel = s.acceptance_channel_id)
 - (select count(distinct a.id) from students a
  where a.department_id = s.department_id and a.study_type = s.study_type
    and a.branch_id = s.branch_id and a.acceptance_channel_id = s.acceptance_channel_id
    and a.is_active = 0 and a.activation = 1 and a.insehab = 0)
from students s where s.student_id =@student_id", cl.con);
                cmd.Parameters.AddWithValue("@student_id", student_id);
                object v = cmd.ExecuteScalar();
                if (v != null && v != DBNull.Value) return Convert.ToInt32(v);
            }
            catch (Exception ex)
            {
                DbError.Report(ex);
            }
            return null;
        }


        /// <summary>
        /// Sets checked=1 and the checker id after Session.Demand("4"), logs an audit entry only
        /// when a row changed, and returns the affected row count.
        /// </summary>
        public int check_student(string student_id, string user_id)
        {
            Session.Demand("4");
            using Connection cl = new Connection();
            cl.connection();
            string query = "update students set checked =@p1,checker_id=@p2 where student_id =@student_id";

            cl.cmd = new SqlCommand(query, cl.con);


            cl.cmd.Parameters.AddWithValue("@student_id", student_id);
            cl.cmd.Parameters.AddWithValue("@p1", 1);
            cl.cmd.Parameters.AddWithValue("@p2", user_id);


            cl.cmd.CommandType = System.Data.CommandType.Text;

            cl.cmd.CommandType = System.Data.CommandType.Text;

            int result = cl.cmd.ExecuteNonQuery();
            if (result > 0) Audit.Log("تدقيق: مطابق", student_id, null);
            return result;
        }

        /// <summary>
        /// Mirrors check_student but sets checked=0 and stores the reason, which is also passed as
        /// the audit entry's third argument.
        /// </summary>
        public int uncheck_student(string student_id, string user_id, string un_check_reason)
        {
            Session.Demand("4");
            using Connection cl = new Connection();
            cl.connection();
            string query = "update students set checked =@p1,checker_id=@p2,un_check_reason=@p3 where student_id =@student_id";

            cl.cmd = new SqlCommand(query, cl.con);


            cl.cmd.Parameters.AddWithValue("@student_id", student_id);
            cl.cmd.Parameters.AddWithValue("@p1", 0);
            cl.cmd.Parameters.AddWithValue("@p2", user_id);
            cl.cmd.Parameters.AddWithValue("@p3", un_check_reason);



            cl.cmd.CommandType = System.Data.CommandType.Text;

            cl.cmd.CommandType = System.Data.CommandType.Text;

            int result = cl.cmd.ExecuteNonQuery();
            if (result > 0) Audit.Log("تدقيق: غير مطابق", student_id, un_check_reason);
            return result;
        }


        /// <summary>
        /// Matches on the students.id column rather than student_id as the other methods do.
        /// Returns the first activation value as text, or an empty string when no row matches.
        /// There is no try/catch, so query errors reach the caller.
        /// </summary>
        public String checkifactivated(string student_id)
        {    
                using Connection cl = new Connection();
                cl.connection();
                SqlCommand cmdEvent = new SqlCommand("SELECT activation FROM students  where id =@student_id", cl.con);
              
      
                cmdEvent.Parameters.AddWithValue("@student_id", student_id);

                using var dr = cmdEvent.ExecuteReader();
                while (dr.Read())
                {
                 
                return dr["activation"].ToString();

                
                }
                return "";

           
        }
    }
}
