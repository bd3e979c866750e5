/*
 * Keeps the student records of an admissions database: it adds, edits, soft-deletes, restores and
 * sets the insehab flag on students, searches them, and builds the counts behind acceptance
 * statistics and Excel reports. Each public method opens its own Connection and runs parameterized
 * SQL against students and the related payments, department, users, expiration, colleges and
 * branches tables. The list methods map each result row into a new students_modeller, whose
 * properties double as Excel columns through the Ganss.Excel Column and Ignore attributes. Every
 * write method calls Session.Demand first; add_student and update_student then run private
 * exam-number and id-card lookups before writing, and writes are recorded through Audit.Log. Most
 * methods pass errors to DbError.Report and return 0, an empty string or an empty or partial list
 * instead of throwing.
 */
using Ganss.Excel;
using System;
using System.Collections;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;

namespace OBDAREN.Modeller
{
    /// <summary>
    /// One class serves both as the data row and as the data-access service: a caller creates an
    /// instance and calls a method on it, and the list methods turn every row they read into a
    /// fresh students_modeller. Only the properties that the query selects are filled; the rest
    /// stay null. List results live in the instance field foundstudent, so two calls on the same
    /// instance share one list object, and the second call clears what the first returned.
    /// </summary>
    class students_modeller
    {
        //******************************************************students fields

        [Ignore]
        public string s_id { get; set; }
        /// <summary>
        /// student_id holds the generated student number stored in students.student_id, while s_id
        /// holds the row's id column. The two are not interchangeable: undelete, the insehab
        /// methods, update_student and current_student target rows by id, whereas payments,
        /// expiration and the activation/check lookups join or filter on student_id; delete_student
        /// needs both.
        /// </summary>
        [Ignore]
        public string student_id { get; set; }
        [Ignore]
        public string full_name { get; set; }
        [Ignore]
        public string college_id { get; set; }
        /// <summary>
        /// Ganss.Excel's mapper leaves Ignore-marked properties out when it writes these objects to
        /// a sheet, and a Column attribute sets the header text for its property. Every property
        /// here carries one of the two, so an export contains only the Column-marked ones: college,
        /// department, channel, branch, study type, gender and the count columns.
        /// </summary>
        [Column("الكلية")]
        public string college_name { get; set; }
        [Ignore]
        public string department_id { get; set; }
        [Column("القسم")]
        public string department_name { get; set; }
        [Ignore]
        public string channel_id { get; set; }
        [Column("قناة القبول")]
        public string channel_name { get; set; }
        [Ignore]
        public string stage { get; set; }
        [Ignore]
        public string phone { get; set; }
        [Ignore]
        public string exam_no { get; set; }
        [Column("الفرع")]
        public string branch { get; set; }
        [Ignore]
        public string branch_id { get; set; }
        /// <summary>
        /// Filled only by getusersinfo, from payments.revert_status of the joined payment row. It
        /// is empty when the student has no payment, because that query uses a left join and DBNull
        /// turns into an empty string.
        /// </summary>
        [Ignore]
        public string revert_status { get; set; }
        [Ignore]
        public string date { get; set; }
        [Ignore]
        public string update_date { get; set; }
        [Ignore]
        public string user_id { get; set; }
        [Ignore]
        public string user_name { get; set; }
        /// <summary>
        /// The search methods store the display label for codes 1 and 2 here rather than the raw
        /// code, and the report queries store the label SQL itself produces. Code that compares
        /// study_type with "1" or "2" after a read therefore finds labels for those two codes.
        /// </summary>
        [Column("نوع الدراسة")]
        public string study_type { get; set; }
        /// <summary>
        /// Comes from department.amount through the department join, and only current_student and
        /// current_student_extension fill it.
        /// </summary>
        [Ignore]
        public string dep_amount { get; set; }
        /// <summary>
        /// Kept as the text form of the column; delete_student and insehab_student compare it with
        /// the strings "1" and "0".
        /// </summary>
        [Ignore]
        public string activation { get; set; }
        //**********deletion settings
        [Ignore]
        public string deletingtime { get; set; }
        /// <summary>
        /// deleteduser and deletingtime are filled only by getusersinfo; deleteduser holds the full
        /// name returned by getusername, not the user id.
        /// </summary>
        [Ignore]
        public string deleteduser { get; set; }
        //**********insehab settings
        [Ignore]
        public string insehab { get; set; }
        /// <summary>
        /// In getusersinfo this property receives the user's full name from getusername. The
        /// insehab searches instead put the raw insehab_user_id into user_id and insehab_date into
        /// date.
        /// </summary>
        [Ignore]
        public string insehab_user_id { get; set; }
        [Ignore]
        public string insehab_date { get; set; }


        //******************************************************expiration fields
        [Ignore]
        public string expire_id { get; set; }
        [Ignore]
        public string expire_student_id { get; set; }
        [Ignore]
        public string expire_date { get; set; }
        //******************************************************payment fields
        [Ignore]
        public string payment_amount { get; set; }
        /// <summary>
        /// Set only by getusersinfo. get_student_info_to_activate takes a payment id as its
        /// argument but does not copy it back here.
        /// </summary>
        [Ignore]
        public string payment_id { get; set; }
        [Ignore]
        public string payment_date { get; set; }

        //******************************************************activation&&checking fields
        [Ignore]
        public string tasgeel_check { get; set; }
        /// <summary>
        /// Read from students.un_check_reason by get_student_info_to_check and getusersinfo.
        /// </summary>
        [Ignore]
        public string uncheck_resaon { get; set; }

        /// <summary>
        /// Used only by the report methods. It holds the activated count per group in
        /// GetAllActivatedToday, GetFullReport and GetFullReportByDep, and the count of all
        /// non-deleted students in GetDetailedReportAll.
        /// </summary>
        [Column("عدد المفعلين الكلي")]
        public string total { get; set; }
        [Column("عدد المقاعد الكلي")]
        public string total_seats { get; set; }

        /// <summary>
        /// This header text begins with two spaces, as do several of the headers below; the spacing
        /// is part of the header written to the sheet.
        /// </summary>
        [Column("  الجنس")]
        public string gender { get; set; }

        //******************************************************newly added fields
        [Ignore]
        public string updating_user { get; set; }
        /// <summary>
        /// updating_user, activator_user, activation_date and checker_user are filled only by
        /// getusersinfo. The three user properties hold names resolved by getusername, which gives
        /// an empty string when no users row matches or the lookup fails.
        /// </summary>
        [Ignore]
        public string activator_user { get; set; }
        [Ignore]
        public string activation_date { get; set; }
        [Ignore]
        public string checker_user { get; set; }

        /// <summary>
        /// Read from students.acceptance_gate, and only get_student_info_to_activate fills it.
        /// </summary>
        [Ignore]
        public string acceptance_gate { get; set; }

        /// <summary>
        /// Maps to the column spelled acivation_code in the students table. add_student and
        /// update_student write that column, and several searches read it back into this property.
        /// </summary>
        [Ignore]
        public string activation_code { get; set; }

        /// <summary>
        /// A card number takes part in the duplicate check only when it is exactly 12 characters
        /// after trimming; id_card_owner treats any other length as unowned.
        /// </summary>
        [Ignore]
        public string id_card { get; set; }

        /// <summary>
        /// The list that most search and report methods clear at their start and then return. It is
        /// the same object on every call, so a reference kept from an earlier call is emptied and
        /// refilled by the next call on this instance; copy it first if both results are needed.
        /// tasgeel_sta, tasgeel_student_checked and tasgeel_student_paid also clear it even though
        /// they return a string.
        /// </summary>
        ArrayList foundstudent = new ArrayList();

        //excel student detail fields
        [Column("  صباحي")]
        public string study_type_1 { get; set; }
        /// <summary>
        /// study_type_1 and study_type_2 hold per-study-type counts in the report methods. They are
        /// activated counts in GetFullReportByDep, counts of distinct payers in GetTotalWhoPaid and
        /// GetTotalWhoNotPaid, and counts of all non-deleted students in GetDetailedReportAll.
        /// </summary>
        [Column("  مسائي")]
        public string study_type_2 { get; set; }
        /// <summary>
        /// These three are filled only by GetDetailedReportAll. They count students with activation
        /// 1 at the requested acceptance gate, first in total and then for study types 1 and 2.
        /// </summary>
        [Column("عدد المفعلين المسددين")]
        public string total_activation_1_acceptance_first_window { get; set; } 
        [Column("  1صباحي")]
        public string study_type_1_activation_1_acceptance_first_window { get; set; }
        [Column("  مسائي2")]
        public string study_type_2_activation_1_acceptance_first_window { get; set; }



        /// <summary>
        /// Returns 1 when any students row, deleted ones included, already has this exam number
        /// after trimming, and 0 otherwise. Blank input and a failed connection both give 0. No row
        /// is excluded, so the check fits a new student rather than an edit of an existing one.
        /// </summary>
        public int find_dupicates(string exam_number)
        {
            return exam_no_in_use(exam_number, null) ? 1 : 0;
        }

        // Returns the student_id (qaid number) holding a non-deleted student
        // with the same national id card, or null when the id is free or
        // belongs to the row being edited (ignoreRowId).
        private string id_card_owner(string id_card, string ignoreRowId)
        {
            // A null card becomes an empty string, fails the length test and is reported as having
            // no owner.
            id_card = (id_card ?? "").Trim();
            // Only a 12-character value is looked up. For example, "12345" or a 13-character value
            // returns null straight away, so add_student and update_student accept it without
            // checking other rows.
            if (id_card.Length != 12) return null;
            using (Connection cs = new Connection())
            {
                // A failed connection also yields null, which the callers read as "no owner", so
                // the card is not blocked in that case.
                if (!cs.connection()) return null;
                SqlCommand cmd = new SqlCommand(
                    "select top 1 student_id from students where id_card =@id_card and is_active = 0 and (@ignore is null or id <> @ignore)", cs.con);
                cmd.Parameters.AddWithValue("@id_card", id_card);
                cmd.Parameters.AddWithValue("@ignore", (object)ignoreRowId ?? System.DBNull.Value);
                object result = cmd.ExecuteScalar();
                // ExecuteScalar gives null when no row matches and DBNull when the matching
                // student_id is NULL. Both become null here; any other value is turned into its
                // text.
                return result == null || result == System.DBNull.Value ? null : result.ToString();
            }
        }

        /// <summary>
        /// Reads the card currently stored on the row with this id, trimmed. A failed connection, a
        /// missing row and a NULL card all come back as an empty string, because Convert.ToString
        /// returns "" for both null and DBNull.
        /// </summary>
        private string stored_id_card(string rowId)
        {
            using (Connection cs = new Connection())
            {
                if (!cs.connection()) return "";
                SqlCommand cmd = new SqlCommand("select id_card from students where id =@id", cs.con);
                cmd.Parameters.AddWithValue("@id", rowId);
                return Convert.ToString(cmd.ExecuteScalar()).Trim();
            }
        }

        // True when another STUDENT row already uses this exam number.
        // ignoreRowId excludes the row being edited (pass null when adding).
        private bool exam_no_in_use(string exam_number, string ignoreRowId)
        {
            // Blank or null exam numbers never count as in use, so any number of students can be
            // saved without one.
            exam_number = (exam_number ?? "").Trim();
            if (exam_number == "") return false;
            using (Connection cs = new Connection())
            {
                // A failed connection reports the number as free rather than blocking the save.
                if (!cs.connection()) return false;
                // Unlike id_card_owner, this count has no is_active condition, so an exam number
                // held by a deleted student still blocks reuse.
                SqlCommand cmd = new SqlCommand(
                    "select count(*) from students where exam_no =@exam_number and (@ignore is null or id <> @ignore)", cs.con);
                cmd.Parameters.AddWithValue("@exam_number", exam_number);
                cmd.Parameters.AddWithValue("@ignore", (object)ignoreRowId ?? System.DBNull.Value);
                return Convert.ToInt32(cmd.ExecuteScalar()) > 0;
            }
        }


