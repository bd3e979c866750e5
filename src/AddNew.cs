/*
 * Collects a new student's admission details, checks them, saves the student and prints a receipt.
 * AddNew_Load fills the channel, college, branch and gender lists; choosing a college refills
 * departments from the cached dep_array, and choosing a department refills the study types. Each
 * list item is an anonymous object with Text and Value, read back through dynamic. On submit, the
 * handler runs validation, the department flag check, the duplicate exam-number count and a
 * restriction check, in that order; the restricted path also needs free seats plus a payment or
 * activation check picked by setting(). A positive id from add_student clears most inputs and
 * prints a receipt for that id.
 */
using Bunifu.Framework.UI;
using OBDAREN.Modeller;
using System;
using System.Collections;
using System.Data.SqlClient;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace OBDAREN
{
    public partial class AddNew : Form
    {
        /// <summary>
        /// Holds the dep_modeller objects from get_colleges; only col_name and col_id are read from
        /// them.
        /// </summary>
        private ArrayList college_array = new System.Collections.ArrayList();
        /// <summary>
        /// Loaded once in AddNew_Load; college_combo_SelectedIndexChanged filters this cache by
        /// col_dep_id, so changing colleges never queries again.
        /// </summary>
        private ArrayList dep_array = new ArrayList();
        private ArrayList branches_array = new ArrayList();
        /// <summary>
        /// Replaced with the new student's rows after each successful add and handed to the receipt
        /// printer.
        /// </summary>
        private ArrayList current_students = new ArrayList();
        private readonly ArrayList vip_arraylist = new ArrayList();
        private ArrayList channel_array = new ArrayList();
        /// <summary>
        /// Passed to add_student with each new student.
        /// </summary>
        private string user_id = "";
        private string user_permission = "";

        /// <summary>
        /// Stores the caller's id and permission, then builds the controls, applies the theme and
        /// attaches digit-only input rules to the four numeric text boxes.
        /// </summary>
        public AddNew(string user_id, string user_permission)
        {
            this.user_id = user_id;
            this.user_permission = user_permission;
            // Must come before the Theme and Input calls, because those receive control fields
            // that stay null until InitializeComponent creates them.
            InitializeComponent();
            Theme.Apply(this);
            Theme.StyleButton(this.bunifuFlatButton1, ButtonKind.Success);
            Theme.Center(this.cardForm, 900);
            Input.DigitsOnly(this.text_phone, 11);
            Input.DigitsOnly(this.text_exam_no, 20);
            Input.DigitsOnly(this.id_card_text, 12);
            Input.DigitsOnly(this.text_activation_code, 9);
            Input.EnableKeyboardFlow(this, this.bunifuFlatButton1);
        }

        /// <summary>
        /// Fills the lists once when the form loads. The college list fills here, but departments
        /// are added only when a college is chosen and study types only when a department is
        /// chosen.
        /// </summary>
        private void AddNew_Load(object sender, EventArgs e)
        {
            //load channels

            combo_channel.DisplayMember = "Text";
            // DisplayMember and ValueMember name the anonymous item's properties, so the list
            // shows Text while the submit handler reads Value through dynamic.
            combo_channel.ValueMember = "Value";

            branch_modeller branch_modeller = new branch_modeller();
            // The same branch_modeller instance supplies both the channels here and the branches
            // further down.
            channel_array = branch_modeller.get_channels();

            for (int i = 0; i < channel_array.Count; i++)
            {
                // Each ArrayList element is cast to branch_modeller; an element of any other type
                // would throw InvalidCastException and stop the rest of the loading.
                combo_channel.Items.Add(new { Text = ((branch_modeller)channel_array[i]).channel_name, Value = ((branch_modeller)channel_array[i]).id });
            }

            //load department and colleges
            dep_modeller dep_modeller = new dep_modeller();
            dep_array = dep_modeller.get_deps();
            // Departments and colleges come from the same dep_modeller; departments are linked to
            // a college through col_dep_id.
            college_array = dep_modeller.get_colleges();

            college_combo.DisplayMember = "Text";
            college_combo.ValueMember = "Value";

            for (int i = 0; i < college_array.Count; i++)
            {
                college_combo.Items.Add(new { Text = ((dep_modeller)college_array[i]).col_name, Value = ((dep_modeller)college_array[i]).col_id });
            }

            combo_dep.DisplayMember = "Text";
            combo_dep.ValueMember = "Value";
            combo_study_type.DisplayMember = "Text";
            combo_study_type.ValueMember = "Value";
            combo_branch.DisplayMember = "Text";
            combo_branch.ValueMember = "Value";
            gender_comboBox.DisplayMember = "Text";
            gender_comboBox.ValueMember = "Value";


            // The gender Values 0 and 1 are never read; the submit handler stores the displayed
            // Text instead.
            gender_comboBox.Items.Add(new { Text = "ذكر", Value = 0 });
            gender_comboBox.Items.Add(new { Text = "انثى", Value = 1 });


            branches_array = branch_modeller.get_branches();

            for (int i = 0; i < branches_array.Count; i++)
            {
                combo_branch.Items.Add(new { Text = ((branch_modeller)branches_array[i]).branch_name, Value = ((branch_modeller)branches_array[i]).id });
            }
        }

        /// <summary>
        /// Hides and then disposes the clicked control's grandparent, which is whatever contains
        /// this form, so the form is removed along with it.
        /// </summary>
        private void bunifuImageButton4_Click(object sender, EventArgs e)
        {
            Control panel = ((Control)sender).Parent.Parent;
            panel.Visible = false;
            panel.Dispose();
        }

        /// <summary>
        /// Wired to text_fullname.TextChanged in the designer; its body is empty.
        /// </summary>
        private void book_number_TextChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Shows the wait form before any work; each path reaches CloseWaitForm, at the end of the
        /// validated branch or in the else branch. Message dialogs open while the wait form is
        /// still showing.
        /// </summary>
        private void bunifuFlatButton1_Click(object sender, EventArgs e)
        {
            splashScreenManager1.ShowWaitForm();
            students_modeller s = new students_modeller();
            dep_modeller d = new dep_modeller();
            // The duplicate count is fetched before validation runs, so the lookup happens even
            // when the form is incomplete or invalid.
            int dup = s.find_dupicates(text_exam_no.Text);
            //validation
            if (validation())
            {
                // The flag is looked up by the department Value together with the study-type
                // Value; only "1" blocks the add, and any other result, including empty, lets it
                // continue.
                if (d.get_flag_by_dep_id((combo_dep.SelectedItem as dynamic).Value.ToString(), (combo_study_type.SelectedItem as dynamic).Value.ToString()) != "1")
                {
                    // Any nonzero count of existing students with this exam number stops the add
                    // with the already-added message.
                    if (dup == 0)
                    {
                        string full_name = text_fullname.Text;

                        string dep_id = (combo_dep.SelectedItem as dynamic).Value.ToString();
                        string dep_name = (combo_dep.SelectedItem as dynamic).Text.ToString();
                        string col_id = (college_combo.SelectedItem as dynamic).Value.ToString();
                        string col_name = (college_combo.SelectedItem as dynamic).Text.ToString();
                        string channel_id = (combo_channel.SelectedItem as dynamic).Value.ToString();
                        string channel_name = (combo_channel.SelectedItem as dynamic).Text.ToString();
                        string std_study_type = (combo_study_type.SelectedItem as dynamic).Value.ToString();
                        string phoneNumber = text_phone.Text;
                        string examNumber = text_exam_no.Text;
                        string id_card = id_card_text.Text;
                        string activation_code = text_activation_code.Text;
                        string branch_name = (combo_branch.SelectedItem as dynamic).Text.ToString();
                        string branch_id = (combo_branch.SelectedItem as dynamic).Value.ToString();
                        // Gender is saved as its displayed text, not its numeric Value.
                        string gender = (gender_comboBox.SelectedItem as dynamic).Text.ToString();
                        // arry_params carries a single students_modeller holding department, study
                        // type, branch and channel; only the restricted path uses it, for the seat
                        // count and the payment or activation check.
                        ArrayList arry_params = new ArrayList();
                        students_modeller students_modeller = new students_modeller();
                        students_modeller.department_id = dep_id;
                        students_modeller.study_type = std_study_type;
                        students_modeller.branch_id = branch_id;
                        students_modeller.channel_id = channel_id;
                        arry_params.Add(students_modeller);
                        FullChecking c = new FullChecking();
                        // A result of "0" adds the student directly with no seat check; any other
                        // result goes to the seat-limited path.
                        if (c.is_restricted() == "0")
                        {
                            // A positive result is used as the new student's id for the receipt
                            // lookup; zero or less is treated as failure.
                            int result = s.add_student(full_name, col_id, col_name, dep_id, dep_name, std_study_type, phoneNumber, examNumber, branch_name, channel_id, channel_name, branch_id, user_id, gender, activation_code, id_card);
                            if (result > 0)
                            {
                                seccuess_label.BackColor = System.Drawing.Color.LightGreen;
                                seccuess_label.Text = "تم الاضافة بنجاح";
                                seccuess_label.Visible = true;
                                text_fullname.Text = "";
                                text_phone.Text = "";
                                // Study types are emptied rather than deselected while the college
                                // and department stay selected; the list refills only when
                                // combo_dep's selection changes, so until then validation shows
                                // error_study.
                                combo_study_type.Items.Clear();
                                combo_channel.SelectedIndex = -1;
                                combo_branch.SelectedIndex = -1;
                                text_exam_no.Text = "";
                                id_card_text.Text = "";
                                text_activation_code.Text = "";
                                gender_comboBox.SelectedIndex = -1;
                                //print receipt
                                current_students.Clear();
                                students_modeller receipt = new students_modeller();

                                // Fetches the stored rows for the id returned by add_student, so
                                // the receipt shows what was saved.
                                current_students = receipt.current_student(result);
                                Print_rec printer = new Print_rec();
                                printer.print_rec(current_students);
                            }
                            else
                            {
                                seccuess_label.BackColor = System.Drawing.Color.MediumVioletRed;
                                seccuess_label.Visible = true;
                                seccuess_label.Text = "حدث خطا يرجى اعادة المحاولة";
                            }
                        }
                        else
                        {

                            // fail stays 0 when setting() returns neither known value, so the
                            // student is then added with no payment or activation check.
                            int fail = 0;
                            // Int32.Parse throws FormatException if get_seats returns text that is
                            // not a whole number, such as an empty string.
                            if (Int32.Parse(c.get_seats(arry_params)) > 0)
                            {
                                string setting_value = setting();

                                if (setting_value == "added_paid")
                                {
                                    fail = c.add_upon_payment(arry_params);
                                }
                                else if (setting_value == "added_activate")
                                {
                                    fail = c.add_upon_activication(arry_params);
                                }

                                // A return of 1 from either check means every seat is taken; other
                                // values go on to the add.
                                if (fail == 1)
                                {
                                    MessageDialog.Show("جميع المقاعد ممتلئة لايمكن اضافة الطالب");
                                }
                                else
                                {
                                    int result = s.add_student(full_name, col_id, col_name, dep_id, dep_name, std_study_type, phoneNumber, examNumber, branch_name, channel_id, channel_name, branch_id, user_id, gender, activation_code, id_card);
                                    if (result > 0)
                                    {
                                        seccuess_label.BackColor = System.Drawing.Color.LightGreen;
                                        seccuess_label.Text = "تم الاضافة بنجاح";
                                        seccuess_label.Visible = true;
                                        text_fullname.Text = "";
                                        text_phone.Text = "";
                                        combo_study_type.Items.Clear();
                                        combo_channel.SelectedIndex = -1;
                                        combo_branch.SelectedIndex = -1;
                                        text_exam_no.Text = "";
                                        id_card_text.Text = "";
                                        text_activation_code.Text = "";
                                        gender_comboBox.SelectedIndex = -1;
                                        //print receipt
                                        current_students.Clear();
                                        students_modeller receipt = new students_modeller();

                                        current_students = receipt.current_student(result);
                                        Print_rec printer = new Print_rec();
                                        printer.print_rec(current_students);
                                    }
                                    else
                                    {
                                        // On this path a failed add is shown in a dialog, while
                                        // the unrestricted path shows it on seccuess_label.
                                        MessageDialog.Show("حدث خطا يرجى اعادة المحاولة");
                                    }
                                }
                            }
                            else
                            {
                                MessageDialog.Show("لا توجد مقاعد لهذه الاختيارات, يجب اما الاضافة او اختيار مقاعد اخرى");
                            }
                        }//end of checking
                    }
                    else
                    {
                        MessageDialog.Show("الطالب مضاف مسبقا الى قاعدة البيانات");
                    }
                }
                else
                {
                    MessageDialog.Show("القسم مغلق حاليا, لا يمكن التقديم عليه في الوقت الحالي");
                }
                splashScreenManager1.CloseWaitForm();
            }
            else
            {
                splashScreenManager1.CloseWaitForm();
            }
        }

        /// <summary>
        /// Returns the name of the first active row whose indc_name is added_paid or
        /// added_activate, in the order the rows are read; the query has no ORDER BY. Returns "" if
        /// the connection fails, no such row is active, or an exception occurs, after showing its
        /// message.
        /// </summary>
        public string setting()
        {
            using (Connection c = new Connection())
            {
                if (c.connection())
                {
                    try
                    {
                        SqlCommand command = new SqlCommand("SELECT * from setting", c.con);


                        // create data reader
                        using (SqlDataReader dr = command.ExecuteReader())
                        {
                            // this will query your database and return the result to your datareader
                            while (dr.Read())
                            {
                                // this will read datas from your datareader
                                if (dr["indc_name"].ToString() == "added_paid" && dr["is_active"].ToString() == "1")
                                {
                                    // Returning inside the using blocks still disposes the reader
                                    // and the Connection; only the explicit Close below is
                                    // skipped.
                                    return "added_paid";
                                }
                                else if (dr["indc_name"].ToString() == "added_activate" && dr["is_active"].ToString() == "1")
                                {
                                    return "added_activate";
                                }

                            }

                        }
                    }
                    catch (Exception err)
                    {
                        MessageDialog.Show("حدث خطأ يرجى التواصل مع وحدة تكنولوجيا المعلومات  : " + err.Message);
                    }
                    c.con.Close();
                }
                return "";
            }
        }

        /// <summary>
        /// Formats a number with group separators and no decimals in the current culture, for
        /// example "1234567" becomes "1,234,567" where the comma groups digits, and "12.6" rounds
        /// to "13". Non-numeric input returns an empty string; empty input comes back unchanged.
        /// </summary>
        public string numberformat(string num)
        {
            if (num != "")
            {
                double x = 0;
                if (double.TryParse(num, out x))
                {
                    num = string.Format(System.Globalization.CultureInfo.CurrentCulture, "{0:N0}", x);
                    decimal value = decimal.Parse(num, System.Globalization.NumberStyles.Currency);
                }
                else
                {
                    num = string.Empty;
                }
            }

            return num;
        }

        /// <summary>
        /// Clears the study types first, so an empty department selection leaves the list empty and
        /// validation then flags it.
        /// </summary>
        private void combo_dep_SelectedIndexChanged(object sender, EventArgs e)
        {
            seccuess_label.Visible = false;
            combo_study_type.Items.Clear();
            if (combo_dep.SelectedItem == null)
            {
                return;
            }
            var dep_id = (combo_dep.SelectedItem as dynamic).Value.ToString();

            // Department ids "13" and "14" get only Value 1; every other department gets Values 1
            // and 2.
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
        /// Hides every error label first, so only the current failures show. Every check runs with
        /// no early exit, so all problems appear together; the result is false if any check fails.
        /// </summary>
        public bool validation()
        {
            error_name.Visible = false;
            error_dep.Visible = false;
            error_col.Visible = false;
            error_study.Visible = false;
            error_phone.Visible = false;
            error_branch.Visible = false;
            error_exam.Visible = false;
            error_channel.Visible = false;
            error_gender.Visible = false;
            error_activation_code.Visible = false;
            error_id_card.Visible = false;
            Boolean status = true;
            // Only emptiness is checked here; a name that is only spaces passes.
            if (text_fullname.Text == "")
            {
                error_name.Visible = true;
                status = false;
            }
            if (id_card_text.Text == "")
            {
                error_id_card.Visible = true;
                status = false;
            }
            if (text_exam_no.Text == "")
            {

                error_exam.Visible = true;
                status = false;
            }

            if (college_combo.SelectedIndex < 0)
            {
                error_col.Visible = true;
                status = false;
            }

            if (combo_dep.SelectedIndex < 0)
            {
                error_dep.Visible = true;
                status = false;
            }
            if (combo_study_type.SelectedIndex < 0)
            {
                error_study.Visible = true;
                status = false;
            }
            if (combo_branch.SelectedIndex < 0)
            {
                error_branch.Visible = true;
                status = false;
            }

            if (combo_channel.SelectedIndex < 0)
            {
                error_channel.Visible = true;
                status = false;
            }
            if (gender_comboBox.SelectedIndex < 0)
            {
                error_gender.Visible = true;
                status = false;
            }
            // The phone is optional: an empty box passes, and a filled one must match
            // IsValidPhone.
            if (text_phone.Text != "")
            {
                if (!IsValidPhone(text_phone.Text))
                {
                    error_phone.Visible = true;
                    status = false;
                }

            }
            int number = 0;
            // The activation code must parse as an Int32, so an empty box fails; for example
            // "123456789" passes.
            if (!Int32.TryParse(text_activation_code.Text, out number))
            {
                error_activation_code.Visible = true;
                status = false;

            }

            return status;
        }

        /// <summary>
        /// Accepts four digits, optionally in parentheses, then three digits, then four, with an
        /// optional '-', '.' or '●' between the groups. For example "07701234567" and
        /// "0770-123-4567" both match, while "0770123456" has only ten digits and does not.
        /// </summary>
        public bool IsValidPhone(string Phone)
        {
            try
            {
                if (string.IsNullOrEmpty(Phone))
                {
                    return false;
                }
                Regex r = new Regex(@"^\(?([0-9]{4})\)?[-.●]?([0-9]{3})[-.●]?([0-9]{4})$");
                return r.IsMatch(Phone);
            }
            catch (Exception)
            {

                // Rethrows with the original stack trace, so the catch has no effect on the
                // outcome.
                throw;
            }

        }

        private void bunifuCustomLabel8_Click(object sender, EventArgs e)
        {

        }

        private void bunifuCustomLabel3_Click(object sender, EventArgs e)
        {

        }

        private void error_channel_Click(object sender, EventArgs e)
        {

        }

        private void error_name_Click(object sender, EventArgs e)
        {

        }

        private void error_dep_Click(object sender, EventArgs e)
        {

        }

        private void error_study_Click(object sender, EventArgs e)
        {

        }

        private void error_phone_Click(object sender, EventArgs e)
        {

        }

        private void error_exam_Click(object sender, EventArgs e)
        {

        }

        private void error_branch_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Rebuilds the department list from the cached dep_array for the chosen college, keeping
        /// entries whose col_dep_id equals the college's Value as text, and hides the last success
        /// message.
        /// </summary>
        private void college_combo_SelectedIndexChanged(object sender, EventArgs e)
        {
            seccuess_label.Visible = false;
            combo_dep.Items.Clear();
            // Reads SelectedItem without a null check, so this relies on college_combo holding a
            // selection whenever its index changes.
            var col_id = (college_combo.SelectedItem as dynamic).Value.ToString();
            for (int i = 0; i < dep_array.Count; i++)
            {
                if (((dep_modeller)dep_array[i]).col_dep_id == col_id)
                {
                    combo_dep.Items.Add(new { Text = ((dep_modeller)dep_array[i]).dep_name, Value = ((dep_modeller)dep_array[i]).id });
                }

            }
        }
    }
}
