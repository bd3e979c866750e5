/*
 * Edits one existing student's record. The caller passes the student's current values as strings,
 * and the constructor copies them into fields and text boxes. The Load handler then fills the
 * channel, college, department, study type, gender and branch lists and preselects each entry
 * whose display text equals the passed value. Both save buttons run validation, check the
 * department and study type flag, and branch on whether the student is activated and whether seats
 * are restricted before calling update_student; the second button also prints a record through
 * print_rec after a successful update. Every combo item is an anonymous object with Text and Value
 * that is read back through dynamic, so items must keep that shape. A successful save hides the
 * form instead of closing it.
 */
using Bunifu.Framework.UI;
using DevExpress.XtraSplashScreen;
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace OBDAREN
{
    /// <summary>
    /// Holds the student's values as they were when the form opened, and compares them with the
    /// current selections at save time.
    /// </summary>
    public class UpdateStudentInfo : Form
    {
        /// <summary>
        /// Passed to update_student on every save.
        /// </summary>
        private string user_id = "";
        /// <summary>
        /// Used only to fill text_fullname in the constructor; saves read the name from the text
        /// box.
        /// </summary>
        private string stu_nm;
        /// <summary>
        /// College display text from the caller. Load matches it against college names to preselect
        /// the college.
        /// </summary>
        private string pre_stu_college;
        /// <summary>
        /// Previous department display text. Load uses it to select the department, the activated
        /// check compares it with the chosen department's text, and it is passed to update_student
        /// as the previous department.
        /// </summary>
        private string pre_stu_dep;
        /// <summary>
        /// Student key as a string. It is passed to checkifactivated and update_student, and
        /// Int32.Parse turns it into the id used for printing, so it must hold an integer.
        /// </summary>
        private string stu_id;
        /// <summary>
        /// Study type display text. It is matched against the study type combo's Text, not its
        /// Value.
        /// </summary>
        private string stu_stype;
        /// <summary>
        /// Exam number shown in text_exam_no.
        /// </summary>
        private string ex_no;
        /// <summary>
        /// Branch display text. It is used both for preselection and for the activated-student
        /// comparison.
        /// </summary>
        private string brn;
        private string pho;
        /// <summary>
        /// Admission channel display text. Load matches it against channel names, and the activated
        /// check compares it with the selected channel's text.
        /// </summary>
        private string channel_name;
        /// <summary>
        /// Compared only with "4". In bunifuFlatButton1_Click, that value lets an activated
        /// student's placement change; bunifuFlatButton2_Click has no such exception.
        /// </summary>
        private string permission = "";
        /// <summary>
        /// Gender display text. Load selects a gender only when this equals one of the two labels
        /// it adds; any other value leaves the gender unselected, and validation then fails.
        /// </summary>
        private string gender;
        private string activation_code, real_student_id;
        /// <summary>
        /// Created after the controls are built and themed. The FormClosing handler asks it whether
        /// unsaved edits may be discarded.
        /// </summary>
        private ChangeTracker changes;
        /// <summary>
        /// Full department list loaded in Load. college_combo_SelectedIndexChanged filters it by
        /// college without querying again.
        /// </summary>
        ArrayList dep_array = new ArrayList();
        ArrayList college_array = new ArrayList();
        ArrayList branches_array = new ArrayList();
        ArrayList channel_array = new ArrayList();


        /// <summary>
        /// Replaced, not appended to, each time print_rec loads the student's rows.
        /// </summary>
        ArrayList current_students = new ArrayList();

        /// <summary>
        /// All arguments arrive as display strings. Only the text boxes are filled here; the combo
        /// boxes are filled in UpdateStudentInfo_Load, which runs later, when the form first loads.
        /// </summary>
        public UpdateStudentInfo(string real_student_id ,string stu_id, string stu_nm, string pre_stu_college, string pre_stu_dep, string stu_stype, string ex_no, string brn, string pho, string channel_name, string user_id, string permission ,string gender, string activation_code,string id_card)
        {
            // Must run first, because every statement below touches controls it creates.
            InitializeComponent();

            Theme.Apply(this);
            Theme.StyleButton(bunifuFlatButton1, ButtonKind.Success);
            Theme.StyleButton(bunifuFlatButton2, ButtonKind.Primary);
            // The second argument differs per field (11, 20, 12 and 9) and is the value passed to
            // Input.DigitsOnly for that box.
            Input.DigitsOnly(text_phone, 11);
            Input.DigitsOnly(text_exam_no, 20);
            Input.DigitsOnly(id_card_text, 12);
            Input.DigitsOnly(text_activation_code, 9);
            Input.EnableKeyboardFlow(this, bunifuFlatButton1);

            // Created before the text boxes are filled, so what it records at this point depends
            // on ChangeTracker.
            changes = new ChangeTracker(this);
            // FormClosing runs for Close, including the close button, but not for Hide, so the
            // successful save paths that hide the form skip this check.
            this.FormClosing += (s, e) =>
            {
                // Setting Cancel keeps the form open when the user declines to discard changes.
                if (!changes.ConfirmDiscard()) e.Cancel = true;
            };

            this.user_id = user_id;
            this.stu_nm = stu_nm;
            this.stu_id = stu_id;
            this.pre_stu_college = pre_stu_college;
            this.pre_stu_dep = pre_stu_dep;

            this.stu_stype = stu_stype;
            this.ex_no = ex_no;
            this.brn = brn;
            this.pho = pho;
            this.real_student_id = real_student_id;
            this.channel_name = channel_name;

            text_fullname.Text = stu_nm;
            text_activation_code.Text = activation_code;
            text_phone.Text = pho;
            text_exam_no.Text = ex_no;
            this.permission = permission;
            this.gender = gender;
            this.activation_code = activation_code;
            id_card_text.Text = id_card;
        }

        /// <summary>
        /// Update without printing. A save only happens when validation passes and the department
        /// and study type flag is not "1"; after that, the student's activation state and the seat
        /// rules decide whether update_student runs.
        /// </summary>
        private void bunifuFlatButton1_Click(object sender, EventArgs e)
        {
            // The wait form stays up until the CloseWaitForm call at the end, which every branch
            // reaches when nothing throws.
            splashScreenManager1.ShowWaitForm();
          
            Modeller.students_modeller student = new Modeller.students_modeller();
            Modeller.dep_modeller dep_model = new Modeller.dep_modeller();

            if (validation())
            {
                // Passes the selected department id and study type id, both as strings. A result
                // of "1" stops the save and shows the no-seats message in the final else.
                if ((string)dep_model.get_flag_by_dep_id(((dynamic)combo_dep.SelectedItem).Value.ToString(), ((dynamic)combo_study_type.SelectedItem).Value.ToString()) != "1")
                {
                    string fullname = text_fullname.Text;
                    string college = ((dynamic)college_combo.SelectedItem).Text.ToString();
                    string college_id = ((dynamic)college_combo.SelectedItem).Value.ToString();
                    string department = ((dynamic)combo_dep.SelectedItem).Text.ToString();
                    string department_id = ((dynamic)combo_dep.SelectedItem).Value.ToString();
                    string studytype = ((dynamic)combo_study_type.SelectedItem).Text.ToString();
                    string studytypeid = ((dynamic)combo_study_type.SelectedItem).Value.ToString();
                    string phone = text_phone.Text;
                    string exam_no = text_exam_no.Text;
                    string id_card = id_card_text.Text;
                    string branch = ((dynamic)combo_branch.SelectedItem).Text.ToString();
                    string branch_id = ((dynamic)combo_branch.SelectedItem).Value.ToString();
                    string channel = ((dynamic)combo_channel.SelectedItem).Text.ToString();
                    string channel_id = ((dynamic)combo_channel.SelectedItem).Value.ToString();
                    string gender = ((dynamic)gender_comboBox.SelectedItem).Text.ToString();
                    string activation_code = text_activation_code.Text;


                    // A one-element list describing the target placement by college, department,
                    // study type, branch and channel ids. get_seats and the two add_upon methods
                    // receive it.
                    ArrayList check_seats = new ArrayList();
                    Modeller.students_modeller temp_seats = new Modeller.students_modeller();
                    temp_seats.college_id = college_id;
                    temp_seats.department_id = department_id;
                    temp_seats.study_type = studytypeid;
                    temp_seats.branch_id = branch_id;
                    temp_seats.channel_id = channel_id;
                    check_seats.Add(temp_seats);
                    Modeller.FullChecking seats_ = new Modeller.FullChecking();

                    // Stays 0 when setting() returns an empty string, so the update then goes
                    // ahead without either seat method running.
                    int c = 0;

                    if ((seats_.checkifactivated(stu_id) == "1")) //if activated
                    {
                        // These compare display texts, not ids. The college is not part of this
                        // comparison, so a college change alone still counts as unchanged.
                        if (pre_stu_dep.Equals(department) && stu_stype.Equals(studytype) && brn.Equals(branch) && channel.Equals(channel_name))
                        {
                            // A result above 0 counts as success. On this path a zero result shows
                            // no message and leaves the form open.
                            if (student.update_student(fullname, college_id, college, department_id, pre_stu_dep, department, studytypeid, phone, exam_no, branch, stu_id, channel_id, channel, branch_id, user_id, gender, activation_code, id_card) > 0)
                            {
                                Toast.Success("تمت عملية التعديل بنجاح");
                                // The form is reset, cleared and hidden only after update_student
                                // reports success. Clearing combo_study_type also removes its
                                // selection.
                                changes.Reset();
                                text_fullname.Text = "";
                                text_phone.Text = "";

                                combo_study_type.Items.Clear();
                                this.Hide();
                            }
                        }
                        else
                        {
                            // An activated student whose department, study type, branch or channel
                            // text changed can only be saved when permission equals "4".
                            if (permission == "4")
                            {
                                if (student.update_student(fullname, college_id, college, department_id, pre_stu_dep, department, studytypeid, phone, exam_no, branch, stu_id, channel_id, channel, branch_id, user_id, gender, activation_code, id_card) > 0)
                                {
                                    Toast.Success("تمت عملية التعديل بنجاح");
                                    changes.Reset();
                                    text_fullname.Text = "";
                                    text_phone.Text = "";
                                    combo_study_type.Items.Clear();
                                    this.Hide();
                                }
                            }
                            else
                            {
                                MessageDialog.Show("لا يمكن التعديل كون الطالب مفعل في القسم, يجب الغاء التفعيل او الانسحاب لغرض التعديل");
                            }
                        }

                    }
                    else
                    {
                        // "0" from is_restricted means seats are not checked, and the update runs
                        // directly.
                        if (seats_.is_restricted() == "0")
                        {
                            if (student.update_student(fullname, college_id, college, department_id, pre_stu_dep, department, studytypeid, phone, exam_no, branch, stu_id, channel_id, channel, branch_id, user_id, gender, activation_code, id_card) > 0)
                            {
                                Toast.Success("تمت عملية التعديل بنجاح");
                                changes.Reset();


                                text_fullname.Text = "";
                                text_phone.Text = "";
                                combo_study_type.Items.Clear();
                                this.Hide();
                            }
                            else
                            {
                                MessageDialog.Show("حدث خطا يرجى اعادة المحاولة");
                            }
                        }
                        else
                        {
                            // int.Parse requires get_seats to return an integer string; a value of
                            // 0 or less shows the no-seats message.
                            if (int.Parse(seats_.get_seats(check_seats)) > 0)
                            {
                                // The mode from setting() picks which seat method runs. Any other
                                // value, including an empty string, runs neither.
                                var types = setting();
                                if (types == "added_paid")
                                {
                                    c = seats_.add_upon_payment(check_seats);
                                }
                                else if (types == "added_activate")
                                {
                                    c = seats_.add_upon_activication(check_seats);
                                }

                                // A result of 1 from the chosen seat method means the new
                                // placement is full, and the update is skipped.
                                if (c == 1)
                                {
                                    MessageDialog.Show("لا يمكن تعديل معلومات الطالب في الاختيارت الجديدة كونها ممتلئة");
                                }
                                else if (student.update_student(fullname, college_id, college, department_id, pre_stu_dep, department, studytypeid, phone, exam_no, branch, stu_id, channel_id, channel, branch_id, user_id, gender, activation_code, id_card) > 0)
                                {
                                    Toast.Success("تمت عملية التعديل بنجاح");
                                    changes.Reset();

                                    text_fullname.Text = "";
                                    text_phone.Text = "";
                                    combo_study_type.Items.Clear();
                                    this.Hide();
                                }
                                else
                                {
                                    MessageDialog.Show("حدث خطا يرجى اعادة المحاولة");
                                }
                            }
                            else
                            {
                                MessageDialog.Show("لا توجد مقاعد لهذه الاختيارات, يجب اما الاضافة او اختيار مقاعد اخرى");
                            }

                        }

                    }



                }
                else
                {
                    MessageDialog.Show("لا توجد مقاعد لهذه الاختيارات, يجب اما الاضافة او اختيار مقاعد اخرى");
                }
            }
                // Runs whether or not validation passed.
                splashScreenManager1.CloseWaitForm();
        }

        /// <summary>
        /// Reads every row of the setting table and returns "added_paid" or "added_activate" for
        /// the first row, in reader order, whose indc_name is one of those and whose is_active is
        /// "1". The query has no ORDER BY, so when both are active, the database's row order
        /// decides which one wins. It returns an empty string when nothing matches, when the
        /// connection fails, or after an error message.
        /// </summary>
        public string setting()
        {

            using (var db = new Modeller.Connection())
            {
                if (db.connection())
                {
                    try
                    {
                        var checkindc = new System.Data.SqlClient.SqlCommand("SELECT * from setting", db.con);
                        using (var itemrdr = checkindc.ExecuteReader())
                        {
                            while (itemrdr.Read())
                            {
                                if (itemrdr["indc_name"].ToString() == "added_paid" && itemrdr["is_active"].ToString() == "1")
                                {
                                    // Returning inside the using blocks disposes the reader and
                                    // the connection object, so the explicit Close below is
                                    // reached only when no row matched or an exception was caught.
                                    return "added_paid";
                                }
                                else if (itemrdr["indc_name"].ToString() == "added_activate" && itemrdr["is_active"].ToString() == "1")
                                {
                                    return "added_activate";
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // The exception is reported and swallowed, so callers see an empty string.
                        MessageDialog.Show("حدث خطأ يرجى التواصل مع وحدة تكنولوجيا المعلومات  : " + ex.Message);

                    }
                    db.con.Close();
                }
            }
            return "";
        }

        /// <summary>
        /// The fill order matters. Selecting a college fires college_combo_SelectedIndexChanged
        /// while dep_array is still empty, which only clears combo_dep. The department loop that
        /// follows then adds every department, not only those of that college; filtering by college
        /// starts only when the user changes the college. Each match loop keeps going after a hit,
        /// so with duplicate names the last match stays selected.
        /// </summary>
        private void UpdateStudentInfo_Load(object sender, EventArgs e)
        {

            Modeller.dep_modeller department = new Modeller.dep_modeller();
            combo_channel.DisplayMember = "Text";
            combo_channel.ValueMember = "Value";
            gender_comboBox.DisplayMember = "Text";
            gender_comboBox.ValueMember = "Value";
            // Gender values are 0 and 1, but saves read only the Text of the selected item.
            gender_comboBox.Items.Add(new { Text = "ذكر", Value = 0 });
            gender_comboBox.Items.Add(new { Text = "انثى", Value = 1 });
            Modeller.branch_modeller temp = new Modeller.branch_modeller();
            // The same branch_modeller instance later supplies the branch list.
            channel_array = temp.get_channels();

            for (int i = 0; i < channel_array.Count; i++)
            {
                combo_channel.Items.Add(new { Text = ((Modeller.branch_modeller)channel_array[i]).channel_name, Value = ((Modeller.branch_modeller)channel_array[i]).id });
                // The channel is matched by its name, not by its id.
                if (channel_name.Equals((((Modeller.branch_modeller)channel_array[i]).channel_name)))
                {
                    // The item was added in this same iteration, so i is also its index in the
                    // combo.
                    combo_channel.SelectedIndex = i;

                }

            }

            college_array = department.get_colleges();
            college_combo.DisplayMember = "Text";
          
            college_combo.ValueMember = "Value";

            for (int i = 0; i < college_array.Count; i++)
            {
                college_combo.Items.Add(new { Text = ((Modeller.dep_modeller)college_array[i]).col_name, Value = ((Modeller.dep_modeller)college_array[i]).col_id });
                // Equals is called on the passed string, so pre_stu_college must not be null; the
                // same holds for pre_stu_dep, stu_stype, gender and brn below.
                if (pre_stu_college.Equals((((Modeller.dep_modeller)college_array[i]).col_name)))
                {
                    college_combo.SelectedIndex = i;

                }

            }

            

            combo_dep.DisplayMember = "Text";
            combo_dep.ValueMember = "Value";

            // Loaded only after the college selection above, so the college handler sees an empty
            // list during Load.
            dep_array = department.get_deps();

            for (int i = 0; i < dep_array.Count; i++)
            {
                combo_dep.Items.Add(new { Text = ((Modeller.dep_modeller)dep_array[i]).dep_name, Value = ((Modeller.dep_modeller)dep_array[i]).id });
                if (pre_stu_dep.Equals((((Modeller.dep_modeller)dep_array[i]).dep_name)))
                {
                    // Selecting the department fires combo_dep_SelectedIndexChanged, which fills
                    // the study types that the department offers.
                    combo_dep.SelectedIndex = i;

                }

            }

            combo_study_type.DisplayMember = "Text";
            combo_study_type.ValueMember = "Value";

            // Study type values are 1 (morning) and 2 (evening). These ids go to
            // get_flag_by_dep_id and update_student, while the text is used in the
            // activated-student comparison. The student's type is selected among those
            // the department offers; one it does not offer leaves the choice empty.
            for (int i = 0; i < combo_study_type.Items.Count; i++)
            {
                // combo_study_type is only filled when a department was selected above; otherwise
                // the loop has nothing to scan and validation later reports the study type.
                if (stu_stype.Equals(((dynamic)combo_study_type.Items[i]).Text))
                {
                    combo_study_type.SelectedIndex = i;
                }
            }

            // The string is compared with the exact labels added to gender_comboBox above, so
            // index 0 or 1 lines up with those items.
            if (gender.Equals("ذكر"))
            {
                gender_comboBox.SelectedIndex = 0;
            }
            else if (gender.Equals("انثى"))
            {
                gender_comboBox.SelectedIndex = 1;
            } else
            {
                gender_comboBox.SelectedIndex = -1;
            }

            combo_branch.DisplayMember = "Text";
            combo_branch.ValueMember = "Value";

            // Branch ids come from the same branch_modeller source as the channels.
            branches_array = temp.get_branches();

            for (int i = 0; i < branches_array.Count; i++)
            {
                combo_branch.Items.Add(new { Text = ((Modeller.branch_modeller)branches_array[i]).branch_name, Value = ((Modeller.branch_modeller)branches_array[i]).id });
                if (brn.Equals((((Modeller.branch_modeller)branches_array[i]).branch_name)))
                {
                    combo_branch.SelectedIndex = i;

                }

            }
        }

        /// <summary>
        /// Rebuilds the study type list for the newly selected department, which drops any earlier
        /// study type selection. Department ids "13" and "14" get only the first option; every
        /// other department gets both.
        /// </summary>
        private void combo_dep_SelectedIndexChanged(object sender, EventArgs e)
        {
            combo_study_type.Items.Clear();
            // Compares the Value as a string, so ids must keep the form their ToString gives.
            string dep_id = ((dynamic)combo_dep.SelectedItem).Value.ToString();
            if (dep_id == "13" || dep_id == "14")
            {
                combo_study_type.Items.Add(new { Text = "صباحي", Value = 1 });
            }
            else
            {
                combo_study_type.Items.Add(new { Text = "صباحي", Value = 1 });
                combo_study_type.Items.Add(new { Text = "مسائي", Value = 2 });
            }
        }

 

        /// <summary>
        /// Hides every error label first so errors from an earlier attempt go away, then runs each
        /// check independently so all failing fields are shown at once. It checks the name, exam
        /// number, department, study type, branch, gender and channel; the phone is checked only
        /// when it is non-empty. Returns true only if every check passed.
        /// </summary>
        public bool validation()
        {
            error_name.Visible = false;
            error_dep.Visible = false;
            error_study.Visible = false;
            error_phone.Visible = false;
            error_branch.Visible = false;
            error_exam.Visible = false;
            error_channel.Visible = false;
            error_gender.Visible = false;
            error_id_card.Visible = false;
            bool check = true;

            // Only the empty string fails; a name of spaces passes.
            if (text_fullname.Text == "")
            {
                error_name.Visible = true;
                check = false;
            }

            if (text_exam_no.Text == "")
            {
                error_exam.Visible = true;
                check = false;
            }
           
            if (combo_dep.SelectedIndex < 0)
            {
                error_dep.Visible = true;
                check = false;
            }

            if (combo_study_type.SelectedIndex < 0)
            {
                error_study.Visible = true;
                check = false;
            }

            if (combo_branch.SelectedIndex < 0)
            {
                error_branch.Visible = true;
                check = false;
            }

            if (gender_comboBox.SelectedIndex < 0)
            {
                error_gender.Visible = true;
                check = false;
            }

            if (combo_channel.SelectedIndex < 0)
            {
                error_channel.Visible = true;
                check = false;
            }

            // The phone is optional: an empty box passes, and only a non-empty value must match
            // IsValidPhone.
            if(text_phone.Text != "")
            {
                if (!IsValidPhone(text_phone.Text))
                {
                    error_phone.Visible = true;
                    check = false;
                }
            }



            return check;
        }

        /// <summary>
        /// Accepts four digits, three digits and four digits, with optional parentheses around the
        /// first group and an optional "-", "." or "●" between groups. For example, "07701234567"
        /// and "0770-123-4567" match, while a 10-digit string does not. Null or empty input returns
        /// false.
        /// </summary>
        public bool IsValidPhone(string Phone)
        {
            try
            {
                if (string.IsNullOrEmpty(Phone)) return false;

                Regex r = new Regex(@"^\(?([0-9]{4})\)?[-.●]?([0-9]{3})[-.●]?([0-9]{4})$");
                return r.IsMatch(Phone);
            }
            catch (Exception)
            {
                // Rethrows unchanged; the catch adds nothing.
                throw;
            }

        }

        /// <summary>
        /// Update and print. It follows the same checks as bunifuFlatButton1_Click with three
        /// differences: the seat criteria carry no college_id, an activated student whose placement
        /// text changed is always refused, and print_rec runs after each successful update.
        /// </summary>
        private void bunifuFlatButton2_Click(object sender, EventArgs e)
        {
        
            splashScreenManager1.ShowWaitForm();
            Modeller.students_modeller student = new Modeller.students_modeller();
            Modeller.dep_modeller dep_model = new Modeller.dep_modeller();

            if (validation())
            {
                if ((string)dep_model.get_flag_by_dep_id(((dynamic)combo_dep.SelectedItem).Value.ToString(), ((dynamic)combo_study_type.SelectedItem).Value.ToString()) != "1")
                {
                    string fullname = text_fullname.Text;
                    string college = ((dynamic)college_combo.SelectedItem).Text.ToString();
                    string college_id = ((dynamic)college_combo.SelectedItem).Value.ToString();
                    string department = ((dynamic)combo_dep.SelectedItem).Text.ToString();
                    string department_id = ((dynamic)combo_dep.SelectedItem).Value.ToString();
                    string studytype = ((dynamic)combo_study_type.SelectedItem).Text.ToString();
                    string studytypeid = ((dynamic)combo_study_type.SelectedItem).Value.ToString();
                    string phone = text_phone.Text;
                    string exam_no = text_exam_no.Text;
                    string id_card = id_card_text.Text;
                    string branch = ((dynamic)combo_branch.SelectedItem).Text.ToString();
                    string branch_id = ((dynamic)combo_branch.SelectedItem).Value.ToString();
                    string channel = ((dynamic)combo_channel.SelectedItem).Text.ToString();
                    string channel_id = ((dynamic)combo_channel.SelectedItem).Value.ToString();
                    string gender = ((dynamic)gender_comboBox.SelectedItem).Text.ToString();
                    string activation_code =  text_activation_code.Text;
                    
                    ArrayList check_seats = new ArrayList();
                    Modeller.students_modeller temp_seats = new Modeller.students_modeller();
                    // Unlike the other save handler, college_id is not set on this seat query
                    // object.
                    temp_seats.department_id = department_id;
                    temp_seats.study_type = studytypeid;
                    temp_seats.branch_id = branch_id;
                    temp_seats.channel_id = channel_id;
                    check_seats.Add(temp_seats);
                    Modeller.FullChecking seats_ = new Modeller.FullChecking();
                    int c = 0;
                    if ((seats_.checkifactivated(stu_id) == "1")) //if activated
                    {
                        if (pre_stu_dep.Equals(department) && stu_stype.Equals(studytype) && brn.Equals(branch) && channel.Equals(channel_name))
                        {
                            if (student.update_student(fullname, college_id, college, department_id, pre_stu_dep, department, studytypeid, phone, exam_no, branch, stu_id, channel_id, channel, branch_id, user_id, gender,activation_code,id_card) > 0)
                            {
                                Toast.Success("تمت عملية التعديل بنجاح");
                                changes.Reset();
                                text_fullname.Text = "";
                                text_phone.Text = "";

                                combo_study_type.Items.Clear();
                                Modeller.students_modeller stu = new Modeller.students_modeller();
                                // Int32.Parse throws if stu_id is not an integer, and the student
                                // is already updated by then.
                                int new_student_id = Int32.Parse(stu_id);
                                // print_rec clears current_students and loads it again itself, so
                                // this value is replaced on the next line.
                                current_students = stu.current_student(new_student_id);
                                print_rec(new_student_id);
                                this.Hide();

                            }
                        }
                        else
                        {
                            MessageDialog.Show("لا يمكن التعديل كون الطالب مفعل في القسم, يجب الغاء التفعيل او الانسحاب لغرض التعديل");
                        }

                    }
                    else
                    {
                        if (seats_.is_restricted() == "0")
                        {
                            if (student.update_student(fullname, college_id, college, department_id, pre_stu_dep, department, studytypeid, phone, exam_no, branch, stu_id, channel_id, channel, branch_id, user_id, gender,activation_code,id_card) > 0)
                            {
                                Toast.Success("تمت عملية التعديل بنجاح");
                                changes.Reset();
                                int new_student_id = Int32.Parse(stu_id);
                                // Here the record prints before the fields are cleared; in the
                                // activated path, clearing comes first. print_rec reads from the
                                // database, not from the form, so either order prints the same
                                // data.
                                print_rec(new_student_id);
                                text_fullname.Text = "";
                                text_phone.Text = "";
                                combo_study_type.Items.Clear();
                                this.Hide();
                            }
                            else
                            {
                                MessageDialog.Show("حدث خطا يرجى اعادة المحاولة");
                            }

                        }
                        else
                        {
                          if (int.Parse(seats_.get_seats(check_seats)) > 0)
                            {
                                var types = setting();
                                if (types == "added_paid")
                                {
                                    c = seats_.add_upon_payment(check_seats);
                                }
                                else if (types == "added_activate")
                                {
                                    c = seats_.add_upon_activication(check_seats);
                                }

                                if (c == 1)
                                {
                                    MessageDialog.Show("لا يمكن تعديل معلومات الطالب في الاختيارت الجديدة كونها ممتلئة");
                                }
                                else if (student.update_student(fullname, college_id, college, department_id, pre_stu_dep, department, studytypeid, phone, exam_no, branch, stu_id, channel_id, channel, branch_id, user_id, gender,activation_code,id_card) > 0)
                                {
                                    Toast.Success("تمت عملية التعديل بنجاح");
                                    changes.Reset();
                                    text_fullname.Text = "";
                                    text_phone.Text = "";
                                    combo_study_type.Items.Clear();
                                    current_students.Clear();
                                    int new_student_id = Int32.Parse(stu_id);
                                    print_rec(new_student_id);

                                    this.Hide();
                                }
                                else
                                {
                                    MessageDialog.Show("حدث خطا يرجى اعادة المحاولة");
                                }
                            }
                            else
                            {
                                MessageDialog.Show("لا توجد مقاعد لهذه الاختيارات, يجب اما الاضافة او اختيار مقاعد اخرى");
                            }

                        }

                    }

                }
                else
                {
                    MessageDialog.Show("لا توجد مقاعد لهذه الاختيارات, يجب اما الاضافة او اختيار مقاعد اخرى");
                }
            }
        
            // Closes the wait form shown at the start on every path that does not throw.
            splashScreenManager1.CloseWaitForm();
        
    }


        /// <summary>
        /// Clears current_students, replaces it with the student's rows from current_student, and
        /// passes that list to Print_rec for printing.
        /// </summary>
        private void print_rec(int new_student_id)
        {

            current_students.Clear();

            Modeller.students_modeller temp = new Modeller.students_modeller();
            current_students = temp.current_student(new_student_id);
            Modeller.Print_rec Printer = new Modeller.Print_rec();
            Printer.print_rec(current_students);
        }

        /// <summary>
        /// Formats a number with group separators and no decimals in the current culture. For
        /// example, with en-US, "1234567.8" becomes "1,234,568". An empty string is returned as is,
        /// and text that does not parse becomes an empty string.
        /// </summary>
        public string numberformat(string num)
        {
            if(num != "")
            {
                Double b;

                // TryParse also uses the current culture, so the decimal separator in the input
                // must match it.
                if(Double.TryParse(num, out b))
                {
                    num = string.Format(CultureInfo.CurrentCulture, "{0:N0}", b);
                    decimal amount = decimal.Parse(num, NumberStyles.Currency);
                }

                else num = string.Empty;
            }

            return num;
        }
        /// <summary>
        /// Close, unlike the Hide used after saves, raises FormClosing, so unsaved edits trigger
        /// the change tracker's discard prompt.
        /// </summary>
        private void simpleButton1_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Refills combo_dep with the dep_array entries whose col_dep_id equals the selected
        /// college's Value as a string. It does not query the database, so departments added since
        /// Load are not shown.
        /// </summary>
        private void college_combo_SelectedIndexChanged(object sender, EventArgs e)
        {

            combo_dep.Items.Clear();

            // Throws if no college is selected; it runs only from a selection change.
            string this_college = ((dynamic)college_combo.SelectedItem).Value.ToString();
            for (int i = 0; i < dep_array.Count; i++)
            {
                if (((Modeller.dep_modeller)dep_array[i]).col_dep_id == this_college)
                {
                    combo_dep.Items.Add(new { Text = ((Modeller.dep_modeller)dep_array[i]).dep_name, Value = ((Modeller.dep_modeller)dep_array[i]).id });
                }

            }
        }

        /// <summary>
        /// Disposes the designer container, which owns the scheduler storages, then the base form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays the form out as a five-column table: labels sit in columns 0 and 3 and inputs in
        /// columns 1 and 4. Each 36-pixel input row is followed by a 24-pixel row holding that
        /// field's hidden error label. The save and close buttons sit in panelActions below the
        /// table. This method also wires the Load, click and selection-change handlers that the
        /// rest of the form depends on.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UpdateStudentInfo));
            this.combo_branch = new System.Windows.Forms.ComboBox();
            this.error_branch = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuCustomLabel8 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_exam = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.text_exam_no = new System.Windows.Forms.TextBox();
            this.bunifuCustomLabel6 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_phone = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_study = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_dep = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_name = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuFlatButton1 = new Bunifu.Framework.UI.BunifuFlatButton();
            this.combo_study_type = new System.Windows.Forms.ComboBox();
            this.combo_dep = new System.Windows.Forms.ComboBox();
            this.text_phone = new System.Windows.Forms.TextBox();
            this.bunifuCustomLabel5 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuCustomLabel4 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuCustomLabel3 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuCustomLabel1 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.text_fullname = new System.Windows.Forms.TextBox();
            this.bunifuFlatButton2 = new Bunifu.Framework.UI.BunifuFlatButton();
            this.error_channel = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.combo_channel = new System.Windows.Forms.ComboBox();
            this.bunifuCustomLabel7 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.gender_comboBox = new System.Windows.Forms.ComboBox();
            this.error_gender = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuCustomLabel9 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.simpleButton1 = new DevExpress.XtraEditors.SimpleButton();
            this.splashScreenManager1 = new DevExpress.XtraSplashScreen.SplashScreenManager(this, typeof(WaitForm1), true, true);
            this.text_activation_code = new System.Windows.Forms.TextBox();
            this.bunifuCustomLabel11 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_id_card = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.id_card_text = new System.Windows.Forms.TextBox();
            this.bunifuCustomLabel12 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.college_combo = new System.Windows.Forms.ComboBox();
            this.bunifuCustomLabel13 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.schedulerDataStorage1 = new DevExpress.XtraScheduler.SchedulerDataStorage(this.components);
            this.schedulerDataStorage2 = new DevExpress.XtraScheduler.SchedulerDataStorage(this.components);
            this.pageHeader1 = new PageHeader();
            this.cardForm = new CardPanel();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.panelActions = new System.Windows.Forms.Panel();
            ((System.ComponentModel.ISupportInitialize)(this.schedulerDataStorage1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.schedulerDataStorage2)).BeginInit();
            this.cardForm.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.panelActions.SuspendLayout();
            this.SuspendLayout();
            // 
            // combo_branch
            // 
            this.combo_branch.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.combo_branch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
            this.combo_branch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.combo_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.combo_branch.Font = new System.Drawing.Font("Changa SemiBold", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.combo_branch.FormattingEnabled = true;
            this.combo_branch.ItemHeight = 33;
            this.combo_branch.Location = new System.Drawing.Point(0, 0);
            this.combo_branch.Margin = new System.Windows.Forms.Padding(0);
            this.combo_branch.Name = "combo_branch";
            this.combo_branch.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.combo_branch.Size = new System.Drawing.Size(260, 41);
            this.combo_branch.TabIndex = 1;
            // 
            // error_branch
            // 
            this.error_branch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_branch.Font = new System.Drawing.Font("Changa Light", 9F);
            this.error_branch.ForeColor = System.Drawing.Color.Red;
            this.error_branch.Location = new System.Drawing.Point(0, 36);
            this.error_branch.Margin = new System.Windows.Forms.Padding(0);
            this.error_branch.Name = "error_branch";
            this.error_branch.Size = new System.Drawing.Size(260, 24);
            this.error_branch.TabIndex = 76;
            this.error_branch.Text = "يجب اختيار الفرع";
            this.error_branch.Visible = false;
            // 
            // bunifuCustomLabel8
            // 
            this.bunifuCustomLabel8.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel8.Font = new System.Drawing.Font("Changa SemiBold", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel8.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel8.Location = new System.Drawing.Point(260, 0);
            this.bunifuCustomLabel8.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel8.Name = "bunifuCustomLabel8";
            this.bunifuCustomLabel8.Size = new System.Drawing.Size(126, 36);
            this.bunifuCustomLabel8.TabIndex = 75;
            this.bunifuCustomLabel8.Text = "الفرع";
            this.bunifuCustomLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // error_exam
            // 
            this.error_exam.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_exam.Font = new System.Drawing.Font("Changa Light", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_exam.ForeColor = System.Drawing.Color.Red;
            this.error_exam.Location = new System.Drawing.Point(410, 276);
            this.error_exam.Margin = new System.Windows.Forms.Padding(0);
            this.error_exam.Name = "error_exam";
            this.error_exam.Size = new System.Drawing.Size(260, 24);
            this.error_exam.TabIndex = 74;
            this.error_exam.Text = "يجب ادخال الرقم الامتحاني";
            this.error_exam.Visible = false;
            // 
            // text_exam_no
            // 
            this.text_exam_no.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.text_exam_no.Font = new System.Drawing.Font("Changa SemiBold", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.text_exam_no.ForeColor = System.Drawing.Color.FromArgb(0, 64, 64);
            this.text_exam_no.Location = new System.Drawing.Point(410, 240);
            this.text_exam_no.Margin = new System.Windows.Forms.Padding(0);
            this.text_exam_no.Name = "text_exam_no";
            this.text_exam_no.Size = new System.Drawing.Size(260, 37);
            this.text_exam_no.TabIndex = 7;
            // 
            // bunifuCustomLabel6
            // 
            this.bunifuCustomLabel6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel6.Font = new System.Drawing.Font("Changa SemiBold", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel6.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel6.Location = new System.Drawing.Point(670, 240);
            this.bunifuCustomLabel6.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel6.Name = "bunifuCustomLabel6";
            this.bunifuCustomLabel6.Size = new System.Drawing.Size(126, 36);
            this.bunifuCustomLabel6.TabIndex = 72;
            this.bunifuCustomLabel6.Text = "الرقم الامتحاني";
            this.bunifuCustomLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // error_phone
            // 
            this.error_phone.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_phone.Font = new System.Drawing.Font("Changa Light", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_phone.ForeColor = System.Drawing.Color.Red;
            this.error_phone.Location = new System.Drawing.Point(410, 336);
            this.error_phone.Margin = new System.Windows.Forms.Padding(0);
            this.error_phone.Name = "error_phone";
            this.error_phone.Size = new System.Drawing.Size(260, 24);
            this.error_phone.TabIndex = 71;
            this.error_phone.Text = "يجب ادخال رقم هاتف صحيح";
            this.error_phone.Visible = false;
            // 
            // error_study
            // 
            this.error_study.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_study.Font = new System.Drawing.Font("Changa Light", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_study.ForeColor = System.Drawing.Color.Red;
            this.error_study.Location = new System.Drawing.Point(410, 156);
            this.error_study.Margin = new System.Windows.Forms.Padding(0);
            this.error_study.Name = "error_study";
            this.error_study.Size = new System.Drawing.Size(260, 24);
            this.error_study.TabIndex = 70;
            this.error_study.Text = "يجب اختيار نوع الدراسة";
            this.error_study.Visible = false;
            // 
            // error_dep
            // 
            this.error_dep.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_dep.Font = new System.Drawing.Font("Changa Light", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_dep.ForeColor = System.Drawing.Color.Red;
            this.error_dep.Location = new System.Drawing.Point(0, 96);
            this.error_dep.Margin = new System.Windows.Forms.Padding(0);
            this.error_dep.Name = "error_dep";
            this.error_dep.Size = new System.Drawing.Size(260, 24);
            this.error_dep.TabIndex = 69;
            this.error_dep.Text = "يجب اختيار القسم";
            this.error_dep.Visible = false;
            // 
            // error_name
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.error_name, 4);
            this.error_name.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_name.Font = new System.Drawing.Font("Changa Light", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_name.ForeColor = System.Drawing.Color.Red;
            this.error_name.Location = new System.Drawing.Point(0, 216);
            this.error_name.Margin = new System.Windows.Forms.Padding(0);
            this.error_name.Name = "error_name";
            this.error_name.Size = new System.Drawing.Size(670, 24);
            this.error_name.TabIndex = 68;
            this.error_name.Text = "يجب ادخال اسم صحيح";
            this.error_name.Visible = false;
            // 
            // bunifuFlatButton1
            // 
            this.bunifuFlatButton1.Activecolor = System.Drawing.Color.DodgerBlue;
            this.bunifuFlatButton1.BackColor = System.Drawing.Color.DodgerBlue;
            this.bunifuFlatButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.bunifuFlatButton1.BorderRadius = 0;
            this.bunifuFlatButton1.ButtonText = "تحديث";
            this.bunifuFlatButton1.Cursor = System.Windows.Forms.Cursors.Hand;
            this.bunifuFlatButton1.DisabledColor = System.Drawing.Color.Gray;
            this.bunifuFlatButton1.Iconcolor = System.Drawing.Color.Transparent;
            this.bunifuFlatButton1.Iconimage = null;
            this.bunifuFlatButton1.Iconimage_right = null;
            this.bunifuFlatButton1.Iconimage_right_Selected = null;
            this.bunifuFlatButton1.Iconimage_Selected = null;
            this.bunifuFlatButton1.IconMarginLeft = 0;
            this.bunifuFlatButton1.IconMarginRight = 0;
            this.bunifuFlatButton1.IconRightVisible = true;
            this.bunifuFlatButton1.IconRightZoom = 0D;
            this.bunifuFlatButton1.IconVisible = true;
            this.bunifuFlatButton1.IconZoom = 90D;
            this.bunifuFlatButton1.IsTab = false;
            this.bunifuFlatButton1.Location = new System.Drawing.Point(0, 12);
            this.bunifuFlatButton1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.bunifuFlatButton1.Name = "bunifuFlatButton1";
            this.bunifuFlatButton1.Normalcolor = System.Drawing.Color.DodgerBlue;
            this.bunifuFlatButton1.OnHovercolor = System.Drawing.Color.CornflowerBlue;
            this.bunifuFlatButton1.OnHoverTextColor = System.Drawing.Color.White;
            this.bunifuFlatButton1.selected = false;
            this.bunifuFlatButton1.Size = new System.Drawing.Size(150, 42);
            this.bunifuFlatButton1.TabIndex = 0;
            this.bunifuFlatButton1.Text = "تحديث";
            this.bunifuFlatButton1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.bunifuFlatButton1.Textcolor = System.Drawing.Color.White;
            this.bunifuFlatButton1.TextFont = new System.Drawing.Font("Changa", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton1.Click += new System.EventHandler(this.bunifuFlatButton1_Click);
            // 
            // combo_study_type
            // 
            this.combo_study_type.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.combo_study_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.combo_study_type.Font = new System.Drawing.Font("Changa SemiBold", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.combo_study_type.FormattingEnabled = true;
            this.combo_study_type.ItemHeight = 33;
            this.combo_study_type.Location = new System.Drawing.Point(410, 120);
            this.combo_study_type.Margin = new System.Windows.Forms.Padding(0);
            this.combo_study_type.Name = "combo_study_type";
            this.combo_study_type.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.combo_study_type.Size = new System.Drawing.Size(260, 41);
            this.combo_study_type.TabIndex = 4;
            // 
            // combo_dep
            // 
            this.combo_dep.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.combo_dep.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
            this.combo_dep.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.combo_dep.DropDownHeight = 500;
            this.combo_dep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.combo_dep.DropDownWidth = 500;
            this.combo_dep.Font = new System.Drawing.Font("Changa SemiBold", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.combo_dep.FormattingEnabled = true;
            this.combo_dep.IntegralHeight = false;
            this.combo_dep.ItemHeight = 33;
            this.combo_dep.Location = new System.Drawing.Point(0, 60);
            this.combo_dep.Margin = new System.Windows.Forms.Padding(0);
            this.combo_dep.Name = "combo_dep";
            this.combo_dep.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.combo_dep.Size = new System.Drawing.Size(260, 41);
            this.combo_dep.TabIndex = 3;
            this.combo_dep.SelectedIndexChanged += new System.EventHandler(this.combo_dep_SelectedIndexChanged);
            // 
            // text_phone
            // 
            this.text_phone.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.text_phone.Font = new System.Drawing.Font("Changa SemiBold", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.text_phone.ForeColor = System.Drawing.Color.FromArgb(0, 64, 64);
            this.text_phone.Location = new System.Drawing.Point(410, 300);
            this.text_phone.Margin = new System.Windows.Forms.Padding(0);
            this.text_phone.Name = "text_phone";
            this.text_phone.Size = new System.Drawing.Size(260, 37);
            this.text_phone.TabIndex = 9;
            // 
            // bunifuCustomLabel5
            // 
            this.bunifuCustomLabel5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel5.Font = new System.Drawing.Font("Changa SemiBold", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel5.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel5.Location = new System.Drawing.Point(670, 300);
            this.bunifuCustomLabel5.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel5.Name = "bunifuCustomLabel5";
            this.bunifuCustomLabel5.Size = new System.Drawing.Size(126, 36);
            this.bunifuCustomLabel5.TabIndex = 63;
            this.bunifuCustomLabel5.Text = "رقم الهاتف";
            this.bunifuCustomLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // bunifuCustomLabel4
            // 
            this.bunifuCustomLabel4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel4.Font = new System.Drawing.Font("Changa SemiBold", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel4.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel4.Location = new System.Drawing.Point(670, 120);
            this.bunifuCustomLabel4.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel4.Name = "bunifuCustomLabel4";
            this.bunifuCustomLabel4.Size = new System.Drawing.Size(126, 36);
            this.bunifuCustomLabel4.TabIndex = 62;
            this.bunifuCustomLabel4.Text = "نوع الدراسة";
            this.bunifuCustomLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // bunifuCustomLabel3
            // 
            this.bunifuCustomLabel3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel3.Font = new System.Drawing.Font("Changa SemiBold", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel3.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel3.Location = new System.Drawing.Point(260, 60);
            this.bunifuCustomLabel3.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel3.Name = "bunifuCustomLabel3";
            this.bunifuCustomLabel3.Size = new System.Drawing.Size(126, 36);
            this.bunifuCustomLabel3.TabIndex = 61;
            this.bunifuCustomLabel3.Text = "القسم";
            this.bunifuCustomLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // bunifuCustomLabel1
            // 
            this.bunifuCustomLabel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel1.Font = new System.Drawing.Font("Changa SemiBold", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel1.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel1.Location = new System.Drawing.Point(670, 180);
            this.bunifuCustomLabel1.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel1.Name = "bunifuCustomLabel1";
            this.bunifuCustomLabel1.Size = new System.Drawing.Size(126, 36);
            this.bunifuCustomLabel1.TabIndex = 60;
            this.bunifuCustomLabel1.Text = "الاسم الكامل";
            this.bunifuCustomLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // text_fullname
            // 
            this.text_fullname.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.tableLayoutPanel1.SetColumnSpan(this.text_fullname, 4);
            this.text_fullname.Font = new System.Drawing.Font("Changa SemiBold", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.text_fullname.ForeColor = System.Drawing.Color.FromArgb(0, 64, 64);
            this.text_fullname.Location = new System.Drawing.Point(0, 180);
            this.text_fullname.Margin = new System.Windows.Forms.Padding(0);
            this.text_fullname.Name = "text_fullname";
            this.text_fullname.Size = new System.Drawing.Size(670, 37);
            this.text_fullname.TabIndex = 6;
            // 
            // bunifuFlatButton2
            // 
            this.bunifuFlatButton2.Activecolor = System.Drawing.Color.LightSeaGreen;
            this.bunifuFlatButton2.BackColor = System.Drawing.Color.LightSeaGreen;
            this.bunifuFlatButton2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.bunifuFlatButton2.BorderRadius = 0;
            this.bunifuFlatButton2.ButtonText = "تحديث و طباعه";
            this.bunifuFlatButton2.Cursor = System.Windows.Forms.Cursors.Hand;
            this.bunifuFlatButton2.DisabledColor = System.Drawing.Color.Gray;
            this.bunifuFlatButton2.Iconcolor = System.Drawing.Color.Transparent;
            this.bunifuFlatButton2.Iconimage = null;
            this.bunifuFlatButton2.Iconimage_right = null;
            this.bunifuFlatButton2.Iconimage_right_Selected = null;
            this.bunifuFlatButton2.Iconimage_Selected = null;
            this.bunifuFlatButton2.IconMarginLeft = 0;
            this.bunifuFlatButton2.IconMarginRight = 0;
            this.bunifuFlatButton2.IconRightVisible = true;
            this.bunifuFlatButton2.IconRightZoom = 0D;
            this.bunifuFlatButton2.IconVisible = true;
            this.bunifuFlatButton2.IconZoom = 90D;
            this.bunifuFlatButton2.IsTab = false;
            this.bunifuFlatButton2.Location = new System.Drawing.Point(162, 12);
            this.bunifuFlatButton2.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.bunifuFlatButton2.Name = "bunifuFlatButton2";
            this.bunifuFlatButton2.Normalcolor = System.Drawing.Color.LightSeaGreen;
            this.bunifuFlatButton2.OnHovercolor = System.Drawing.Color.LightSeaGreen;
            this.bunifuFlatButton2.OnHoverTextColor = System.Drawing.Color.White;
            this.bunifuFlatButton2.selected = false;
            this.bunifuFlatButton2.Size = new System.Drawing.Size(170, 42);
            this.bunifuFlatButton2.TabIndex = 1;
            this.bunifuFlatButton2.Text = "تحديث و طباعه";
            this.bunifuFlatButton2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.bunifuFlatButton2.Textcolor = System.Drawing.Color.White;
            this.bunifuFlatButton2.TextFont = new System.Drawing.Font("Changa", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton2.Click += new System.EventHandler(this.bunifuFlatButton2_Click);
            // 
            // error_channel
            // 
            this.error_channel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_channel.Font = new System.Drawing.Font("Changa Light", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_channel.ForeColor = System.Drawing.Color.Red;
            this.error_channel.Location = new System.Drawing.Point(410, 36);
            this.error_channel.Margin = new System.Windows.Forms.Padding(0);
            this.error_channel.Name = "error_channel";
            this.error_channel.Size = new System.Drawing.Size(260, 24);
            this.error_channel.TabIndex = 81;
            this.error_channel.Text = "يجب اختيار قناة القبول";
            this.error_channel.Visible = false;
            // 
            // combo_channel
            // 
            this.combo_channel.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.combo_channel.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
            this.combo_channel.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.combo_channel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.combo_channel.Font = new System.Drawing.Font("Changa SemiBold", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.combo_channel.FormattingEnabled = true;
            this.combo_channel.ItemHeight = 33;
            this.combo_channel.Location = new System.Drawing.Point(410, 0);
            this.combo_channel.Margin = new System.Windows.Forms.Padding(0);
            this.combo_channel.Name = "combo_channel";
            this.combo_channel.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.combo_channel.Size = new System.Drawing.Size(260, 41);
            this.combo_channel.TabIndex = 0;
            // 
            // bunifuCustomLabel7
            // 
            this.bunifuCustomLabel7.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel7.Font = new System.Drawing.Font("Changa SemiBold", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel7.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel7.Location = new System.Drawing.Point(670, 0);
            this.bunifuCustomLabel7.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel7.Name = "bunifuCustomLabel7";
            this.bunifuCustomLabel7.Size = new System.Drawing.Size(126, 36);
            this.bunifuCustomLabel7.TabIndex = 79;
            this.bunifuCustomLabel7.Text = "قناة القبول";
            this.bunifuCustomLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // gender_comboBox
            // 
            this.gender_comboBox.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.gender_comboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.gender_comboBox.Font = new System.Drawing.Font("Changa SemiBold", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.gender_comboBox.FormattingEnabled = true;
            this.gender_comboBox.ItemHeight = 33;
            this.gender_comboBox.Location = new System.Drawing.Point(0, 120);
            this.gender_comboBox.Margin = new System.Windows.Forms.Padding(0);
            this.gender_comboBox.Name = "gender_comboBox";
            this.gender_comboBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.gender_comboBox.Size = new System.Drawing.Size(260, 41);
            this.gender_comboBox.TabIndex = 5;
            // 
            // error_gender
            // 
            this.error_gender.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_gender.Font = new System.Drawing.Font("Changa Light", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_gender.ForeColor = System.Drawing.Color.Red;
            this.error_gender.Location = new System.Drawing.Point(0, 156);
            this.error_gender.Margin = new System.Windows.Forms.Padding(0);
            this.error_gender.Name = "error_gender";
            this.error_gender.Size = new System.Drawing.Size(260, 24);
            this.error_gender.TabIndex = 83;
            this.error_gender.Text = "يجب اختيار الجنس";
            this.error_gender.Visible = false;
            // 
            // bunifuCustomLabel9
            // 
            this.bunifuCustomLabel9.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel9.Font = new System.Drawing.Font("Changa SemiBold", 11.25F, System.Drawing.FontStyle.Bold);
            this.bunifuCustomLabel9.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel9.Location = new System.Drawing.Point(260, 120);
            this.bunifuCustomLabel9.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel9.Name = "bunifuCustomLabel9";
            this.bunifuCustomLabel9.Size = new System.Drawing.Size(126, 36);
            this.bunifuCustomLabel9.TabIndex = 84;
            this.bunifuCustomLabel9.Text = "الجنس";
            this.bunifuCustomLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // simpleButton1
            // 
            this.simpleButton1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.simpleButton1.Appearance.Font = new System.Drawing.Font("Changa", 9.749999F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.simpleButton1.Appearance.Options.UseFont = true;
            this.simpleButton1.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("simpleButton1.ImageOptions.Image")));
            this.simpleButton1.Location = new System.Drawing.Point(676, 12);
            this.simpleButton1.Margin = new System.Windows.Forms.Padding(4);
            this.simpleButton1.Name = "simpleButton1";
            this.simpleButton1.Size = new System.Drawing.Size(120, 42);
            this.simpleButton1.TabIndex = 2;
            this.simpleButton1.Text = "اغلاق";
            this.simpleButton1.Click += new System.EventHandler(this.simpleButton1_Click);
            // 
            // splashScreenManager1
            // 
            this.splashScreenManager1.ClosingDelay = 500;
            // 
            // text_activation_code
            // 
            this.text_activation_code.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.text_activation_code.Font = new System.Drawing.Font("Changa SemiBold", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.text_activation_code.ForeColor = System.Drawing.Color.FromArgb(0, 64, 64);
            this.text_activation_code.Location = new System.Drawing.Point(0, 300);
            this.text_activation_code.Margin = new System.Windows.Forms.Padding(0);
            this.text_activation_code.Name = "text_activation_code";
            this.text_activation_code.Size = new System.Drawing.Size(260, 37);
            this.text_activation_code.TabIndex = 10;
            // 
            // bunifuCustomLabel11
            // 
            this.bunifuCustomLabel11.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel11.Font = new System.Drawing.Font("Changa SemiBold", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel11.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel11.Location = new System.Drawing.Point(260, 300);
            this.bunifuCustomLabel11.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel11.Name = "bunifuCustomLabel11";
            this.bunifuCustomLabel11.Size = new System.Drawing.Size(126, 36);
            this.bunifuCustomLabel11.TabIndex = 86;
            this.bunifuCustomLabel11.Text = "كود التفعيل";
            this.bunifuCustomLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // error_id_card
            // 
            this.error_id_card.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_id_card.Font = new System.Drawing.Font("Changa Light", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_id_card.ForeColor = System.Drawing.Color.Red;
            this.error_id_card.Location = new System.Drawing.Point(0, 276);
            this.error_id_card.Margin = new System.Windows.Forms.Padding(0);
            this.error_id_card.Name = "error_id_card";
            this.error_id_card.Size = new System.Drawing.Size(260, 24);
            this.error_id_card.TabIndex = 90;
            this.error_id_card.Text = "يجب ادخال الرقم الامتحاني";
            this.error_id_card.Visible = false;
            // 
            // id_card_text
            // 
            this.id_card_text.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.id_card_text.Font = new System.Drawing.Font("Changa SemiBold", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.id_card_text.ForeColor = System.Drawing.Color.FromArgb(0, 64, 64);
            this.id_card_text.Location = new System.Drawing.Point(0, 240);
            this.id_card_text.Margin = new System.Windows.Forms.Padding(0);
            this.id_card_text.Name = "id_card_text";
            this.id_card_text.Size = new System.Drawing.Size(260, 37);
            this.id_card_text.TabIndex = 8;
            // 
            // bunifuCustomLabel12
            // 
            this.bunifuCustomLabel12.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel12.Font = new System.Drawing.Font("Changa SemiBold", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel12.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel12.Location = new System.Drawing.Point(260, 240);
            this.bunifuCustomLabel12.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel12.Name = "bunifuCustomLabel12";
            this.bunifuCustomLabel12.Size = new System.Drawing.Size(126, 36);
            this.bunifuCustomLabel12.TabIndex = 88;
            this.bunifuCustomLabel12.Text = "البطاقة الوطنية";
            this.bunifuCustomLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // college_combo
            // 
            this.college_combo.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.college_combo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.college_combo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.college_combo.DropDownHeight = 500;
            this.college_combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.college_combo.Font = new System.Drawing.Font("Changa SemiBold", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.college_combo.FormattingEnabled = true;
            this.college_combo.IntegralHeight = false;
            this.college_combo.ItemHeight = 33;
            this.college_combo.Location = new System.Drawing.Point(410, 60);
            this.college_combo.Margin = new System.Windows.Forms.Padding(0);
            this.college_combo.Name = "college_combo";
            this.college_combo.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.college_combo.Size = new System.Drawing.Size(260, 41);
            this.college_combo.TabIndex = 2;
            this.college_combo.SelectedIndexChanged += new System.EventHandler(this.college_combo_SelectedIndexChanged);
            // 
            // bunifuCustomLabel13
            // 
            this.bunifuCustomLabel13.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel13.Font = new System.Drawing.Font("Changa SemiBold", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel13.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel13.Location = new System.Drawing.Point(670, 60);
            this.bunifuCustomLabel13.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel13.Name = "bunifuCustomLabel13";
            this.bunifuCustomLabel13.Size = new System.Drawing.Size(126, 36);
            this.bunifuCustomLabel13.TabIndex = 92;
            this.bunifuCustomLabel13.Text = "الكلية";
            this.bunifuCustomLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // schedulerDataStorage1
            // 
            this.schedulerDataStorage1.AppointmentDependencies.AutoReload = false;
            // 
            // schedulerDataStorage2
            // 
            this.schedulerDataStorage2.AppointmentDependencies.AutoReload = false;
            // 
            // pageHeader1
            // 
            this.pageHeader1.Dock = System.Windows.Forms.DockStyle.Top;
            this.pageHeader1.Location = new System.Drawing.Point(0, 0);
            this.pageHeader1.Name = "pageHeader1";
            this.pageHeader1.Size = new System.Drawing.Size(860, 68);
            this.pageHeader1.TabIndex = 1;
            this.pageHeader1.Title = "تعديل بيانات الطالب";
            // 
            // cardForm
            // 
            this.cardForm.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.cardForm.Controls.Add(this.panelActions);
            this.cardForm.Controls.Add(this.tableLayoutPanel1);
            this.cardForm.Location = new System.Drawing.Point(16, 84);
            this.cardForm.Name = "cardForm";
            this.cardForm.Size = new System.Drawing.Size(828, 446);
            this.cardForm.TabIndex = 0;
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 5;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 126F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 126F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel7, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.combo_channel, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel8, 3, 0);
            this.tableLayoutPanel1.Controls.Add(this.combo_branch, 4, 0);
            this.tableLayoutPanel1.Controls.Add(this.error_channel, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.error_branch, 4, 1);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel13, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.college_combo, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel3, 3, 2);
            this.tableLayoutPanel1.Controls.Add(this.combo_dep, 4, 2);
            this.tableLayoutPanel1.Controls.Add(this.error_dep, 4, 3);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel4, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.combo_study_type, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel9, 3, 4);
            this.tableLayoutPanel1.Controls.Add(this.gender_comboBox, 4, 4);
            this.tableLayoutPanel1.Controls.Add(this.error_study, 1, 5);
            this.tableLayoutPanel1.Controls.Add(this.error_gender, 4, 5);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel1, 0, 6);
            this.tableLayoutPanel1.Controls.Add(this.text_fullname, 1, 6);
            this.tableLayoutPanel1.Controls.Add(this.error_name, 1, 7);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel6, 0, 8);
            this.tableLayoutPanel1.Controls.Add(this.text_exam_no, 1, 8);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel12, 3, 8);
            this.tableLayoutPanel1.Controls.Add(this.id_card_text, 4, 8);
            this.tableLayoutPanel1.Controls.Add(this.error_exam, 1, 9);
            this.tableLayoutPanel1.Controls.Add(this.error_id_card, 4, 9);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel5, 0, 10);
            this.tableLayoutPanel1.Controls.Add(this.text_phone, 1, 10);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel11, 3, 10);
            this.tableLayoutPanel1.Controls.Add(this.text_activation_code, 4, 10);
            this.tableLayoutPanel1.Controls.Add(this.error_phone, 1, 11);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(16, 16);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 12;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(796, 360);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // panelActions
            // 
            this.panelActions.Controls.Add(this.bunifuFlatButton1);
            this.panelActions.Controls.Add(this.bunifuFlatButton2);
            this.panelActions.Controls.Add(this.simpleButton1);
            this.panelActions.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelActions.Location = new System.Drawing.Point(16, 376);
            this.panelActions.Name = "panelActions";
            this.panelActions.Size = new System.Drawing.Size(796, 54);
            this.panelActions.TabIndex = 1;
            // 
            // UpdateStudentInfo
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(860, 546);
            this.Controls.Add(this.cardForm);
            this.Controls.Add(this.pageHeader1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "UpdateStudentInfo";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "تحديث معلومات الطالب الحالي";
            this.Load += new System.EventHandler(this.UpdateStudentInfo_Load);
            ((System.ComponentModel.ISupportInitialize)(this.schedulerDataStorage1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.schedulerDataStorage2)).EndInit();
            this.cardForm.ResumeLayout(false);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.panelActions.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Container that Dispose releases; it is created at the start of InitializeComponent.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.ComboBox combo_branch;
        private Bunifu.Framework.UI.BunifuCustomLabel error_branch;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel8;
        private Bunifu.Framework.UI.BunifuCustomLabel error_exam;
        private System.Windows.Forms.TextBox text_exam_no;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel6;
        private Bunifu.Framework.UI.BunifuCustomLabel error_phone;
        private Bunifu.Framework.UI.BunifuCustomLabel error_study;
        private Bunifu.Framework.UI.BunifuCustomLabel error_dep;
        private Bunifu.Framework.UI.BunifuCustomLabel error_name;
        private Bunifu.Framework.UI.BunifuFlatButton bunifuFlatButton1;
        /// <summary>
        /// Its items are replaced whenever the department changes, and the save paths clear it
        /// after a successful update.
        /// </summary>
        private System.Windows.Forms.ComboBox combo_study_type;
        /// <summary>
        /// Filled first with every department during Load, then rebuilt by college whenever the
        /// college changes.
        /// </summary>
        private System.Windows.Forms.ComboBox combo_dep;
        private System.Windows.Forms.TextBox text_phone;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel5;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel4;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel3;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel1;
        private System.Windows.Forms.TextBox text_fullname;
        private Bunifu.Framework.UI.BunifuFlatButton bunifuFlatButton2;
        private Bunifu.Framework.UI.BunifuCustomLabel error_channel;
        private System.Windows.Forms.ComboBox combo_channel;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel7;
        private System.Windows.Forms.ComboBox gender_comboBox;
        private Bunifu.Framework.UI.BunifuCustomLabel error_gender;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel9;
        private DevExpress.XtraEditors.SimpleButton simpleButton1;
        /// <summary>
        /// Shows the wait form while either save handler runs; both handlers close it before
        /// returning.
        /// </summary>
        private DevExpress.XtraSplashScreen.SplashScreenManager splashScreenManager1;
        private System.Windows.Forms.TextBox text_activation_code;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel11;
        private Bunifu.Framework.UI.BunifuCustomLabel error_id_card;
        private System.Windows.Forms.TextBox id_card_text;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel12;
        /// <summary>
        /// Supplies the college id and name passed to update_student.
        /// </summary>
        private System.Windows.Forms.ComboBox college_combo;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel13;
        private DevExpress.XtraScheduler.SchedulerDataStorage schedulerDataStorage1;
        private DevExpress.XtraScheduler.SchedulerDataStorage schedulerDataStorage2;
        private PageHeader pageHeader1;
        private CardPanel cardForm;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Panel panelActions;
    }
}