        //-------------------------------- student add section starts here 
        public int add_student(string fullname, string col_id, string col_name, string depart_id,
            string depart_name, string stu_type,
            string phn, string exam_no, string branch, string chan_id, string chan_name,
            string branch_id, string user_id, string gender, string acti_code, string id_card)
        {
            Session.Demand("1");
            // The trimmed exam number is the value stored. add_student does not call
            // exam_no_in_use itself; a duplicate is reported here only through the SqlException
            // numbers handled below, and callers can check first with find_dupicates.
            exam_no = (exam_no ?? "").Trim();
            // The card check runs on its own connection before the transaction starts. A match
            // stops the insert with a message that names the student_id already holding the card.
            string id_owner = id_card_owner(id_card, null);
            if (id_owner != null)
            {
                DbError.Report("البطاقة الوطنية مسجلة مسبقا للطالب رقم " + id_owner);
                return 0;
            }

            using (Connection cs = new Connection())
            {
                if (!cs.connection()) return 0;
                // The counter update, the students insert and the expiration insert share this
                // transaction on one connection, so all three persist together or none does.
                SqlTransaction tx = cs.con.BeginTransaction();
                try
                {
                    // generate_id runs on the same connection and inside the same transaction.
                    // Passing tx is required: ADO.NET rejects a command on a connection with a
                    // pending local transaction unless the command is enlisted in that
                    // transaction.
                    long gen_stu_id = generate_id(depart_id, cs.con, tx);
                    // A result of 0 means the department has no counter row, or no free number was
                    // found within 50 tries. The rollback also undoes any counter increments made
                    // during those tries.
                    if (gen_stu_id <= 0)
                    {
                        tx.Rollback();
                        MessageDialog.Show("لا يمكن توليد رقم للطالب: لم يتم تحديد تسلسل لهذا القسم");
                        return 0;
                    }

                    // The SQL ends with SELECT SCOPE_IDENTITY(), so ExecuteScalar returns the
                    // identity value of the new students row, and that value becomes the method's
                    // result. stage is fixed to "1", and the date column is set from the server
                    // clock.
                    string query = "insert into students (student_id,full_name,department_id,department_name,  study_type,phone,stage,user_id,date,exam_no,branch,acceptance_channel_id,acceptance_channel_name,branch_id,gender,acivation_code,id_card,college_id,college_name)" +
                     "values(@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,CURRENT_TIMESTAMP,@p10,@p11,@p12,@p13,@p14,@p15,@p16,@p17,@p20,@p21); SELECT SCOPE_IDENTITY();";
                    cs.cmd = new SqlCommand(query, cs.con, tx);
                    cs.cmd.Parameters.AddWithValue("@p1", gen_stu_id);
                    cs.cmd.Parameters.AddWithValue("@p2", fullname);
                    cs.cmd.Parameters.AddWithValue("@p3", depart_id);
                    cs.cmd.Parameters.AddWithValue("@p4", depart_name);
                    cs.cmd.Parameters.AddWithValue("@p5", stu_type);
                    cs.cmd.Parameters.AddWithValue("@p6", phn);
                    cs.cmd.Parameters.AddWithValue("@p7", "1");
                    cs.cmd.Parameters.AddWithValue("@p8", user_id);
                    cs.cmd.Parameters.AddWithValue("@p10", exam_no);
                    cs.cmd.Parameters.AddWithValue("@p11", branch);
                    cs.cmd.Parameters.AddWithValue("@p12", chan_id);
                    cs.cmd.Parameters.AddWithValue("@p13", chan_name);
                    cs.cmd.Parameters.AddWithValue("@p14", branch_id);
                    cs.cmd.Parameters.AddWithValue("@p15", gender);
                    cs.cmd.Parameters.AddWithValue("@p16", acti_code);
                    cs.cmd.Parameters.AddWithValue("@p17", id_card);
                    cs.cmd.Parameters.AddWithValue("@p20", col_id);
                    cs.cmd.Parameters.AddWithValue("@p21", col_name);
                    // inserted_id is the row's id (the value later read back as s_id), not the
                    // generated student_id. Callers that need the student number have to read the
                    // row again.
                    int inserted_id = Convert.ToInt32(cs.cmd.ExecuteScalar());

                    // The expiration row is keyed by the generated student_id.
                    // current_student_extension finds it again only on the day it was added, by
                    // comparing added_date with the current day.
                    cs.cmd = new SqlCommand("insert into expiration (student_id,added_date) values(@p18,CURRENT_TIMESTAMP);", cs.con, tx);
                    cs.cmd.Parameters.AddWithValue("@p18", gen_stu_id);
                    cs.cmd.ExecuteNonQuery();

                    // Only the commit makes the three writes visible; every return before this
                    // point has rolled back.
                    tx.Commit();

                    // The audit entry is written after the commit and carries the generated
                    // student_id and the name.
                    Audit.Log("اضافة طالب", gen_stu_id.ToString(), fullname);

                    return inserted_id;
                }
                catch (SqlException ex)
                {
                    TryRollback(tx);
                    // 2601 and 2627 are SQL Server's duplicate-key errors for a unique index and a
                    // unique constraint. They are reported with a duplicate-exam-number message,
                    // and any other SQL error goes to DbError.Report; both paths roll back and
                    // return 0.
                    if (ex.Number == 2601 || ex.Number == 2627)
                        MessageDialog.Show("هذا الطالب مسجل مسبقا (الرقم الامتحاني مكرر)");
                    else
                        DbError.Report(ex);
                    return 0;
                }
                catch (Exception ex) { TryRollback(tx); DbError.Report(ex); return 0; }
            }
        }

        /// <summary>
        /// Rolls back and ignores any exception the rollback itself throws, for example when the
        /// transaction has already ended or the connection is broken. This lets the catch blocks in
        /// add_student still report the original error and return 0.
        /// </summary>
        private static void TryRollback(SqlTransaction tx)
        {
            try { tx.Rollback(); } catch (Exception) { }
        }

        //-------------------------------- student add section ends here 

        //-------------------------------- student delete section starts here 
        public int delete_student(string student_id_delete, string generated_student_id, int value, string user_id)
        {
            // Return codes: 1 when the student is activated, 2 when checked, 3 when an unreverted
            // payment exists, 4 after the soft delete, and 0 when the connection fails. Only code
            // 4 changes data. On an exception the current value of success is returned.
            Session.Demand("1", "4");
            using (Connection cs = new Connection())
            {
                int success = 0;
                try
                {
                    if (cs.connection())
                    {
                        // The guards look the student up by the generated student_id, while the
                        // update below targets the row id in student_id_delete. Both arguments
                        // must refer to the same student, or the checks guard a different row from
                        // the one that gets updated.
                        SqlCommand cmd1 = new SqlCommand("SELECT activation,checked from students where student_id=@generated_student_id", cs.con);
                        cmd1.Parameters.AddWithValue("@generated_student_id", generated_student_id);
                        using (SqlDataReader dr1 = cmd1.ExecuteReader())
                        {
                            while (dr1.Read())
                            {
                                // Activation is tested before the check flag, so a student that is
                                // both activated and checked gets 1, not 2. When no row matches,
                                // success stays 0 and the method goes on to the payment test.
                                if (dr1["activation"].ToString() == "1")
                                {
                                    success = 1;
                                    dr1.Close();
                                    return success;
                                }

                                else if (dr1["checked"].ToString() == "1")
                                {
                                    success = 2;
                                    dr1.Close();
                                    return success;
                                }

                            }
                        }

                        // Reached only when no row matched or neither flag read "1".
                        if (success == 0)
                        {
                            // Any payment with revert_status 0 blocks deletion with code 3;
                            // reverted payments alone do not block it.
                            SqlCommand cmd2 = new SqlCommand("select student_id from payments where student_id =@generated_student_id and revert_status = 0", cs.con);
                            cmd2.Parameters.AddWithValue("@generated_student_id", generated_student_id);
                            using (SqlDataReader dr1 = cmd2.ExecuteReader())
                            {
                                while (dr1.Read())
                                {
                                    success = 3;
                                    dr1.Close();
                                    return success;
                                }
                            }
                        }

                        if (success == 0)
                        {
                            // The delete is soft: is_active takes the value passed in, and
                            // deleted_by and deleted_date record who deleted the row and when. The
                            // rest of the file treats is_active 0 as present and 1 as deleted, so
                            // searches see the row as deleted only when value is 1.
                            string query = "update students set is_active =@p1,deleted_by=@p2,deleted_date=CURRENT_TIMESTAMP  where id =@student_id_delete";

                            cs.cmd = new SqlCommand(query, cs.con);
                            cs.cmd.Parameters.AddWithValue("@student_id_delete", student_id_delete);
                            cs.cmd.Parameters.AddWithValue("@p1", value);
                            cs.cmd.Parameters.AddWithValue("@p2", user_id);
                            cs.cmd.CommandType = CommandType.Text;
                            cs.cmd.ExecuteNonQuery();
                            // success is set before Audit.Log runs, so if the audit call throws,
                            // the catch still returns 4 for a row that was updated.
                            success = 4;

                            Audit.Log("حذف طالب", generated_student_id);

                            if (cs.con.State == ConnectionState.Open)
                            {
                                cs.con.Close();
                            }
                            return success;
                        }
                    }
                    else
                    {
                        return success;
                    }
                }
                catch (Exception ex)
                {
                    DbError.Report(ex);
                    return success;
                }
            }

            return 0;
        }
        //-------------------------------- student delete section ends here 

        //-------------------------------- student undelete section starts here 
        public int undelete_student(string student_id_delete, string generated_student_id, int value, string user_id)
        {
            // Restores a soft-deleted row by writing value into is_active, without any guard
            // checks. It returns 1 after the update and 0 when the connection fails. There is no
            // try/catch, so a database error reaches the caller instead of DbError.Report.
            Session.Demand("1");
            int success = 0;
            using (Connection cs = new Connection())
            {
                if (cs.connection())
                {
                    // This is the same statement the delete uses, so it also overwrites deleted_by
                    // and deleted_date with the restoring user and the current time. After a
                    // restore those columns describe the restore, not the original deletion.
                    string query = "update students set is_active =@p1,deleted_by=@p2,deleted_date=CURRENT_TIMESTAMP  where id =@student_id_delete";

                    cs.cmd = new SqlCommand(query, cs.con);
                    cs.cmd.Parameters.AddWithValue("@student_id_delete", student_id_delete);
                    cs.cmd.Parameters.AddWithValue("@p1", value);
                    cs.cmd.Parameters.AddWithValue("@p2", user_id);
                    cs.cmd.CommandType = CommandType.Text;
                    cs.cmd.ExecuteNonQuery();
                    success = 1;
                    Audit.Log("الغاء حذف طالب", generated_student_id);

                    if (cs.con.State == ConnectionState.Open)
                    {
                        cs.con.Close();
                    }
                }
                else
                {
                    return success;
                }

            }

            return success;
        }
        //-------------------------------- student undelete section ends here 


