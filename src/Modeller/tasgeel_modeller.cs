/*
 * Holds one student record as string properties and reads and writes it in the students table.
 * Get_Student returns a list holding the matching student, but only when is_active is 0 and at
 * least one payment has revert_status 0. UpdateStudent writes the first object of a list back over
 * a given student id, sets checked to 1 with the checker id, and writes an audit entry.
 * CompleteData2 fills an instance from its form, sends it as JSON, and calls UpdateStudent only
 * after the portal accepts.
 */
using System;
using System.Collections;
using System.Data.SqlClient;

// CompleteData2 imports these namespaces; nothing comes from them
namespace OBDAREN.Classes { }
namespace OBDAREN.Controller { }
namespace OBDAREN.Modeller.connectionClasses { }

namespace OBDAREN.Modeller
{
    /// <summary>
    /// طالب للتسجيل في موقع الجامعة: اسماء الحقول هي مفاتيح JSON التي يستلمها الموقع
    /// </summary>
    class tasgeel_modeller
    {
        public string student_id { get; set; }
        public string full_name { get; set; }
        public string gender { get; set; }
        public string acceptance_channel_id { get; set; }
        public string acceptance_channel_name { get; set; }
        public string college_id { get; set; }
        public string college_name { get; set; }
        public string department_id { get; set; }
        public string department_name { get; set; }
        public string study_type { get; set; }
        public string branch_id { get; set; }
        public string branch { get; set; }
        public string exam_no { get; set; }
        public string acceptance_gate { get; set; }
        /// <summary>
        /// Get_Student does not select acceptance_year, so a loaded object leaves it null.
        /// </summary>
        public string acceptance_year { get; set; }
        public string city { get; set; }
        public string nationality { get; set; }
        public string dob { get; set; }
        public string school_gra_year { get; set; }
        public string school_average { get; set; }
        public string no_failing_years { get; set; }
        public string address { get; set; }
        public string phone { get; set; }
        public string form_number { get; set; }
        public string mother_name { get; set; }
        public string notes { get; set; }
        /// <summary>
        /// UpdateStudent stores this through NULLIF, so an empty id becomes NULL. Get_Student does
        /// not read it back.
        /// </summary>
        public string checker_id { get; set; }
        /// <summary>
        /// Filled from AppConfig.PortalApiKey for the JSON payload. No method here writes it to the
        /// database.
        /// </summary>
        public string key { get; set; }
        /// <summary>
        /// Filled only by Get_Student. UpdateStudent writes neither field; the SQL itself sets
        /// checked to 1.
        /// </summary>
        public string activation { get; set; }
        public string checked_status { get; set; }