        //-------------------------------- student insehab section starts here 
        public int remove_insehab_student(string student_id_delete, int value, string user_id)
        {
            // Writes value into the insehab flag on the row with this id and returns 2 on success.
            // It returns 0 when there is no connection or when an error occurs; the error goes to
            // DbError.Report.
            Session.Demand("1", "5");
            using (Connection cs = new Connection())
            {
                int success = 0;
                try
                {
                    if (cs.connection())
                    {
                        // Unlike insehab_student, this statement also forces activation to 0
                        // whatever value is written. Writing value 0 therefore clears insehab and
                        // leaves the student not activated.
                        string query = "update students set insehab =@p1,insehab_user_id=@p2,activation = 0 ,insehab_date=CURRENT_TIMESTAMP  where id =@student_id_delete";
                        cs.cmd = new SqlCommand(query, cs.con);
                        cs.cmd.Parameters.AddWithValue("@student_id_delete", student_id_delete);
                        cs.cmd.Parameters.AddWithValue("@p1", value);
                        cs.cmd.Parameters.AddWithValue("@p2", user_id);
                        cs.cmd.CommandType = CommandType.Text;
                        cs.cmd.ExecuteScalar();
                        success = 2;
                        // value 1 picks the first audit label and any other value the second. The
                        // row id, not the generated student_id, is recorded in the detail text.
                        Audit.Log(value == 1 ? "انسحاب طالب" : "الغاء انسحاب طالب", null, "رقم القيد: " + student_id_delete);

                        if (cs.con.State == ConnectionState.Open)
                        {
                            cs.con.Close();
                        }
                        return success;
                    }
                    else
                    {
                        return success;
                    }
                }
                catch (Exception ex) { DbError.Report(ex); }
                return success;

            }

        }
        //-------------------------------- student insehab section ends here 

        public int insehab_student(string student_id_delete, string generated_student_id, int value, string user_id)
        {
            // Return codes: 1 when the student's activation is "0" (nothing changes), 2 after the
            // insehab columns are written, and 0 on a failed connection or an error.
            Session.Demand("1", "5");
            using (Connection cs = new Connection())
            {
                int success = 0;
                try
                {
                    if (cs.connection())
                    {
                        // This guard reads by row id, whereas delete_student's guard reads by
                        // student_id.
                        SqlCommand cmd1 = new SqlCommand("select activation from students where id =@student_id_delete", cs.con);
                        cmd1.Parameters.AddWithValue("@student_id_delete", student_id_delete);
                        using (SqlDataReader dr1 = cmd1.ExecuteReader())
                        {
                            while (dr1.Read())
                            {
                                // Only an activation value of exactly "0" blocks the update. A
                                // NULL activation reads as an empty string and lets it run.
                                if (dr1["activation"].ToString() == "0")
                                {
                                    success = 1;
                                    dr1.Close();
                                    return success;
                                }

                            }
                        }

                        if (success == 0)
                        {
                            // activation is left untouched here; only insehab, insehab_user_id and
                            // insehab_date change.
                            string query = "update students set insehab =@p1,insehab_user_id=@p2,insehab_date=CURRENT_TIMESTAMP  where id =@student_id_delete";
                            cs.cmd = new SqlCommand(query, cs.con);
                            cs.cmd.Parameters.AddWithValue("@student_id_delete", student_id_delete);
                            cs.cmd.Parameters.AddWithValue("@p1", value);
                            cs.cmd.Parameters.AddWithValue("@p2", user_id);
                            cs.cmd.CommandType = CommandType.Text;
                            cs.cmd.ExecuteScalar();
                            success = 2;

                            Audit.Log("انسحاب طالب", generated_student_id);

                            if (cs.con.State == ConnectionState.Open)
                            {
                                cs.con.Close();
                            }
                            return success;
                        }
                    }
                }
                catch (Exception ex)
                {
                    DbError.Report(ex);
                }

                return success;

            }

        }

        //-------------------------------- student update section starts here 
        public int update_student(string fullname, string college_id, string college_name, string depart_id, string pre_dep, string new_depart_name,
            string stu_type, string phn, string exam_no, string branch, string stu_id, string chn_id, string chn_name, string branch_id, string user_id, string gender, string acti_code, string id_card)
        {
            // Returns 1 after the update, and 0 when a check fails, the connection fails or an
            // error occurs. stu_id is the row id: it excludes this row from the duplicate checks
            // and is also the update target.
            Session.Demand("1", "4");
            exam_no = (exam_no ?? "").Trim();
            // The exam number is checked against every other row, deleted ones included; a blank
            // number always passes.
            if (exam_no_in_use(exam_no, stu_id))
            {
                DbError.Report("الرقم الامتحاني مسجل لطالب اخر، لا يمكن حفظ التعديل");
                return 0;
            }
            // The card check runs only when the trimmed card differs from the stored one. Example:
            // a stored "123456789012" and an input " 123456789012" are equal after trimming, so an
            // unchanged card is not rejected even if another student shares it.
            if ((id_card ?? "").Trim() != stored_id_card(stu_id))
            {
                // Ownership is looked up with this row excluded, so only a different non-deleted
                // student with the same 12-character card blocks the save.
                string id_owner = id_card_owner(id_card, stu_id);
                if (id_owner != null)
                {
                    DbError.Report("البطاقة الوطنية مسجلة للطالب رقم " + id_owner + "، لا يمكن حفظ التعديل");
                    return 0;
                }
            }
            using (Connection cs = new Connection())
            {
                int success = 0;
                try
                {
                    if (cs.connection())
                    {
                        // Every editable column is overwritten, so callers must pass the current
                        // values for fields they did not change. update_user_id and updatingdate
                        // record the editor and the server time. The untrimmed id_card argument is
                        // what gets stored, while the comparison above used its trimmed form.
                        string query = "update students set full_name =@p1 ,department_id =@p3 ,department_name =@p15 ,college_id=@p20,college_name=@p21, study_type =@p4,phone =@p5 ,update_user_id = @p6,updatingdate = CURRENT_TIMESTAMP,exam_no = @p7,branch = @p8 ,acceptance_channel_id = @p9,acceptance_channel_name = @p10,branch_id=@p14,gender=@p16,acivation_code=@p17,id_card=@p18  where id =@stu_id";

                        cs.cmd = new SqlCommand(query, cs.con);
                        cs.cmd.Parameters.AddWithValue("@stu_id", stu_id);
                        cs.cmd.Parameters.AddWithValue("@p1", fullname);
                        cs.cmd.Parameters.AddWithValue("@p4", stu_type);
                        cs.cmd.Parameters.AddWithValue("@p3", depart_id);
                        cs.cmd.Parameters.AddWithValue("@p15", new_depart_name);
                        cs.cmd.Parameters.AddWithValue("@p5", phn);
                        cs.cmd.Parameters.AddWithValue("@p6", user_id);
                        cs.cmd.Parameters.AddWithValue("@p7", exam_no);
                        cs.cmd.Parameters.AddWithValue("@p8", branch);
                        cs.cmd.Parameters.AddWithValue("@p9", chn_id);
                        cs.cmd.Parameters.AddWithValue("@p10", chn_name);
                        cs.cmd.Parameters.AddWithValue("@p14", branch_id);
                        cs.cmd.Parameters.AddWithValue("@p16", gender);
                        cs.cmd.Parameters.AddWithValue("@p17", acti_code);
                        cs.cmd.Parameters.AddWithValue("@p18", id_card);
                        cs.cmd.Parameters.AddWithValue("@p20", college_id);
                        cs.cmd.Parameters.AddWithValue("@p21", college_name);
                        cs.cmd.CommandType = CommandType.Text;
                        cs.cmd.ExecuteScalar();
                        success = 1;

                        // The audit detail carries the row id and the new name.
                        Audit.Log("تعديل طالب", null, "رقم القيد: " + stu_id + " - " + fullname);

                        if (cs.con.State == ConnectionState.Open)
                        {
                            cs.con.Close();
                        }
                        return success;
                    }
                    else
                    {
                        return success;
                    }
                }
                catch (Exception ex)
                {
                    DbError.Report(ex);
                }
            }
            return 0;
        }

        //-------------------------------- student update section ends here 

        //-------------------------------- live search section starts here 

        public ArrayList live_search(string keyword, int limit = 30)
        {
            // Results exclude rows with insehab 1 and deleted rows (is_active 1). The inner join
            // with users drops any student whose user_id matches no users row.
            using (Connection cs = new Connection())
            {
                // The list is cleared before the connection check, so a failed connection returns
                // the same list, now empty.
                foundstudent.Clear();
                if (cs.connection())
                {
                    try
                    {
                        // search live all students with where clause end with '% keyword %' 
                        SqlCommand cmd = new SqlCommand("SELECT Top (@limit) students.college_id as s_college_id,students.college_name as s_college_name, students.acivation_code as acti_code,students.id_card as id_card,students.gender as gender, students.checked as s_checked, students.acceptance_channel_name as s_channel,students.id as s_id, students.student_id as st_id,students.full_name as s_fname,students.department_id as s_dep_id, students.department_name as s_dep_name,students.stage as s_stage, students.study_type as s_study, students.phone as s_phone, students.user_id as s_user_id, students.activation as s_activation, students.date as s_date, students.exam_no as s_exam, students.branch as s_branch, users.fullname as u_fullname FROM students inner join users on users.id = students.user_id  where students.insehab =0 and students.is_active =0 and  (students.full_name like N'%' + @keyword + N'%' or CAST(students.student_id AS nvarchar(50)) = @keyword or students.exam_no = @keyword)", cs.con);
                        // limit caps the rows through TOP and defaults to 30. The keyword matches
                        // as a substring of full_name, or exactly against the text of student_id
                        // or exam_no. Because it is spliced into a LIKE pattern, % and _ inside
                        // the keyword act as wildcards.
                        cmd.Parameters.AddWithValue("@limit", limit);
                        cmd.Parameters.AddWithValue("@keyword", keyword);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                // Study type codes 1 and 2 become their display labels; any other
                                // value, including the empty string read from NULL, passes through
                                // unchanged. The other search methods repeat the same conversion.
                                string study_t = dr["s_study"].ToString();
                                if (study_t == "1")
                                {
                                    study_t = "صباحي";
                                }
                                else if (study_t == "2")
                                {
                                    study_t = "مسائي";
                                }
                                // Each row gets a fresh instance, so entries in the returned list
                                // do not share property values.
                                students_modeller student_inf = new students_modeller();
                                student_inf.s_id = dr["s_id"].ToString();
                                student_inf.student_id = dr["st_id"].ToString();
                                student_inf.full_name = dr["s_fname"].ToString();
                                student_inf.college_id = dr["s_college_id"].ToString();
                                student_inf.college_name = dr["s_college_name"].ToString();
                                student_inf.department_id = dr["s_dep_id"].ToString();
                                student_inf.department_name = dr["s_dep_name"].ToString();
                                student_inf.stage = dr["s_stage"].ToString();
                                student_inf.study_type = study_t;
                                student_inf.phone = dr["s_phone"].ToString();
                                student_inf.user_id = dr["s_user_id"].ToString();
                                student_inf.date = dr["s_date"].ToString();
                                student_inf.exam_no = dr["s_exam"].ToString();
                                student_inf.branch = dr["s_branch"].ToString();
                                student_inf.user_name = dr["u_fullname"].ToString();
                                student_inf.activation = dr["s_activation"].ToString();
                                student_inf.channel_name = dr["s_channel"].ToString();
                                student_inf.tasgeel_check = dr["s_checked"].ToString();
                                student_inf.gender = dr["gender"].ToString();
                                student_inf.id_card = dr["id_card"].ToString();
                                
                                student_inf.activation_code = dr["acti_code"].ToString();
                                // add columns to the collection 
                                foundstudent.Add(student_inf);
                            }
                        }
                        // If an error occurs partway through, the catch only reports it, so the
                        // list holds the rows read before the failure.
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }
                }
                else
                {
                    return foundstudent;
                }

                return foundstudent;
            }
        }

        // Acceptance breakdown: ONE row per department + study type for a
        // channel, its registered/activated/checked/paid counts computed in
        // ONE grouped query. Empty filters mean "all"; 'paid' counts students
        // with a non-reverted payment, independent of the activation gate.
        public DataTable tasgeel_breakdown(string chan, string col, string depa, string study_t, string gate)
        {
            // An empty new table is returned when the connection fails or the query throws, so
            // callers see zero rows rather than an exception.
            DataTable dt = new DataTable();
            using (Connection cs = new Connection())
            {
                if (!cs.connection()) return dt;
                try
                {
                    // Columns are cast to nvarchar so the string filters compare as text, and an
                    // empty filter switches its condition off. OUTER APPLY with TOP 1 gives each
                    // student at most one paid marker, so a student with three unreverted payments
                    // still adds 1 to paid. Example: a group of 5 students in which 3 have
                    // activation 1 (2 of them at the requested gate) and 1 has a payment gives
                    // registered 5, activated 2 with that gate or 3 with an empty gate, and paid
                    // 1.
                    SqlCommand cmd = new SqlCommand(
                        "select cast(s.department_name as nvarchar(200)) as department, cast(s.study_type as nvarchar(20)) as study_type, " +
                        "count(*) as registered, sum(case when s.activation = 1 and (@gate = '' or s.acceptance_gate = @gate) then 1 else 0 end) as activated, " +
                        "sum(case when s.checked = 1 then 1 else 0 end) as checked, sum(case when pay.paid = 1 then 1 else 0 end) as paid " +
                        "from students s outer apply (select top 1 1 as paid from payments p where p.student_id = s.student_id and p.revert_status = 0) pay " +
                        "where s.is_active = 0 and (@chan = '' or cast(s.acceptance_channel_id as nvarchar(20)) = @chan) and (@col = '' or cast(s.college_id as nvarchar(20)) = @col) " +
                        "and (@depa = '' or cast(s.department_id as nvarchar(20)) = @depa) and (@study = '' or cast(s.study_type as nvarchar(20)) = @study) " +
                        "group by cast(s.department_name as nvarchar(200)), cast(s.study_type as nvarchar(20)) order by 1, 2", cs.con);
                    // Null filters become empty strings, so they take the "= ''" branch and mean
                    // "all". Only the activated column depends on the gate.
                    cmd.Parameters.AddWithValue("@gate", gate ?? "");
                    cmd.Parameters.AddWithValue("@chan", chan ?? "");
                    cmd.Parameters.AddWithValue("@col", col ?? "");
                    cmd.Parameters.AddWithValue("@depa", depa ?? "");
                    cmd.Parameters.AddWithValue("@study", study_t ?? "");
                    using (SqlDataAdapter da = new SqlDataAdapter(cmd))
                    {
                        da.Fill(dt);
                    }
                }
                catch (Exception ex)
                {
                    DbError.Report(ex);
                }
            }
            return dt;
        }

        /// <summary>
        /// Counts non-deleted students matching the filters and returns the count as text, or an
        /// empty string when the connection fails or the query throws. An empty filter leaves its
        /// condition out of the WHERE text. A non-empty gate adds both activation = 1 and the gate
        /// condition, so with a gate this counts activated students at that gate, and without one
        /// it counts every registered student.
        /// </summary>
        public string tasgeel_sta(string chan, string col, string depa, string study_t, string gate)
        {
            string result = "";
            using (Connection cs = new Connection())
            {
                // Clearing foundstudent is a side effect on the shared list, even though this
                // method returns only a string.
                foundstudent.Clear();
                string query, chan_query, dep_query, study_query, check_query, col_query2;
                query = " students.is_active =0  ";
                if (chan != "")
                {
                    chan_query = " and students.acceptance_channel_id =@chan";
                }
                else
                {
                    chan_query = "";
                }
                if (col != "")
                {
                    col_query2 = " and students.college_id =@col";
                }
                else
                {
                    col_query2 = "";
                }
                if (depa != "")
                {
                    dep_query = " and students.department_id =@depa";
                }
                else
                {
                    dep_query = "";
                }
                if (study_t != "")
                {
                    study_query = " and students.study_type =@study_t";
                }
                else
                {
                    study_query = "";
                }
                if (gate != "")
                {
                    check_query = " and students.activation =1  and acceptance_gate=@gate";
                }
                else
                {
                    check_query = "";
                }
                // The fragments are joined in a fixed order after the is_active condition, each
                // beginning with " and ". Example: chan "3", col "", depa "12", study_t "1" and
                // gate "" give " students.is_active =0   and students.acceptance_channel_id =@chan
                // and students.department_id =@depa and students.study_type =@study_t".
                string combind = query + chan_query + dep_query + study_query + check_query + col_query2;
                // The assembled WHERE text is written to the console on every call.
                Console.WriteLine(combind);

                // search live all students with where clause end with '% keyword %' 
                if (cs.connection())
                {
                    try
                    {
                        SqlCommand cmd = new SqlCommand("SELECT count(students.student_id) as total_activated_student FROM students   where " + combind, cs.con);
                        // All five parameters are added even when their fragment is absent. SQL
                        // Server accepts parameters the statement does not reference, so each
                        // value is used only by a condition that was included. The user values
                        // never enter the SQL text; only the fixed fragments do.
                        cmd.Parameters.AddWithValue("@gate", gate);
                        cmd.Parameters.AddWithValue("@study_t", study_t);
                        cmd.Parameters.AddWithValue("@depa", depa);
                        cmd.Parameters.AddWithValue("@col", col);
                        cmd.Parameters.AddWithValue("@chan", chan);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            // COUNT returns exactly one row, so the first read returns its value,
                            // and the using block disposes the reader on the way out.
                            while (dr.Read())
                            {
                                result = dr["total_activated_student"].ToString();

                                return result;
                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }
                }

            }
            return result;
        }

        /// <summary>
        /// Works like tasgeel_sta, with checked = 1 added to the base condition, so it counts
        /// checked non-deleted students. With a gate it counts only those also activated at that
        /// gate.
        /// </summary>
        public string tasgeel_student_checked(string chan, string col, string depa, string study_t, string gate)
        {
            string result = "";
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();
                string query, chan_query, dep_query, study_query, check_query, col_query2;
                query = " students.is_active =0 and  students.checked =1 ";
                if (chan != "")
                {
                    chan_query = " and students.acceptance_channel_id =@chan";
                }
                else
                {
                    chan_query = "";
                }
                if (col != "")
                {
                    col_query2 = " and students.college_id =@col";
                }
                else
                {
                    col_query2 = "";
                }
                if (depa != "")
                {
                    dep_query = " and students.department_id =@depa";
                }
                else
                {
                    dep_query = "";
                }
                if (study_t != "")
                {
                    study_query = " and students.study_type =@study_t";
                }
                else
                {
                    study_query = "";
                }
                if (gate != "")
                {
                    check_query = " and students.activation =1  and acceptance_gate=@gate";
                }
                else
                {
                    check_query = "";
                }
                string combind = query + chan_query + dep_query + study_query + check_query + col_query2;
                Console.WriteLine(combind);

                // search live all students with where clause end with '% keyword %' 
                if (cs.connection())
                {
                    try
                    {
                        SqlCommand cmd = new SqlCommand("SELECT count(students.student_id) as total_checked_student FROM students   where " + combind, cs.con);
                        cmd.Parameters.AddWithValue("@gate", gate);
                        cmd.Parameters.AddWithValue("@study_t", study_t);
                        cmd.Parameters.AddWithValue("@depa", depa);
                        cmd.Parameters.AddWithValue("@col", col);
                        cmd.Parameters.AddWithValue("@chan", chan);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                result = dr["total_checked_student"].ToString();

                                return result;
                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }
                }

            }
            return result;
        }

        public string tasgeel_student_paid(string chan, string col, string depa, string study_t, string gate)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();
                string query, chan_query, dep_query, study_query, check_query, col_query2;
                // The join with payments and revert_status = 0 limit the count to students with at
                // least one unreverted payment. COUNT(DISTINCT student_id) counts each such
                // student once however many payments match, so a student with two unreverted
                // payments adds 1.
                query = " students.is_active =0 and payments.revert_status =0 ";
                check_query = "";
                if (chan != "")
                {
                    chan_query = " and students.acceptance_channel_id =@chan";
                }
                else
                {
                    chan_query = "";
                }
                if (col != "")
                {
                    col_query2 = " and students.college_id =@col";
                }
                else
                {
                    col_query2 = "";
                }
                if (depa != "")
                {
                    dep_query = " and students.department_id =@depa";
                }
                else
                {
                    dep_query = "";
                }
                if (study_t != "")
                {
                    study_query = " and students.study_type =@study_t";
                }
                else
                {
                    study_query = "";
                }
                string combind = query + chan_query + dep_query + study_query + check_query + col_query2;

                // search live all students with where clause end with '% keyword %' 
                if (cs.connection())
                {
                    try
                    {
                        SqlCommand cmd = new SqlCommand("SELECT COUNT(DISTINCT students.student_id) as total_paid FROM students INNER JOIN payments ON payments.student_id = students.student_id    where " + combind, cs.con);
                        cmd.Parameters.AddWithValue("@gate", gate);
                        cmd.Parameters.AddWithValue("@study_t", study_t);
                        cmd.Parameters.AddWithValue("@depa", depa);
                        cmd.Parameters.AddWithValue("@col", col);
                        cmd.Parameters.AddWithValue("@chan", chan);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                return dr["total_paid"].ToString();
                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }
                }
                else
                {
                    // On a failed connection this returns the fixed no-connection text instead of
                    // a number. The same text is also returned after a query error or when no row
                    // is read, so the string alone does not tell those cases apart.
                    return "لا يوجد اتصال بالسيرفر"; // not connected to server 
                }
                return "لا يوجد اتصال بالسيرفر"; // not connected to server 
            }
        }


        /// <summary>
        /// Searches soft-deleted rows (is_active 1) with the same keyword rules as live_search, but
        /// with no row limit; insehab is not filtered. The join uses deleted_by, so a deleted row
        /// whose deleted_by matches no user is not returned.
        /// </summary>
        public ArrayList deleted_live_search(string keyword)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();
                if (cs.connection())
                {
                    try
                    {
                        // search live all students with where clause end with '% keyword %' 
                        SqlCommand cmd = new SqlCommand("SELECT students.id_card as id_card,students.gender as gender,students.acceptance_channel_name as s_channel,students.id as s_id, students.student_id as st_id,students.full_name as s_fname,students.department_id as s_dep_id, students.department_name as s_dep_name,students.stage as s_stage, students.study_type as s_study, students.phone as s_phone,students.deleted_date as s_deleted_date, students.deleted_by as s_deleted_user_id, students.activation as s_activation, students.date as s_date, students.exam_no as s_exam, students.branch as s_branch, users.fullname as u_fullname FROM students inner join users on users.id = students.deleted_by  where students.is_active =1 and  (students.full_name like N'%' + @keyword + N'%' or CAST(students.student_id AS nvarchar(50)) = @keyword or students.exam_no = @keyword)", cs.con);
                        cmd.Parameters.AddWithValue("@keyword", keyword);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                string study_t = dr["s_study"].ToString();
                                if (study_t == "1")
                                {
                                    study_t = "صباحي";
                                }
                                else if (study_t == "2")
                                {
                                    study_t = "مسائي";
                                }
                                students_modeller student_inf = new students_modeller();
                                student_inf.s_id = dr["s_id"].ToString();
                                student_inf.student_id = dr["st_id"].ToString();
                                student_inf.full_name = dr["s_fname"].ToString();
                                student_inf.department_id = dr["s_dep_id"].ToString();
                                student_inf.department_name = dr["s_dep_name"].ToString();
                                student_inf.stage = dr["s_stage"].ToString();
                                student_inf.study_type = study_t;
                                student_inf.phone = dr["s_phone"].ToString();
                                // In these results user_id, date and user_name describe the
                                // deletion (who and when), not the creation as in live_search.
                                student_inf.user_id = dr["s_deleted_user_id"].ToString();
                                student_inf.date = dr["s_deleted_date"].ToString();
                                student_inf.exam_no = dr["s_exam"].ToString();
                                student_inf.branch = dr["s_branch"].ToString();
                                student_inf.user_name = dr["u_fullname"].ToString();
                                student_inf.activation = dr["s_activation"].ToString();
                                student_inf.channel_name = dr["s_channel"].ToString();
                                student_inf.gender = dr["gender"].ToString();
                                student_inf.id_card = dr["id_card"].ToString();
                                // add columns to the collection 
                                foundstudent.Add(student_inf);

                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }
                }
                else
                {
                    return foundstudent;
                }

                return foundstudent;
            }
        }

        /// <summary>
        /// Searches rows with insehab 1, with no limit and no is_active condition, so a row that
        /// was later deleted still appears. The join uses insehab_user_id, so user_name is the user
        /// who set the flag.
        /// </summary>
        public ArrayList insehab_live_search(string keyword)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();
                if (cs.connection())
                {
                    try
                    {
                        // search live all students with where clause end with '% keyword %' 
                        SqlCommand cmd = new SqlCommand("SELECT students.id_card as id_card,students.gender as gender,students.acceptance_channel_name as s_channel,students.id as s_id, students.student_id as st_id,students.full_name as s_fname,students.department_id as s_dep_id, students.department_name as s_dep_name,students.stage as s_stage, students.study_type as s_study, students.phone as s_phone,students.insehab_date as s_insehab_date, students.insehab_user_id as insehab_user_id, students.exam_no as s_exam, students.branch as s_branch, users.fullname as u_fullname FROM students inner join users on users.id = students.insehab_user_id  where students.insehab =1 and  (students.full_name like N'%' + @keyword + N'%' or CAST(students.student_id AS nvarchar(50)) = @keyword or students.exam_no = @keyword)", cs.con);
                        cmd.Parameters.AddWithValue("@keyword", keyword);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                string study_t = dr["s_study"].ToString();
                                if (study_t == "1")
                                {
                                    study_t = "صباحي";
                                }
                                else if (study_t == "2")
                                {
                                    study_t = "مسائي";
                                }
                                students_modeller student_inf = new students_modeller();
                                student_inf.s_id = dr["s_id"].ToString();
                                student_inf.student_id = dr["st_id"].ToString();
                                student_inf.full_name = dr["s_fname"].ToString();
                                student_inf.department_id = dr["s_dep_id"].ToString();
                                student_inf.department_name = dr["s_dep_name"].ToString();
                                student_inf.stage = dr["s_stage"].ToString();
                                student_inf.study_type = study_t;
                                student_inf.phone = dr["s_phone"].ToString();
                                // user_id and date carry insehab_user_id and insehab_date.
                                // activation is not selected and stays null.
                                student_inf.user_id = dr["insehab_user_id"].ToString();
                                student_inf.date = dr["s_insehab_date"].ToString();
                                student_inf.exam_no = dr["s_exam"].ToString();
                                student_inf.branch = dr["s_branch"].ToString();
                                student_inf.user_name = dr["u_fullname"].ToString();
                                student_inf.channel_name = dr["s_channel"].ToString();
                                student_inf.gender = dr["gender"].ToString();
                                student_inf.id_card = dr["id_card"].ToString();
                                
                                // add columns to the collection 
                                foundstudent.Add(student_inf);

                            }
                        }
                        cs.con.Close();

                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }
                }
                else
                {
                    return foundstudent;
                }

                return foundstudent;
            }
        }


        //-------------------------------- live search section ends here 

        //-------------------------------- single student search section starts here 

        public ArrayList current_student(int student_id)
        {
            using (Connection cs = new Connection())
            {
                // Looks up rows by id, with no deleted or insehab filter. The list comes back
                // empty when nothing matches, or when the joins with users or department find no
                // partner row.
                foundstudent.Clear();
                if (cs.connection())
                {
                    try
                    {
                        // department.amount is read only here and in current_student_extension;
                        // updatingdate fills update_date.
                        SqlCommand cmd = new SqlCommand("SELECT students.college_id as s_college_id,students.college_name as s_college_name, students.id_card as id_card, students.acivation_code as acti_code, students.gender as gender,students.checked as s_checked,students.acceptance_channel_name as s_channel,students.id as s_id, students.student_id as st_id,students.full_name as s_fname,students.department_id as s_dep_id, students.department_name as s_dep_name,students.stage as s_stage, students.study_type as s_study,department.amount as dep_amount,  students.phone as s_phone,students.updatingdate as updating_date, students.activation as s_activation ,students.user_id as s_user_id, students.date as s_date, students.exam_no as s_exam, students.branch as s_branch, users.fullname as u_fullname FROM students  inner join users on users.id = students.user_id inner join department on department.id = students.department_id  where students.id=@student_id", cs.con);
                        cmd.Parameters.AddWithValue("@student_id", student_id);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                string study_t = dr["s_study"].ToString();
                                if (study_t == "1")
                                {
                                    study_t = "صباحي";
                                }
                                else if (study_t == "2")
                                {
                                    study_t = "مسائي";
                                }
                                students_modeller student_inf = new students_modeller();
                                student_inf.s_id = dr["s_id"].ToString();
                                student_inf.student_id = dr["st_id"].ToString();
                                student_inf.full_name = dr["s_fname"].ToString();
                                student_inf.department_id = dr["s_dep_id"].ToString();
                                student_inf.department_name = dr["s_dep_name"].ToString();
                                student_inf.college_id = dr["s_college_id"].ToString();
                                student_inf.college_name = dr["s_college_name"].ToString();
                                student_inf.stage = dr["s_stage"].ToString();
                                student_inf.study_type = study_t;
                                student_inf.phone = dr["s_phone"].ToString();
                                student_inf.dep_amount = dr["dep_amount"].ToString();
                                student_inf.user_id = dr["s_user_id"].ToString();
                                student_inf.date = dr["s_date"].ToString();
                                student_inf.update_date = dr["updating_date"].ToString();
                                student_inf.exam_no = dr["s_exam"].ToString();
                                student_inf.branch = dr["s_branch"].ToString();
                                student_inf.user_name = dr["u_fullname"].ToString();
                                student_inf.activation = dr["s_activation"].ToString();
                                student_inf.channel_name = dr["s_channel"].ToString();
                                student_inf.tasgeel_check = dr["s_checked"].ToString();
                                student_inf.gender = dr["gender"].ToString();
                                student_inf.activation_code = dr["acti_code"].ToString();
                                student_inf.id_card = dr["id_card"].ToString();
                                // add columns to the collection 
                                foundstudent.Add(student_inf);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }

                }
                cs.con.Close();
                return foundstudent;
            }
        }

        //-------------------------------- single student search section ends here 


        //-------------------------------- single extension student search section starts here 

        public ArrayList current_student_extension(int student_id)
        {
            using (Connection cs = new Connection())
            {

                foundstudent.Clear();
                if (cs.connection())
                {
                    try
                    {
                        // The join with expiration, together with datediff(DAY, added_date,
                        // CURRENT_TIMESTAMP) = 0, keeps only expiration rows added on the current
                        // day by the server clock. A student whose expiration row was added
                        // yesterday therefore returns an empty list. One entry is produced for
                        // each matching row.
                        SqlCommand cmd = new SqlCommand("SELECT students.college_id as s_college_id,students.college_name as s_college_name,students.id_card as id_card,students.gender as gender,expiration.added_date as e_added_date, students.acceptance_channel_name as s_channel,students.id as s_id, students.student_id as st_id,students.full_name as s_fname,students.department_id as s_dep_id, students.department_name as s_dep_name,students.stage as s_stage, students.study_type as s_study,department.amount as dep_amount,  students.phone as s_phone,students.updatingdate as updating_date, students.activation as s_activation ,students.user_id as s_user_id, students.date as s_date, students.exam_no as s_exam, students.branch as s_branch, users.fullname as u_fullname FROM students inner join users on users.id = students.user_id inner join department on department.id = students.department_id  inner join expiration on expiration.student_id = students.student_id where students.id=@student_id and datediff(DAY,expiration.added_date,CURRENT_TIMESTAMP)=0", cs.con);
                        cmd.Parameters.AddWithValue("@student_id", student_id);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                string study_t = dr["s_study"].ToString();
                                if (study_t == "1")
                                {
                                    study_t = "صباحي";
                                }
                                else if (study_t == "2")
                                {
                                    study_t = "مسائي";
                                }
                                students_modeller student_inf = new students_modeller();
                                student_inf.s_id = dr["s_id"].ToString();
                                student_inf.student_id = dr["st_id"].ToString();
                                student_inf.full_name = dr["s_fname"].ToString();
                                student_inf.college_id = dr["s_college_id"].ToString();
                                student_inf.college_name = dr["s_college_name"].ToString();
                                student_inf.department_id = dr["s_dep_id"].ToString();
                                student_inf.department_name = dr["s_dep_name"].ToString();
                                student_inf.stage = dr["s_stage"].ToString();
                                student_inf.study_type = study_t;
                                student_inf.phone = dr["s_phone"].ToString();
                                student_inf.dep_amount = dr["dep_amount"].ToString();
                                student_inf.user_id = dr["s_user_id"].ToString();
                                // Here date is the expiration added_date, not the students.date
                                // creation value.
                                student_inf.date = dr["e_added_date"].ToString();
                                student_inf.update_date = dr["updating_date"].ToString();
                                student_inf.exam_no = dr["s_exam"].ToString();
                                student_inf.branch = dr["s_branch"].ToString();
                                student_inf.user_name = dr["u_fullname"].ToString();
                                student_inf.activation = dr["s_activation"].ToString();
                                student_inf.channel_name = dr["s_channel"].ToString();
                                student_inf.gender = dr["gender"].ToString();
                                student_inf.id_card = dr["id_card"].ToString();
                                
                                // add columns to the collection 
                                foundstudent.Add(student_inf);
                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }

                }
                else
                {
                    return foundstudent;
                }
                return foundstudent;
            }
        }

        //-------------------------------- single extension student search section ends here 


        //----------------------Searching students section starts here 

        public ArrayList allinsertedByMe(int limit = 20)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();
                if (cs.connection())
                {
                    try
                    {
                        // The query has no condition on the creating user. It returns up to limit
                        // (20 by default) non-deleted students with insehab 0, and without ORDER
                        // BY the server decides which rows fill that limit.
                        SqlCommand cmd = new SqlCommand("SELECT Top (@limit) students.college_id as s_college_id,students.college_name as s_college_name,students.id_card as id_card, students.acivation_code as acti_code, students.gender as gender,students.checked as s_checked,students.acceptance_channel_name as s_channel,students.id as s_id, students.student_id as st_id,students.full_name as s_fname,students.department_id as s_dep_id, students.department_name as s_dep_name,students.stage as s_stage, students.study_type as s_study, students.phone as s_phone, students.user_id as s_user_id,students.insehab as s_insehab, students.date as s_date, students.activation as s_activation, students.exam_no as s_exam, students.branch as s_branch, users.fullname as u_fullname FROM students inner join users on users.id = students.user_id  where students.insehab =0 and students.is_active =0", cs.con);
                        cmd.Parameters.AddWithValue("@limit", limit);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                string study_t = dr["s_study"].ToString();
                                if (study_t == "1")
                                {
                                    study_t = "صباحي";
                                }
                                else if (study_t == "2")
                                {
                                    study_t = "مسائي";
                                }
                                students_modeller student_inf = new students_modeller();
                                student_inf.s_id = dr["s_id"].ToString();
                                student_inf.student_id = dr["st_id"].ToString();
                                student_inf.full_name = dr["s_fname"].ToString();
                                student_inf.college_id = dr["s_college_id"].ToString();
                                student_inf.college_name = dr["s_college_name"].ToString();
                                student_inf.department_id = dr["s_dep_id"].ToString();
                                student_inf.department_name = dr["s_dep_name"].ToString();
                                student_inf.stage = dr["s_stage"].ToString();
                                student_inf.study_type = study_t;
                                student_inf.phone = dr["s_phone"].ToString();
                                student_inf.user_id = dr["s_user_id"].ToString();
                                student_inf.date = dr["s_date"].ToString();
                                student_inf.exam_no = dr["s_exam"].ToString();
                                student_inf.branch = dr["s_branch"].ToString();
                                student_inf.user_name = dr["u_fullname"].ToString();
                                student_inf.activation = dr["s_activation"].ToString();
                                student_inf.insehab = dr["s_insehab"].ToString();
                                student_inf.channel_name = dr["s_channel"].ToString();
                                student_inf.tasgeel_check = dr["s_checked"].ToString();
                                student_inf.gender = dr["gender"].ToString();
                                student_inf.activation_code = dr["acti_code"].ToString();
                                student_inf.id_card = dr["id_card"].ToString();
                                // add columns to the collection 
                                foundstudent.Add(student_inf);
                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }


                }
                else
                {
                    return foundstudent;
                }

                return foundstudent;
            }
        }

        //-------------------------------- delete student search section starts here 
        public ArrayList deletedallinsertedByMe()
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();
                if (cs.connection())
                {
                    try
                    {
                        // Returns every soft-deleted row, with no keyword and no limit; date and
                        // user_id again hold the deletion time and the deleting user.
                        SqlCommand cmd = new SqlCommand("SELECT students.college_id as s_college_id,students.college_name as s_college_name,students.id_card as id_card,students.gender as gender,students.acceptance_channel_name as s_channel,students.id as s_id, students.student_id as st_id,students.full_name as s_fname,students.department_id as s_dep_id, students.department_name as s_dep_name,students.stage as s_stage, students.study_type as s_study, students.phone as s_phone,students.deleted_date as s_deleted_date, students.deleted_by as s_deleted_user_id, students.activation as s_activation, students.date as s_date, students.exam_no as s_exam, students.branch as s_branch, users.fullname as u_fullname FROM students inner join users on users.id = students.deleted_by  where students.is_active =1", cs.con);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                string study_t = dr["s_study"].ToString();
                                if (study_t == "1")
                                {
                                    study_t = "صباحي";
                                }
                                else if (study_t == "2")
                                {
                                    study_t = "مسائي";
                                }
                                students_modeller student_inf = new students_modeller();
                                student_inf.s_id = dr["s_id"].ToString();
                                student_inf.student_id = dr["st_id"].ToString();
                                student_inf.full_name = dr["s_fname"].ToString();
                                student_inf.college_id = dr["s_college_id"].ToString();
                                student_inf.college_name = dr["s_college_name"].ToString();
                                student_inf.department_id = dr["s_dep_id"].ToString();
                                student_inf.department_name = dr["s_dep_name"].ToString();
                                student_inf.stage = dr["s_stage"].ToString();
                                student_inf.study_type = study_t;
                                student_inf.phone = dr["s_phone"].ToString();
                                student_inf.user_id = dr["s_deleted_user_id"].ToString();
                                student_inf.date = dr["s_deleted_date"].ToString();
                                student_inf.exam_no = dr["s_exam"].ToString();
                                student_inf.branch = dr["s_branch"].ToString();
                                student_inf.user_name = dr["u_fullname"].ToString();
                                student_inf.activation = dr["s_activation"].ToString();
                                student_inf.channel_name = dr["s_channel"].ToString();
                                student_inf.gender = dr["gender"].ToString();
                                student_inf.id_card = dr["id_card"].ToString();
                                
                                // add columns to the collection 
                                foundstudent.Add(student_inf);
                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }


                }
                else
                {
                    return foundstudent;
                }

                return foundstudent;
            }
        }

        //-------------------------------- delete student search section ends here 

        //-------------------------------- insehab student search section starts here 

        public ArrayList monsahebeen()
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();
                if (cs.connection())
                {
                    try
                    {
                        // Returns every row with insehab 1, deleted ones included, with date and
                        // user_id taken from insehab_date and insehab_user_id.
                        SqlCommand cmd = new SqlCommand("SELECT students.college_id as s_college_id,students.college_name as s_college_name, students.id_card as id_card,students.gender as gender,students.acceptance_channel_name as s_channel,students.id as s_id, students.student_id as st_id,students.full_name as s_fname,students.department_id as s_dep_id, students.department_name as s_dep_name,students.stage as s_stage, students.study_type as s_study, students.phone as s_phone,students.insehab_date as s_insehab_date, students.insehab_user_id as insehab_user_id, students.exam_no as s_exam, students.branch as s_branch, users.fullname as u_fullname FROM students inner join users on users.id = students.insehab_user_id  where students.insehab =1", cs.con);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                string study_t = dr["s_study"].ToString();
                                if (study_t == "1")
                                {
                                    study_t = "صباحي";
                                }
                                else if (study_t == "2")
                                {
                                    study_t = "مسائي";
                                }
                                students_modeller student_inf = new students_modeller();
                                student_inf.s_id = dr["s_id"].ToString();
                                student_inf.student_id = dr["st_id"].ToString();
                                student_inf.full_name = dr["s_fname"].ToString();
                                student_inf.college_id = dr["s_college_id"].ToString();
                                student_inf.college_name = dr["s_college_name"].ToString();
                                student_inf.department_id = dr["s_dep_id"].ToString();
                                student_inf.department_name = dr["s_dep_name"].ToString();
                                student_inf.stage = dr["s_stage"].ToString();
                                student_inf.study_type = study_t;
                                student_inf.phone = dr["s_phone"].ToString();
                                student_inf.user_id = dr["insehab_user_id"].ToString();
                                student_inf.date = dr["s_insehab_date"].ToString();
                                student_inf.exam_no = dr["s_exam"].ToString();
                                student_inf.branch = dr["s_branch"].ToString();
                                student_inf.user_name = dr["u_fullname"].ToString();
                                student_inf.channel_name = dr["s_channel"].ToString();
                                student_inf.gender = dr["gender"].ToString();
                                student_inf.id_card = dr["id_card"].ToString();
                                
                                // add columns to the collection 
                                foundstudent.Add(student_inf);
                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }


                }
                else
                {
                    return foundstudent;
                }

                return foundstudent;
            }
        }


        //-------------------------------- student search section ends here 

        // Runs inside the caller's transaction so the counter increment and
        // the student insert are committed together.
        private long generate_id(string depart_id, SqlConnection con, SqlTransaction tx)
        {
            // Counter update; retry the odd collision with an existing
            // student_id a few times.
            for (int attempt = 0; attempt < 50; attempt++)
            {
                object id;
                // OUTPUT deleted.last_inserted_id returns the counter value from before the
                // increment: a counter at 41 yields 41 and is left at 42. The update holds its row
                // lock until the caller's transaction ends, so two concurrent adds for one
                // department wait on each other rather than read the same value.
                using (SqlCommand cmd = new SqlCommand("update department set last_inserted_id = last_inserted_id + 1 output deleted.last_inserted_id where id =@depart_id", con, tx))
                {
                    cmd.Parameters.AddWithValue("@depart_id", depart_id);
                    id = cmd.ExecuteScalar();
                }
                // No department row, or a NULL counter, gives null or DBNull; the 0 returned here
                // tells add_student to roll back.
                if (id == null || id == System.DBNull.Value) return 0;
                // The id is built by joining text, not by arithmetic: prefix, then department id,
                // then counter. For a prefix of 9, department 12 and counter 7, the text 9127
                // parses to 9127. Distinct pairs can produce the same digits (department 1 with
                // counter 27 also gives 9127), which is one way a candidate can already exist.
                // long.Parse throws on non-digit text or on values beyond the long range, and that
                // exception reaches add_student's catch.
                long candidate = long.Parse(AppConfig.StudentIdPrefix + depart_id + id);
                using (SqlCommand check = new SqlCommand("select count(*) from students where student_id =@student_id", con, tx))
                {
                    check.Parameters.AddWithValue("@student_id", candidate);
                    // A candidate is accepted only when no students row, deleted ones included,
                    // holds it; otherwise the loop moves on to the next counter value.
                    if (Convert.ToInt32(check.ExecuteScalar()) == 0) return candidate;
                }
            }
            // After 50 clashes this returns 0. The 50 increments are still inside the transaction,
            // and add_student's rollback undoes them.
            return 0;
        }



        //-------------------------------- Student info for activation section starts here 
        public ArrayList get_student_info_to_activate(string payment_id)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();
                if (cs.connection())
                {
                    try
                    {
                        // Finds the student through a payment id, adding one entry per joined row.
                        // The entry carries that payment's amount and date plus the student's
                        // acceptance gate.
                        SqlCommand cmd = new SqlCommand(" SELECT students.college_id as s_college_id,students.college_name as s_college_name,students.id_card as id_card,students.acivation_code as acti_code, students.acceptance_gate as stu_acceptance_gate,students.gender as gender,payments.payment_amount as pay_amount,payments.payment_date as pay_date ,students.acceptance_channel_name as s_channel, students.student_id as st_id,students.full_name as s_fname, students.department_name as s_dep_name, students.study_type as s_study, students.phone as s_phone, students.activation as s_activation, students.branch as s_branch FROM students inner join payments on payments.student_id = students.student_id where payments.payment_id =@payment_id", cs.con);
                        cmd.Parameters.AddWithValue("@payment_id", payment_id);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                string study_t = dr["s_study"].ToString();
                                if (study_t == "1")
                                {
                                    study_t = "صباحي";
                                }
                                else if (study_t == "2")
                                {
                                    study_t = "مسائي";
                                }

                                students_modeller student_inf = new students_modeller();
                                student_inf.payment_amount = dr["pay_amount"].ToString();
                                student_inf.payment_date = dr["pay_date"].ToString();
                                student_inf.channel_name = dr["s_channel"].ToString();
                                student_inf.student_id = dr["st_id"].ToString();
                                student_inf.full_name = dr["s_fname"].ToString();
                                student_inf.college_id = dr["s_college_id"].ToString();
                                student_inf.college_name = dr["s_college_name"].ToString();
                                student_inf.department_name = dr["s_dep_name"].ToString();
                                student_inf.study_type = study_t;
                                student_inf.phone = dr["s_phone"].ToString();
                                student_inf.activation = dr["s_activation"].ToString();
                                student_inf.branch = dr["s_branch"].ToString();
                                student_inf.gender = dr["gender"].ToString();
                                student_inf.acceptance_gate = dr["stu_acceptance_gate"].ToString();
                                student_inf.activation_code = dr["acti_code"].ToString();
                                student_inf.id_card = dr["id_card"].ToString();
                                // add columns to the collection 
                                foundstudent.Add(student_inf);
                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }
                }
                else
                {
                    return foundstudent;
                }

                return foundstudent;
            }
        }
        //-------------------------------- Student info for activation section ends here 

        //--------------------------------searching student by he's id section start here  
        public ArrayList get_student_info_to_check(string stud_id)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();
                if (cs.connection())
                {
                    try
                    {
                        // Because of the inner join with payments, a student with no payment
                        // yields an empty list. A student with several payments, reverted ones
                        // included, yields one entry per payment, each repeating the student
                        // fields.
                        SqlCommand cmd = new SqlCommand(" SELECT students.college_id as s_college_id,students.college_name as s_college_name,students.id_card as id_card,students.acivation_code as acti_code,students.gender as gender,payments.payment_amount as pay_amount,payments.payment_date as pay_date ,students.acceptance_channel_name as s_channel, students.student_id as st_id,students.full_name as s_fname, students.department_name as s_dep_name, students.study_type as s_study, students.phone as s_phone,students.checked as s_check,students.un_check_reason as un_reason, students.exam_no as s_exam ,students.activation as s_activation, students.branch as s_branch FROM students inner join payments on payments.student_id = students.student_id where students.student_id =@stud_id", cs.con);
                        cmd.Parameters.AddWithValue("@stud_id", stud_id);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                string study_t = dr["s_study"].ToString();
                                if (study_t == "1")
                                {
                                    study_t = "صباحي";
                                }
                                else if (study_t == "2")
                                {
                                    study_t = "مسائي";
                                }

                                students_modeller student_inf = new students_modeller();
                                student_inf.payment_amount = dr["pay_amount"].ToString();
                                student_inf.payment_date = dr["pay_date"].ToString();
                                student_inf.channel_name = dr["s_channel"].ToString();
                                student_inf.student_id = dr["st_id"].ToString();
                                student_inf.full_name = dr["s_fname"].ToString();
                                student_inf.college_id = dr["s_college_id"].ToString();
                                student_inf.college_name = dr["s_college_name"].ToString();
                                student_inf.department_name = dr["s_dep_name"].ToString();
                                student_inf.study_type = study_t;
                                student_inf.phone = dr["s_phone"].ToString();
                                student_inf.activation = dr["s_activation"].ToString();
                                student_inf.branch = dr["s_branch"].ToString();
                                student_inf.exam_no = dr["s_exam"].ToString();
                                student_inf.tasgeel_check = dr["s_check"].ToString();
                                student_inf.uncheck_resaon = dr["un_reason"].ToString();
                                student_inf.gender = dr["gender"].ToString();
                                student_inf.activation_code = dr["acti_code"].ToString();
                                student_inf.id_card = dr["id_card"].ToString();
                                
                                // add columns to the collection 
                                foundstudent.Add(student_inf);
                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }
                }
                else
                {
                    return foundstudent;
                }

                return foundstudent;
            }
        }
        //-------------------------------- searching section ends here 

        //-------------------------------- All users relation to a student section start here 
        public ArrayList getusersinfo(string student_id)
        {
            // getusersinfo uses its own local list, so unlike the other searches it leaves
            // foundstudent alone and returns a new list on each call.
            ArrayList user_infos = new ArrayList();
            using (Connection cs = new Connection())
            {
                user_infos.Clear();
                if (cs.connection())
                {
                    try
                    {
                        // The left join keeps a student with no payments as one row with empty
                        // payment fields. Otherwise there is one row per payment, reverted ones
                        // included, because revert_status is copied out rather than filtered.
                        SqlCommand cmd = new SqlCommand(" SELECT students.college_id as s_college_id,students.college_name as s_college_name, payments.revert_status as rev, payments.payment_id as p_id, payments.payment_amount as p_amount,payments.payment_date as p_date, students.gender as gender,students.acceptance_channel_name as s_channel, students.student_id as st_id,students.full_name as s_fname, students.department_name as s_dep_name, students.study_type as s_study,  students.phone as s_phone, students.checked as s_check, students.un_check_reason as un_reason, students.exam_no as s_exam, students.activation as s_activation, students.branch as s_branch, students.user_id as user_id, students.date as date, update_user_id, updatingdate, deleted_by, deleted_date,  insehab, insehab_user_id, insehab_date, activatior_id, activation_date, checker_id  from students left join payments on payments.student_id = students.student_id where students.student_id =@student_id", cs.con);
                        cmd.Parameters.AddWithValue("@student_id", student_id);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                students_modeller student_inf = new students_modeller();
                                string study_t = dr["s_study"].ToString();
                                if (study_t == "1")
                                {
                                    study_t = "صباحي";
                                }
                                else if (study_t == "2")
                                {
                                    study_t = "مسائي";
                                }


                                student_inf.payment_amount = dr["p_amount"].ToString();
                                student_inf.payment_date = dr["p_date"].ToString();
                                student_inf.payment_id = dr["p_id"].ToString();
                                student_inf.revert_status = dr["rev"].ToString();
                                student_inf.channel_name = dr["s_channel"].ToString();
                                student_inf.student_id = dr["st_id"].ToString();
                                student_inf.full_name = dr["s_fname"].ToString();
                                student_inf.college_id = dr["s_college_id"].ToString();
                                student_inf.college_name = dr["s_college_name"].ToString();
                                student_inf.department_name = dr["s_dep_name"].ToString();
                                student_inf.study_type = study_t;
                                student_inf.phone = dr["s_phone"].ToString();
                                student_inf.activation = dr["s_activation"].ToString();
                                student_inf.branch = dr["s_branch"].ToString();
                                student_inf.exam_no = dr["s_exam"].ToString();
                                student_inf.tasgeel_check = dr["s_check"].ToString();
                                student_inf.uncheck_resaon = dr["un_reason"].ToString();
                                // Each of the six getusername calls opens its own connection while
                                // this reader is still open, so a student with two payments costs
                                // twelve extra round trips.
                                student_inf.user_name = getusername(dr["user_id"].ToString());
                                student_inf.date = dr["date"].ToString();
                                student_inf.updating_user = getusername(dr["update_user_id"].ToString());
                                student_inf.update_date = dr["updatingdate"].ToString();
                                student_inf.deleteduser = getusername(dr["deleted_by"].ToString());
                                student_inf.deletingtime = dr["deleted_date"].ToString();
                                student_inf.insehab = dr["insehab"].ToString();
                                student_inf.insehab_user_id = getusername(dr["insehab_user_id"].ToString());
                                student_inf.insehab_date = dr["insehab_date"].ToString();
                                student_inf.activator_user = getusername(dr["activatior_id"].ToString());
                                student_inf.activation_date = dr["activation_date"].ToString();
                                student_inf.checker_user = getusername(dr["checker_id"].ToString());
                                student_inf.gender = dr["gender"].ToString();
                                

                                user_infos.Add(student_inf);
                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }
                }

                return user_infos;
            }
        }


        /// <summary>
        /// Returns the full name for a users id. It returns an empty string when the connection
        /// fails, no row matches or the query throws; errors are swallowed without being reported.
        /// If several rows matched, the last one read would win.
        /// </summary>
        public string getusername(string user_id)
        {
            using (Connection cs = new Connection())
            {
                string username_ = "";

                if (cs.connection())
                {
                    try
                    {
                        SqlCommand cmd = new SqlCommand("select fullname from users where id =@user_id", cs.con);
                        cmd.Parameters.AddWithValue("@user_id", user_id);
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                username_ = dr["fullname"].ToString();
                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception)
                    {
                        
                    }
                }

                return username_;
            }
        }

        //-------------------------------- All users relation to a student section ends here 

        public ArrayList GetAllActivatedToday(string accep_gate)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();

                if (cs.connection())
                {
                    try
                    {
                        // The query has no date condition: it counts students with activation 1 at
                        // the given gate, grouped by department, branch, channel, study type and
                        // college. Because students are left-joined from department, a department
                        // with no such students still produces one row, with total 0 and the
                        // single-space fallbacks for branch, channel and study type. A department
                        // whose students span two channels gives one row per channel and study
                        // type.
                        SqlCommand cmd = new SqlCommand(

                        @"

                        SELECT
                            COUNT(s.id) AS total_students,
                            d.id AS department_id,
                            d.name AS department_name,
                            COALESCE(acb.branch, ' ') AS branch_name,
                            COALESCE(acc.name, ' ') AS acceptance_channel_name,
                            CASE
                                WHEN s.study_type = 1 THEN N'صباحي'
                                WHEN s.study_type = 2 THEN N'مسائي'
                                ELSE N' '
                            END AS study_type_display,
                            c.name AS college_name
                        FROM
                            [dbo].[department] d
                        LEFT JOIN
                            [dbo].[students] s ON d.id = s.department_id
                            AND s.activation = 1 AND s.acceptance_gate =  @accep_gate
                        LEFT JOIN
                            [dbo].[branches] acb ON s.branch_id = acb.id
                        LEFT JOIN
                            [dbo].[acceptance_channels] acc ON s.acceptance_channel_id = acc.id
                        LEFT JOIN
                            [dbo].[colleges] c ON d.college_id = c.id
                        GROUP BY
                            d.id, d.name, acb.branch, acc.name, s.study_type, c.name
                        ORDER BY
                            d.id;

                        ", cs.con);
                        cmd.Parameters.AddWithValue("@accep_gate", accep_gate ?? "");
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                students_modeller student_excel = new students_modeller();
                                // total keeps COUNT(s.id) as text; for a department with no match
                                // it is "0".
                                student_excel.total = dr["total_students"].ToString();
                                student_excel.channel_name = dr["acceptance_channel_name"].ToString();
                                student_excel.branch = dr["branch_name"].ToString();
                                student_excel.department_name = dr["department_name"].ToString();
                                student_excel.college_name = dr["college_name"].ToString();
                                student_excel.department_name = dr["department_name"].ToString();
                                student_excel.study_type = dr["study_type_display"].ToString();
                                
                                foundstudent.Add(student_excel);

                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }

                }

                return foundstudent;
            }
        }

        public ArrayList GetFullReport(string accep_gate)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();

                if (cs.connection())
                {
                    try
                    {
                        // Counts the same way as GetAllActivatedToday but without the branch
                        // dimension, so rows that differ only by branch merge into one. The
                        // fallbacks are 'No Acceptance Channel' and 'Unknown' instead of single
                        // spaces.
                        SqlCommand cmd = new SqlCommand(
                        
                        @"
                      SELECT 
                            COUNT(s.id) AS total_students,
                            d.id AS department_id,
                            d.name AS department_name,
                            COALESCE(ac.name, 'No Acceptance Channel') AS acceptance_channel_name,
                            CASE 
                                WHEN s.study_type = 1 THEN N'صباحي'
                                WHEN s.study_type = 2 THEN N'مسائي'
                                ELSE N'Unknown'
                            END AS study_type_display,
                            c.name AS college_name
                        FROM 
                            [dbo].[department] d
                        LEFT JOIN 
                            [dbo].[students] s ON d.id = s.department_id 
                            AND s.activation = 1  AND s.acceptance_gate = @accep_gate
                                                LEFT JOIN 
                            [dbo].[acceptance_channels] ac ON s.acceptance_channel_id = ac.id
                        LEFT JOIN
                            [dbo].[colleges] c ON d.college_id = c.id
                        GROUP BY
                            d.id, d.name, ac.name, s.study_type, c.name
                        ORDER BY
                            d.id;
                        ", cs.con);
                        cmd.Parameters.AddWithValue("@accep_gate", accep_gate ?? "");
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                students_modeller student_excel = new students_modeller();
                                student_excel.total = dr["total_students"].ToString();
                                student_excel.channel_name = dr["acceptance_channel_name"].ToString();
                                student_excel.department_name = dr["department_name"].ToString();
                                student_excel.college_name = dr["college_name"].ToString();
                                student_excel.department_name = dr["department_name"].ToString();
                                student_excel.study_type = dr["study_type_display"].ToString();
                                foundstudent.Add(student_excel);

                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }

                }

                return foundstudent;
            }
        }

        public ArrayList GetTotalWhoPaid(string accep_gate)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();

                if (cs.connection())
                {
                    try
                    {
                        // Counts, per college and department, the distinct students with at least
                        // one payment whose revert_status is '0', split into study types 1 and 2;
                        // a student of any other type counts in neither column. Because of the
                        // inner joins, departments without payers do not appear, and neither do
                        // payments whose student, department or college is missing. Example: a
                        // department with payers A (type 1, two payments) and B (type 2) gives 1
                        // and 1.
                        SqlCommand cmd = new SqlCommand(
                        
                        @"
                          SELECT 
                            c.name AS college_name, 
                            d.name AS department_name, 
                            COUNT(DISTINCT CASE WHEN s.study_type = 1 THEN p.student_id END) AS total_full_time_students,
                            COUNT(DISTINCT CASE WHEN s.study_type = 2 THEN p.student_id END) AS total_part_time_students
                        FROM 
                            dbo.payments p
                        JOIN 
                            dbo.students s ON p.student_id = s.student_id
                        JOIN 
                            dbo.department d ON s.department_id = d.id
                        JOIN 
                            dbo.colleges c ON d.college_id = c.id
                        WHERE 
                            p.revert_status = '0'
                        GROUP BY 
                            c.name, 
                            d.name
                        ORDER BY 
                            c.name;
                        ", cs.con);
                        cmd.Parameters.AddWithValue("@accep_gate", accep_gate ?? "");
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                students_modeller student_excel = new students_modeller();
                                student_excel.college_name = dr["college_name"].ToString();
                                student_excel.department_name = dr["department_name"].ToString();
                                student_excel.study_type_1 = dr["total_full_time_students"].ToString();
                                student_excel.study_type_2 = dr["total_part_time_students"].ToString();
                                foundstudent.Add(student_excel);

                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }

                }

                return foundstudent;
            }
        }

        public ArrayList GetTotalWhoNotPaid(string accep_gate)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();

                if (cs.connection())
                {
                    try
                    {
                        // Uses the same grouping, but counts only students with an unreverted
                        // payment whose activation is 0 and insehab is 0. Students without any
                        // payment never appear here.
                        SqlCommand cmd = new SqlCommand(
                        
                        @"
                          SELECT 
                            c.name AS college_name, 
                            d.name AS department_name, 
                            COUNT(DISTINCT CASE WHEN s.study_type = 1 THEN p.student_id END) AS total_full_time_students,
                            COUNT(DISTINCT CASE WHEN s.study_type = 2 THEN p.student_id END) AS total_part_time_students
                        FROM 
                            dbo.payments p
                        JOIN 
                            dbo.students s ON p.student_id = s.student_id
                        JOIN 
                            dbo.department d ON s.department_id = d.id
                        JOIN 
                            dbo.colleges c ON d.college_id = c.id
                        WHERE 
                            p.revert_status = '0'
                            AND s.activation = 0
                            And s.insehab = 0
                        GROUP BY 
                            c.name, 
                            d.name
                        ORDER BY 
                            c.name;
                        ", cs.con);
                        cmd.Parameters.AddWithValue("@accep_gate", accep_gate ?? "");
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                students_modeller student_excel = new students_modeller();
                                student_excel.college_name = dr["college_name"].ToString();
                                student_excel.department_name = dr["department_name"].ToString();
                                student_excel.study_type_1 = dr["total_full_time_students"].ToString();
                                student_excel.study_type_2 = dr["total_part_time_students"].ToString();
                                foundstudent.Add(student_excel);

                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }

                }

                return foundstudent;
            }
        }

        public ArrayList GetFullReportByDep(string accep_gate)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();

                if (cs.connection())
                {
                    try
                    {
                        // ROLLUP(c.name, d.name) makes three kinds of rows: one per college and
                        // department, a subtotal per college with d.name NULL, and a grand total
                        // with both NULL. The HAVING keeps the first kind and the grand total and
                        // drops the college subtotals, and COALESCE labels the grand total
                        // 'Total'. Example: college A with departments x (3 activated) and y (2),
                        // and college B with z (4), give A/x 3, A/y 2, B/z 4 and then Total/Total
                        // 9; the ORDER BY CASE moves the NULL college to the end.
                        SqlCommand cmd = new SqlCommand(

                      @"
                      SELECT 
                            COALESCE(d.name, 'Total') AS department_name,
                            COALESCE(c.name, 'Total') AS college_name,
                            COUNT(s.id) AS total_students,
                            SUM(CASE WHEN s.study_type = 1 THEN 1 ELSE 0 END) AS study_type_1,
                            SUM(CASE WHEN s.study_type = 2 THEN 1 ELSE 0 END) AS study_type_2
                        FROM 
                            [dbo].[students] s
                        RIGHT JOIN 
                            [dbo].[department] d ON s.department_id = d.id
                        LEFT JOIN
                            [dbo].[colleges] c ON d.college_id = c.id
                        WHERE 
                            s.activation = 1 AND s.acceptance_gate = @accep_gate
                        GROUP BY
                            ROLLUP (c.name, d.name)
                        HAVING 
                            GROUPING(d.name) = 0 OR GROUPING(c.name) = 1
                        ORDER BY
                            CASE WHEN c.name IS NULL THEN 1 ELSE 0 END, 
                            c.name,
                            CASE WHEN d.name IS NULL THEN 1 ELSE 0 END, 
                            d.name;
                        ", cs.con);
                        cmd.Parameters.AddWithValue("@accep_gate", accep_gate ?? "");
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                students_modeller student_excel = new students_modeller();
                                student_excel.total = dr["total_students"].ToString();
                                student_excel.study_type_1 = dr["study_type_1"].ToString();
                                student_excel.study_type_2 = dr["study_type_2"].ToString();
                                student_excel.department_name = dr["department_name"].ToString();
                                student_excel.college_name = dr["college_name"].ToString();
                                foundstudent.Add(student_excel);

                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }

                }

                return foundstudent;
            }
        }

        public ArrayList GetDetailedReportAll(string accep_gate)
        {
            using (Connection cs = new Connection())
            {
                foundstudent.Clear();

                if (cs.connection())
                {
                    try
                    {
                        // Colleges are left-joined to departments and then to non-deleted
                        // students, so every department appears even when it has no students.
                        // total_students, study_type_1 and study_type_2 count all non-deleted
                        // students in the department; the three activation columns count only
                        // those with activation 1 at the given gate. Example: 5 students, 3 of
                        // type 1 and 2 of type 2, with two type-1 students and one type-2 student
                        // activated at the gate, give 5, 3, 2, 3, 2, 1.
                        SqlCommand cmd = new SqlCommand(

                        @"
                                WITH StudentsGrouped AS (
                                    SELECT 
                                        c.name AS college_name,
                                        d.name AS department_name,
                                        c.ordercol,
                                        COUNT(s.id) AS total_students,
                                        SUM(CASE WHEN s.study_type = 1 THEN 1 ELSE 0 END) AS study_type_1,
                                        SUM(CASE WHEN s.study_type = 2 THEN 1 ELSE 0 END) AS study_type_2,
                                        COUNT(CASE WHEN s.activation = 1 AND s.acceptance_gate = @accep_gate THEN s.id ELSE NULL END) AS total_activation_1_acceptance_first_window,
                                        SUM(CASE WHEN s.study_type = 1 AND s.activation = 1 AND s.acceptance_gate = @accep_gate THEN 1 ELSE 0 END) AS study_type_1_activation_1_acceptance_first_window,
                                        SUM(CASE WHEN s.study_type = 2 AND s.activation = 1 AND s.acceptance_gate = @accep_gate THEN 1 ELSE 0 END) AS study_type_2_activation_1_acceptance_first_window
                                    FROM 
                                        [dbo].[colleges] c
                                    LEFT JOIN 
                                        [dbo].[department] d ON c.id = d.college_id
                                    LEFT JOIN 
                                        [dbo].[students] s ON d.id = s.department_id AND s.is_active = 0
                                    GROUP BY
                                        c.name, d.name, c.ordercol
                                )

                                SELECT 
                                    college_name,
                                    department_name,
                                    total_students,
                                    study_type_1,
                                    study_type_2,
                                    total_activation_1_acceptance_first_window,
                                    study_type_1_activation_1_acceptance_first_window,
                                    study_type_2_activation_1_acceptance_first_window,
                                    ordercol
                                FROM 
                                    StudentsGrouped
                                WHERE 
                                    college_name IS NOT NULL
                                    AND department_name IS NOT NULL

                                UNION ALL

                                SELECT 
                                    'Total' AS college_name,
                                    'Total' AS department_name,
                                    SUM(total_students) AS total_students,
                                    SUM(study_type_1) AS study_type_1,
                                    SUM(study_type_2) AS study_type_2,
                                    SUM(total_activation_1_acceptance_first_window) AS total_activation_1_acceptance_first_window,
                                    SUM(study_type_1_activation_1_acceptance_first_window) AS study_type_1_activation_1_acceptance_first_window,
                                    SUM(study_type_2_activation_1_acceptance_first_window) AS study_type_2_activation_1_acceptance_first_window,
                                    NULL AS ordercol
                                FROM 
                                    StudentsGrouped
                                ORDER BY
                                    ordercol,
                                    department_name;
                        ", cs.con);
                        // The Total row sums every grouped row, including colleges without
                        // departments that the first SELECT filters out. Those rows hold zero
                        // counts, so the totals equal the sum of the listed departments. The Total
                        // row's ordercol is NULL, and SQL Server sorts NULL first in ascending
                        // order, so it comes before the department rows.
                        cmd.Parameters.AddWithValue("@accep_gate", accep_gate ?? "");
                        using (SqlDataReader dr = cmd.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                students_modeller student_excel = new students_modeller();
                                student_excel.college_name = dr["college_name"].ToString();
                                student_excel.department_name = dr["department_name"].ToString();
                                student_excel.total = dr["total_students"].ToString();
                                student_excel.study_type_1 = dr["study_type_1"].ToString();
                                student_excel.study_type_2 = dr["study_type_2"].ToString();
                                // These three copy the gate-specific counts into the properties
                                // that carry the activated-count headers.
                                student_excel.total_activation_1_acceptance_first_window = dr["total_activation_1_acceptance_first_window"].ToString();
                                student_excel.study_type_1_activation_1_acceptance_first_window = dr["study_type_1_activation_1_acceptance_first_window"].ToString();
                                student_excel.study_type_2_activation_1_acceptance_first_window = dr["study_type_2_activation_1_acceptance_first_window"].ToString();
                                foundstudent.Add(student_excel);

                            }
                        }
                        cs.con.Close();
                    }
                    catch (Exception ex)
                    {
                        DbError.Report(ex);
                    }

                }

                return foundstudent;
            }
        }

    }
}