        // الطالب غير المحذوف الذي له دفعة غير ملغاة، والا قائمة فارغة
        public ArrayList Get_Student(string student_id)
        {
            // The list comes back empty on a failed connection, no match or an error, and callers
            // cannot tell these apart.
            ArrayList found = new ArrayList();
            using (Connection cs = new Connection())
            {
                if (!cs.connection()) return found;
                try
                {
                    // EXISTS, not a join, keeps one result row per student however many unreverted
                    // payments they have.
                    SqlCommand cmd = new SqlCommand("select s.student_id, s.full_name, s.gender, s.acceptance_channel_id, s.acceptance_channel_name, s.college_id, s.college_name, " +
                        "s.department_id, s.department_name, s.study_type, s.branch_id, s.branch, s.exam_no, s.acceptance_gate, s.city, s.nationality, s.dob, " +
                        "s.school_gra_year, s.school_average, s.no_failing_years, s.address, s.phone, s.form_number, s.mother_name, s.notes, s.activation, s.[checked] " +
                        "from students s where s.student_id = @student_id and s.is_active = 0 " +
                        "and exists (select 1 from payments p where p.student_id = s.student_id and p.revert_status = 0)", cs.con);
                    cmd.Parameters.AddWithValue("@student_id", student_id);
                    using (SqlDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            tasgeel_modeller st = new tasgeel_modeller();
                            // A NULL column read with ToString gives "", so missing values arrive
                            // as empty strings. acceptance_gate is the one field handled
                            // differently.
                            st.student_id = dr["student_id"].ToString();
                            st.full_name = dr["full_name"].ToString();
                            st.gender = dr["gender"].ToString();
                            st.acceptance_channel_id = dr["acceptance_channel_id"].ToString();
                            st.acceptance_channel_name = dr["acceptance_channel_name"].ToString();
                            st.college_id = dr["college_id"].ToString();
                            st.college_name = dr["college_name"].ToString();
                            st.department_id = dr["department_id"].ToString();
                            st.department_name = dr["department_name"].ToString();
                            st.study_type = dr["study_type"].ToString();
                            st.branch_id = dr["branch_id"].ToString();
                            st.branch = dr["branch"].ToString();
                            st.exam_no = dr["exam_no"].ToString();
                            // بدون نافذة قبول تكون القيمة "null" كما تقرأها الشاشة
                            st.acceptance_gate = dr["acceptance_gate"] == DBNull.Value ? "null" : dr["acceptance_gate"].ToString();
                            st.city = dr["city"].ToString();
                            st.nationality = dr["nationality"].ToString();
                            st.dob = dr["dob"].ToString();
                            st.school_gra_year = dr["school_gra_year"].ToString();
                            st.school_average = dr["school_average"].ToString();
                            st.no_failing_years = dr["no_failing_years"].ToString();
                            st.address = dr["address"].ToString();
                            st.phone = dr["phone"].ToString();
                            st.form_number = dr["form_number"].ToString();
                            st.mother_name = dr["mother_name"].ToString();
                            st.notes = dr["notes"].ToString();
                            st.activation = dr["activation"].ToString();
                            // The [checked] column maps to checked_status. UpdateStudent sets it
                            // to 1.
                            st.checked_status = dr["checked"].ToString();
                            found.Add(st);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Rows read before the exception stay in the returned list.
                    DbError.Report(ex);
                }
            }
            return found;
        }

        // يحفظ البيانات المكملة للطالب ويؤشره مدققا باسم المدقق، ويرجع 1 اذا تحدث السجل
        public int UpdateStudent(string student_id, ArrayList rows)
        {
            // The permission demand runs before rows is read or any connection is opened.
            Session.Demand("4");
            // Only the first element is used, and an empty list throws here. CompleteData2 passes
            // a list holding the one object it built.
            tasgeel_modeller row = (tasgeel_modeller)rows[0];
            using (Connection cs = new Connection())
            {
                // A failed connection returns 0, the same as when no row matches.
                if (!cs.connection()) return 0;
                try
                {
                    // NULLIF turns "" into NULL only for the channel, college, branch and checker
                    // ids. Example: an unselected college sends "" so college_id becomes NULL
                    // while college_name is stored as "". Every other column stores "" as given.
                    SqlCommand cmd = new SqlCommand("update students set full_name = @full_name, gender = @gender, " +
                        "acceptance_channel_id = nullif(@acceptance_channel_id, ''), acceptance_channel_name = @acceptance_channel_name, " +
                        "college_id = nullif(@college_id, ''), college_name = @college_name, department_id = @department_id, department_name = @department_name, " +
                        "study_type = @study_type, branch_id = nullif(@branch_id, ''), branch = @branch, exam_no = @exam_no, acceptance_gate = @acceptance_gate, " +
                        "acceptance_year = @acceptance_year, city = @city, nationality = @nationality, dob = @dob, school_gra_year = @school_gra_year, " +
                        "school_average = @school_average, no_failing_years = @no_failing_years, address = @address, phone = @phone, " +
                        "form_number = @form_number, mother_name = @mother_name, notes = @notes, [checked] = 1, checker_id = nullif(@checker_id, '') " +
                        "where student_id = @student_id", cs.con);
                    // The row is matched by the student_id argument, not row.student_id.
                    // CompleteData2 passes its search box text.
                    cmd.Parameters.AddWithValue("@student_id", student_id);
                    // Each value falls back to "" because a parameter whose value is plain null
                    // counts as not supplied, and the command would fail.
                    cmd.Parameters.AddWithValue("@full_name", row.full_name ?? "");
                    cmd.Parameters.AddWithValue("@gender", row.gender ?? "");
                    cmd.Parameters.AddWithValue("@acceptance_channel_id", row.acceptance_channel_id ?? "");
                    cmd.Parameters.AddWithValue("@acceptance_channel_name", row.acceptance_channel_name ?? "");
                    cmd.Parameters.AddWithValue("@college_id", row.college_id ?? "");
                    cmd.Parameters.AddWithValue("@college_name", row.college_name ?? "");
                    cmd.Parameters.AddWithValue("@department_id", row.department_id ?? "");
                    cmd.Parameters.AddWithValue("@department_name", row.department_name ?? "");
                    cmd.Parameters.AddWithValue("@study_type", row.study_type ?? "");
                    cmd.Parameters.AddWithValue("@branch_id", row.branch_id ?? "");
                    cmd.Parameters.AddWithValue("@branch", row.branch ?? "");
                    cmd.Parameters.AddWithValue("@exam_no", row.exam_no ?? "");
                    cmd.Parameters.AddWithValue("@acceptance_gate", row.acceptance_gate ?? "");
                    cmd.Parameters.AddWithValue("@acceptance_year", row.acceptance_year ?? "");
                    cmd.Parameters.AddWithValue("@city", row.city ?? "");
                    cmd.Parameters.AddWithValue("@nationality", row.nationality ?? "");
                    cmd.Parameters.AddWithValue("@dob", row.dob ?? "");
                    cmd.Parameters.AddWithValue("@school_gra_year", row.school_gra_year ?? "");
                    cmd.Parameters.AddWithValue("@school_average", row.school_average ?? "");
                    cmd.Parameters.AddWithValue("@no_failing_years", row.no_failing_years ?? "");
                    cmd.Parameters.AddWithValue("@address", row.address ?? "");
                    cmd.Parameters.AddWithValue("@phone", row.phone ?? "");
                    cmd.Parameters.AddWithValue("@form_number", row.form_number ?? "");
                    cmd.Parameters.AddWithValue("@mother_name", row.mother_name ?? "");
                    cmd.Parameters.AddWithValue("@notes", row.notes ?? "");
                    cmd.Parameters.AddWithValue("@checker_id", row.checker_id ?? "");
                    // The count of rows changed. Any count above zero maps to 1.
                    int result = cmd.ExecuteNonQuery();
                    // The audit entry is written only when a row actually changed.
                    if (result > 0) Audit.Log("اكمال بيانات طالب ورفعها", student_id, row.full_name);
                    return result > 0 ? 1 : 0;
                }
                catch (Exception ex)
                {
                    // After an error, control falls through to return 0.
                    DbError.Report(ex);
                }
            }
            return 0;
        }
    }
}
