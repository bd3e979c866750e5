/*
 * Lets an admin look up a student by number, edit that student's personal and academic record, and
 * see the student's activation and checking state. The constructor styles the form, restricts
 * numeric inputs, builds the graduation-year list and attaches a change tracker that can cancel
 * closing. get_data loads the acceptance gates, fetches the student and stores the lookup keys in
 * fields, then calls Get_Esstentail_Data to fill and preselect every combo before writing the text
 * boxes. The two status labels are kept off screen, and their Text, Visible and BackColor changes
 * are copied into header chips by SyncChips and Mirror.
 */
using Bunifu.Framework.UI;
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace OBDAREN
{
    public partial class CompleteData2 : Form
    {
        /// <summary>
        /// Set by get_data to the searched text; being static, it is shared by every instance of
        /// this form.
        /// </summary>
        public static string student_id;
        /// <summary>
        /// Cleared to an empty string at the start of each get_data call.
        /// </summary>
        public static string student_to_check;
        /// <summary>
        /// brn through city hold the loaded student's stored branch, channel name, college,
        /// department, study type, gender and city; get_data fills them and Get_Esstentail_Data
        /// reads them to choose the preselected combo item.
        /// </summary>
        string user_id = "", brn, channel_name, pre_stu_col, pre_stu_dep, stu_stype, gender, city;

        string portalReason = "";

        /// <summary>
        /// Holds the rows returned by Get_Student; get_data reads only element 0.
        /// </summary>
        ArrayList student_array = new ArrayList();
        /// <summary>
        /// Each lookup list is cleared and refilled by Get_Esstentail_Data in the same order as its
        /// combo's items, so index i in the list and index i in the combo describe the same row.
        /// </summary>
        ArrayList channel_array = new ArrayList();
        ArrayList college_array = new ArrayList();
        /// <summary>
        /// Replaced on every get_data call with the result of getActiveGate.
        /// </summary>
        ArrayList ActiveGate = new ArrayList();
        ArrayList dep_array = new ArrayList();
        ArrayList branches_array = new ArrayList();
        ArrayList city_array = new ArrayList();
        ArrayList student_to_update = new ArrayList();

        private IContainer components;
        private Panel panel1;
        private TableLayoutPanel tableLayoutPanel1;
        private GroupBox groupBoxSearch;
        private TableLayoutPanel tableSearch;
        private BunifuCustomLabel bunifuCustomLabel35;
        private TextBox text_search;
        private BunifuFlatButton bunifuFlatButton3;
        private BunifuCustomLabel lab_student_id;
        private GroupBox groupBoxPersonal;
        private TableLayoutPanel tablePersonal;
        private BunifuCustomLabel lab_fullname;
        private TextBox text_fullname;
        private BunifuCustomLabel error_name;
        private BunifuCustomLabel bunifuCustomLabel31;
        private TextBox textBox_mother_name;
        private BunifuCustomLabel error_mother;
        private BunifuCustomLabel bunifuCustomLabel5;
        private TextBox text_phone;
        private BunifuCustomLabel error_phone;
        private BunifuCustomLabel bunifuCustomLabel18;
        private DateTimePicker text_dob;
        private BunifuCustomLabel error_dob;
        private BunifuCustomLabel bunifuCustomLabel17;
        private TextBox textBox_nationality;
        private BunifuCustomLabel error_nationality;
        private BunifuCustomLabel lab_gender;
        private ComboBox gender_comboBox;
        private BunifuCustomLabel error_gender;
        private BunifuCustomLabel bunifuCustomLabel15;
        private TextBox textBox_address;
        private BunifuCustomLabel error_address;
        private BunifuCustomLabel bunifuCustomLabel13;
        private ComboBox comboBox_city;
        private BunifuCustomLabel error_city;
        private GroupBox groupBoxAcademic;
        private TableLayoutPanel tableAcademic;
        private BunifuCustomLabel bunifuCustomLabel2;
        private ComboBox college_combo;
        private BunifuCustomLabel lab_deparment;
        private ComboBox combo_dep;
        private BunifuCustomLabel error_dep;
        private BunifuCustomLabel lab_studt_type;
        private ComboBox combo_study_type;
        private BunifuCustomLabel error_study;
        private BunifuCustomLabel lab_department_name;
        private ComboBox combo_channel_name;
        private BunifuCustomLabel error_channel_name;
        private BunifuCustomLabel lab_acceptance_gate;
        private ComboBox comboBox_acceptance_gate;
        private BunifuCustomLabel error_acceptance_gate;
        private BunifuCustomLabel bunifuCustomLabel27;
        private TextBox textBox_acceptance_year;
        private BunifuCustomLabel error_acceptance_year;
        private BunifuCustomLabel lab_branch;
        private ComboBox combo_branch;
        private BunifuCustomLabel error_branch;
        private BunifuCustomLabel bunifuCustomLabel20;
        private ComboBox combo_grad_year;
        private BunifuCustomLabel lab_exam_number;
        private TextBox text_exam_no;
        private BunifuCustomLabel error_exam;
        private BunifuCustomLabel bunifuCustomLabel23;
        private TextBox textBox_average;
        private BunifuCustomLabel error_average;
        private BunifuCustomLabel bunifuCustomLabel25;
        private TextBox textBox_fail_no;
        private BunifuCustomLabel error_fail;
        private BunifuCustomLabel bunifuCustomLabel29;
        private TextBox textBox_form_number;
        private BunifuCustomLabel error_form_mo;
        private GroupBox groupBoxNotes;
        private RichTextBox richTextBox_notes;
        private BunifuCustomLabel bunifuCustomLabel34;
        private BunifuCustomLabel bunifuCustomLabel9;
        private GroupBox groupBoxActions;
        private TableLayoutPanel tableActions;
        private BunifuFlatButton bunifuFlatButton1;
        private BunifuFlatButton bunifuFlatButton2;
        private BunifuCustomLabel lab_activcation_status;
        private BunifuCustomLabel lab_checking_status;
        private Panel panel2;
        private BunifuCustomLabel bunifuCustomLabel1;
        private BunifuImageButton bunifuImageButton4;

        /// <summary>
        /// InitializeComponent must run before the styling and ModernizeLayout calls, because they
        /// work on the designer controls it creates.
        /// </summary>
        public CompleteData2(string user_id)
        {
            this.user_id = user_id;
            InitializeComponent();

            Theme.Apply(this);
            Theme.StyleButton(bunifuFlatButton1, ButtonKind.Success);  // تحديث
            Theme.StyleButton(bunifuFlatButton2, ButtonKind.Danger);   // الغاء
            Theme.StyleButton(bunifuFlatButton3, ButtonKind.Neutral);  // بحث

            ModernizeLayout();

            // Fields that are always numeric.
            Input.DigitsOnly(text_phone, 11);
            Input.DigitsOnly(text_exam_no, 20);
            SetupGradYear();
            Input.DigitsOnly(textBox_fail_no, 2);
            Input.DecimalOnly(textBox_average, 6);

            Input.EnableKeyboardFlow(this, bunifuFlatButton1, new Control[] { text_search });

            // After this so the prompt does not fire while the form is loading.
            changes = new ChangeTracker(this, new Control[] { text_search });
            // A false result from ConfirmDiscard cancels the close, so the form stays open with
            // its edits.
            FormClosing += (s, e) => { if (!changes.ConfirmDiscard()) e.Cancel = true; };

            // Puts the cursor in the search box so an id can be typed at once.
            text_search.Focus();
        }

        /// <summary>
        /// Used by the FormClosing handler and reset by get_data once a student is loaded.
        /// </summary>
        ChangeTracker changes;

        /// <summary>
        /// Shown in the page header and also used as the prefix of the window caption that get_data
        /// builds.
        /// </summary>
        const string WindowTitle = "اكمال معلومات الطالب";
        const string HeaderHint = "ادخل رقم الطالب ثم اضغط Enter لعرض معلوماته، اكمل الحقول ثم اضغط تحديث";

        /// <summary>
        /// The header and both chips are created in ModernizeLayout, so they are null until the
        /// constructor has called it.
        /// </summary>
        PageHeader pageHeader;
        StatusChip activationChip;
        StatusChip checkingChip;

        /// <summary>
        /// Replaces the old banner with a PageHeader holding two chips, restyles group boxes and
        /// labels, and leaves every designer control in place so that get_data can keep writing to
        /// the same labels.
        /// </summary>
        private void ModernizeLayout()
        {
            panel2.Visible = false;                       // the old banner panel

            // The subtitle starts as the hint and is later replaced by ShowStudentInHeader once a
            // student id is shown.
            pageHeader = new PageHeader { Title = WindowTitle, Subtitle = HeaderHint };
            Controls.Add(pageHeader);

            activationChip = new StatusChip { Visible = false, Anchor = AnchorStyles.Top | AnchorStyles.Left };
            checkingChip = new StatusChip { Visible = false, Anchor = AnchorStyles.Top | AnchorStyles.Left };
            pageHeader.Controls.Add(activationChip);
            pageHeader.Controls.Add(checkingChip);

            // The label controls the form code writes (Text, BackColor, Visible)
            // are kept, parked off screen, and the chips mirror them.
            var host = new Panel { Size = new Size(1, 1), Location = new Point(-10, -10) };
            Controls.Add(host);
            // Each label raises SyncChips on three events, so any Text, Visible or BackColor write
            // from get_data redraws the chips.
            foreach (Label l in new Label[] { lab_activcation_status, lab_checking_status })
            {
                host.Controls.Add(l);
                l.TextChanged   += (s, e) => SyncChips();
                l.VisibleChanged+= (s, e) => SyncChips();
                l.BackColorChanged += (s, e) => SyncChips();
            }

            // The student id reads as part of the header subtitle.
            lab_student_id.Visible = false;
            // Both handlers are needed because get_data sets the id label before the name, so the
            // subtitle is rebuilt again once the name arrives.
            lab_student_id.TextChanged += (s, e) => ShowStudentInHeader();
            text_fullname.TextChanged  += (s, e) => ShowStudentInHeader();

            foreach (GroupBox gb in new GroupBox[] { groupBoxPersonal, groupBoxAcademic, groupBoxNotes })
                gb.Padding = new Padding(14, 20, 14, 12);

            // Clearing the captions removes the group-box titles for the search and action rows.
            groupBoxSearch.Text = "";
            groupBoxActions.Text = "";

            // Labels share one muted size; error messages keep their red.
            foreach (Control c in Input.Descendants(tableLayoutPanel1))
            {
                // The net test is a label whose parent is a TableLayoutPanel, whose name does not
                // start with "error_", and which is not lab_student_id. For example, lab_fullname
                // in tablePersonal is muted but error_name is skipped.
                if (c is Label lb && !(lb.Parent is TableLayoutPanel && lb.Name.StartsWith("error_"))
                    && lb != lab_student_id && lb.Parent is TableLayoutPanel)
                {
                    lb.Font = Theme.Font(10f);
                    lb.ForeColor = Theme.TextMuted;
                }
            }
            // A second pass gives every control named "error_…", of any type, red bold 12pt text,
            // so these controls keep their colour after the pass above.
            foreach (Control c in Input.Descendants(tableLayoutPanel1))
                if (c.Name.StartsWith("error_")) { c.ForeColor = Theme.Danger; c.Font = Theme.Font(12f, FontStyle.Bold); }

            // Runs after the loop, so it overrides the muted style the loop gave this search-row
            // label.
            bunifuCustomLabel35.Font = Theme.SemiBold(10f);
            bunifuCustomLabel35.ForeColor = Theme.Text;
            richTextBox_notes.BorderStyle = BorderStyle.None;
            richTextBox_notes.BackColor = Theme.SurfaceAlt;

            // The first sync makes the chips match the labels' designer state before any student
            // is loaded.
            SyncChips();
        }

        /// <summary>
        /// With a name N and id label text L, the subtitle becomes "N     |     L", where L already
        /// carries its prefix; a blank id label restores the hint.
        /// </summary>
        void ShowStudentInHeader()
        {
            string id = lab_student_id.Text.Trim();
            pageHeader.Subtitle = id == "" ? HeaderHint : text_fullname.Text.Trim() + "     |     " + id;
        }

        /// <summary>
        /// Copies both labels into their chips, then lays out the visible chips left to right from
        /// x=20 with a 10px gap, checking chip first. For example, with widths 120 and 100 the
        /// checking chip sits at 20 and the activation chip at 150; if only one chip is visible, it
        /// takes x=20.
        /// </summary>
        void SyncChips()
        {
            Mirror(lab_activcation_status, activationChip);
            Mirror(lab_checking_status, checkingChip);

            int x = 20;
            foreach (StatusChip chip in new[] { checkingChip, activationChip })
            {
                if (!chip.Visible) continue;
                // Each chip is centred vertically in the header height.
                chip.Location = new Point(x, (pageHeader.Height - chip.Height) / 2);
                x += chip.Width + 10;
            }
        }

        // The chips mirror whatever the hidden labels say (green/red activation, checking).
        static void Mirror(Label source, StatusChip chip)
        {
            // A chip shows only when its label is visible and its text is not blank.
            chip.Visible = source.Visible && source.Text.Trim() != "";
            chip.Text = source.Text.Trim();
            // Comparing ToArgb values matches any colour with the same ARGB value; Color equality
            // would also compare the named-colour state. Any colour other than green or red gives
            // the default tone, and ForeColor is not copied.
            chip.Tone = source.BackColor.ToArgb() == Color.Green.ToArgb() ? RowTone.Good
                      : source.BackColor.ToArgb() == Color.Red.ToArgb()   ? RowTone.Bad
                      : RowTone.Default;
        }

        /// <summary>
        /// These bounds give 2025 − 1975 + 1 = 51 standard list entries.
        /// </summary>
        const int FirstGradYear = 1975;
        const int LastGradYear = 2025;

        /// <summary>
        /// The last accepted graduation year, used by CommitGradYear as the fallback and as its
        /// return value.
        /// </summary>
        string gradYear;

        // One editable list, so an existing value that is not on the list can
        // still be shown, and can then be saved back unchanged.
        private void SetupGradYear()
        {
            // Adds the years newest first, so index 0 is "2025" and index 50 is "1975".
            for (int year = LastGradYear; year >= FirstGradYear; year--)
                combo_grad_year.Items.Add(year.ToString());

            // Allow only digits; navigation keys still work, and a pasted value
            // is handled on Leave.
            combo_grad_year.KeyPress += (s, e) =>
            {
                // Only digits and control characters such as Backspace get through; everything
                // else is marked handled and dropped.
                if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar)) e.Handled = true;
            };
            // Leaving the box commits it, so text that is not on the list reverts at that point.
            combo_grad_year.Leave += (s, e) => CommitGradYear();

            // The first call selects 2025 and seeds gradYear.
            SetGradYear(null);
        }

        // Shows the value for one student. An empty value falls back to the
        // last year on the list.
        private void SetGradYear(string year)
        {
            // An extra value added for the previous student is dropped first.
            const int StandardYears = LastGradYear - FirstGradYear + 1;
            // Items past index 50 can only be an extra value appended for an earlier student. For
            // example, a previous "1970" at index 51 is removed before the next student's value is
            // placed.
            while (combo_grad_year.Items.Count > StandardYears)
                combo_grad_year.Items.RemoveAt(StandardYears);

            // Null and whitespace both become empty, and empty becomes "2025".
            year = (year ?? "").Trim();
            if (year == "") year = LastGradYear.ToString();

            // An off-list value such as "1970" or "2030" is appended as the one extra item so it
            // can be selected.
            if (!combo_grad_year.Items.Contains(year))
                combo_grad_year.Items.Add(year);

            combo_grad_year.SelectedItem = year;
            // Recording the value here means CommitGradYear reverts to this student's year when
            // the admin types something not on the list.
            gradYear = year;
        }

        // Settles the box on a value when the admin leaves it or saves. A value
        // on the list is accepted; anything else falls back to the last
        // accepted value.
        private string CommitGradYear()
        {
            // Typing "1990" is accepted because it is on the list; "3000" is not, so the box
            // returns to gradYear. An extra appended value counts as being on the list.
            string value = combo_grad_year.Text.Trim();
            if (combo_grad_year.Items.Contains(value)) gradYear = value;

            combo_grad_year.SelectedItem = gradYear;
            // Sets Text directly when selecting the item did not bring the displayed text back,
            // for example when the item was already selected but the text had been edited.
            if (combo_grad_year.Text != gradYear) combo_grad_year.Text = gradYear;
            return gradYear;
        }

        /// <summary>
        /// Reloads the gates, then loads the student whose number is txt. The length test reads
        /// text_search rather than txt, and both failure paths show the same message.
        /// </summary>
        public void get_data(string txt)
        {
            Modeller.FullChecking FC = new Modeller.FullChecking();
            ActiveGate = FC.getActiveGate();

            comboBox_acceptance_gate.Items.Clear();
            comboBox_acceptance_gate.DisplayMember = "Text";
            comboBox_acceptance_gate.ValueMember = "Value";

            // Each gate is added with gate_name as Text and gate_no as Value. Setting
            // SelectedIndex inside the loop leaves the last gate selected, or nothing selected
            // when there are no gates.
            for (int Iindex = 0; Iindex < ActiveGate.Count; Iindex++)
            {
                comboBox_acceptance_gate.Items.Add(new { Text = ((Modeller.GatesModeller)ActiveGate[Iindex]).gate_name, Value = ((Modeller.GatesModeller)ActiveGate[Iindex]).gate_no });
                comboBox_acceptance_gate.SelectedIndex = Iindex;
            }
            student_to_check = "";
            student_array.Clear();
            student_id = txt;
            // The search box needs at least 6 characters; shorter input gets the not-found message
            // without a lookup.
            if (text_search.TextLength > 5)
            {
                Modeller.tasgeel_modeller gs = new Modeller.tasgeel_modeller();
                student_array = gs.Get_Student(student_id);
                // An empty result from Get_Student falls through to the message below.
                if (student_array.Count > 0)
                {
                    // The literal string "null" means no gate. FindStringExact matches the
                    // displayed gate name and returns -1 when none matches, which clears the
                    // selection.
                    if (((Modeller.tasgeel_modeller)student_array[0]).acceptance_gate != "null")
                    {
                        comboBox_acceptance_gate.SelectedIndex = comboBox_acceptance_gate.FindStringExact(((Modeller.tasgeel_modeller)student_array[0]).acceptance_gate);
                    }
                    else
                        comboBox_acceptance_gate.SelectedIndex = -1;
                    string text = ((Modeller.tasgeel_modeller)student_array[0]).full_name;

                    // The text carries a fixed prefix, and its change event updates the header
                    // subtitle.
                    lab_student_id.Text = "الرقم الجامعي : " + ((Modeller.tasgeel_modeller)student_array[0]).student_id;
                    // Get_Esstentail_Data matches channel_name against each channel's name, not
                    // its id.
                    this.channel_name = ((Modeller.tasgeel_modeller)student_array[0]).acceptance_channel_name;
                    this.pre_stu_dep = ((Modeller.tasgeel_modeller)student_array[0]).department_name;
                    this.pre_stu_col = ((Modeller.tasgeel_modeller)student_array[0]).college_name;

                    // studen_data
                    this.brn = ((Modeller.tasgeel_modeller)student_array[0]).branch;
                    this.stu_stype = ((Modeller.tasgeel_modeller)student_array[0]).study_type;
                    this.gender = ((Modeller.tasgeel_modeller)student_array[0]).gender;
                    this.city = ((Modeller.tasgeel_modeller)student_array[0]).city;

                    // Must run after brn, channel_name, pre_stu_col, pre_stu_dep, stu_stype, gender
                    // and city are set above, because it preselects from them. Each is read with
                    // .Equals, so a null value throws NullReferenceException there.
                    Get_Esstentail_Data();
                    text_fullname.Text = text;
                    // The caption becomes "WindowTitle - name (txt)".
                    Text = WindowTitle + " - " + text + " (" + txt + ")";
                    // Reset runs after the combos and the name are filled and before the remaining
                    // text fields below are written.
                    changes.Reset();
                    text_exam_no.Text = ((Modeller.tasgeel_modeller)student_array[0]).exam_no;
                    text_phone.Text = ((Modeller.tasgeel_modeller)student_array[0]).phone;
                    textBox_mother_name.Text = ((Modeller.tasgeel_modeller)student_array[0]).mother_name;
                    textBox_address.Text = ((Modeller.tasgeel_modeller)student_array[0]).address;
                    // An empty stored nationality is shown as a fixed default value.
                    if (((Modeller.tasgeel_modeller)student_array[0]).nationality == "")
                    {
                        textBox_nationality.Text = "عراقية";
                    }
                    else
                    {
                        textBox_nationality.Text = ((Modeller.tasgeel_modeller)student_array[0]).nationality;
                    }
                    // Assigning a DateTimePicker's Text parses the string with the current
                    // culture.
                    text_dob.Text = ((Modeller.tasgeel_modeller)student_array[0]).dob;
                    // SetGradYear covers empty values and values outside 1975–2025.
                    SetGradYear(((Modeller.tasgeel_modeller)student_array[0]).school_gra_year);
                    textBox_average.Text = ((Modeller.tasgeel_modeller)student_array[0]).school_average;
                    // An empty count of failing years is shown as "0".
                    if (((Modeller.tasgeel_modeller)student_array[0]).no_failing_years == "")
                    {
                        this.textBox_fail_no.Text = "0";
                    }
                    else
                    {
                        this.textBox_fail_no.Text = ((Modeller.tasgeel_modeller)student_array[0]).no_failing_years;
                    }
                    // ! note, when recall old data, the admission year is re-inserted instead of fetched from database 
                    textBox_acceptance_year.Text = AppConfig.AdmissionYear.ToString();

                    this.textBox_form_number.Text = ((Modeller.tasgeel_modeller)student_array[0]).form_number;
                    this.richTextBox_notes.Text = ((Modeller.tasgeel_modeller)student_array[0]).notes;
                    // Any activation value other than "1", including empty, triggers the warning
                    // and the red label below.
                    if (((Modeller.tasgeel_modeller)student_array[0]).activation != "1")
                    {
                        MessageDialog.Show("انتبه  : الطالب غير مفعل");
                    }
                    if (((Modeller.tasgeel_modeller)student_array[0]).activation == "1")
                    {
                        // Each property write raises SyncChips, and after the last one the
                        // activation chip shows green with this text.
                        lab_activcation_status.Visible = true;
                        lab_activcation_status.BackColor = Color.Green;
                        lab_activcation_status.ForeColor = Color.White;
                        lab_activcation_status.Text = "حالة التفعيل : مفعل";
                    }
                    else
                    {
                        lab_activcation_status.Visible = true;
                        lab_activcation_status.BackColor = Color.Red;
                        lab_activcation_status.ForeColor = Color.White;
                        lab_activcation_status.Text = "حالة التفعيل : غير مفعل";
                    }
                    // Only "1" counts as checked; any other value shows the red label.
                    if (((Modeller.tasgeel_modeller)student_array[0]).checked_status == "1")
                    {
                        lab_checking_status.Visible = true;
                        lab_checking_status.BackColor = Color.Green;
                        lab_checking_status.ForeColor = Color.White;
                        lab_checking_status.Text = "تم التدقيق : مطابق";
                    }
                    else
                    {
                        lab_checking_status.Visible = true;
                        lab_checking_status.BackColor = Color.Red;
                        lab_checking_status.ForeColor = Color.White;
                        lab_checking_status.Text = "تم التدقيق : غير مطابق";
                    }
                    // Returning here skips the not-found message that follows.
                    return;
                }
                MessageDialog.Show("رقم الطالب غير صحيح او الطالب غير مسدد للمبلغ المطلوب ");
                return;
            }
            MessageDialog.Show("رقم الطالب غير صحيح او الطالب غير مسدد للمبلغ المطلوب ");
        }

        /// <summary>
        /// Clears every lookup list and combo, refills them from the modellers, and preselects
        /// items by comparing with the student fields set by get_data. After Items.Clear a combo
        /// has no selection, so a stored value that matches nothing leaves it unselected.
        /// </summary>
        public void Get_Esstentail_Data()
        {
            Modeller.dep_modeller dm = new Modeller.dep_modeller();

            channel_array.Clear();
            dep_array.Clear();
            branches_array.Clear();
            city_array.Clear();

            comboBox_city.Items.Clear();
            college_combo.Items.Clear();
            combo_branch.Items.Clear();
            combo_channel_name.Items.Clear();
            combo_study_type.Items.Clear();
            gender_comboBox.Items.Clear();
            combo_dep.Items.Clear();
            combo_channel_name.DisplayMember = "Text";
            combo_channel_name.ValueMember = "Value";
            gender_comboBox.DisplayMember = "Text";
            gender_comboBox.ValueMember = "Value";
            // Gender items carry Value 0 and 1 but are matched against the stored gender by their
            // display text further down.
            gender_comboBox.Items.Add(new { Text = "ذكر", Value = 0 });
            gender_comboBox.Items.Add(new { Text = "انثى", Value = 1 });
            Modeller.branch_modeller chm = new Modeller.branch_modeller();
            // channels
            channel_array = chm.get_channels();
            for (int i = 0; i < channel_array.Count; i++)
            {
                combo_channel_name.Items.Add(new { Text = ((Modeller.branch_modeller)channel_array[i]).channel_name, Value = ((Modeller.branch_modeller)channel_array[i]).id });
                // If several channels have the same name, the last match wins because the loop
                // keeps assigning SelectedIndex.
                if (channel_name.Equals(((Modeller.branch_modeller)channel_array[i]).channel_name))
                {
                    combo_channel_name.SelectedIndex = i;
                }
            }
            // colleges
            college_array = dm.get_colleges();
            this.college_combo.DisplayMember = "Text";
            this.college_combo.ValueMember = "Value";
            for (int i = 0; i < college_array.Count; i++)
            {
                this.college_combo.Items.Add(new { Text = ((Modeller.dep_modeller)college_array[i]).col_name, Value = ((Modeller.dep_modeller)college_array[i]).col_id });
                // Colleges are matched by name; the first two loops and the branch loop follow the
                // same last-match rule.
                if (this.pre_stu_col.Equals(((Modeller.dep_modeller)college_array[i]).col_name))
                {
                    college_combo.SelectedIndex = i;
                }
            }
            // departments
            dep_array = dm.get_deps();
            this.combo_dep.DisplayMember = "Text";
            this.combo_dep.ValueMember = "Value";
            for (int i = 0; i < dep_array.Count; i++)
            {
                this.combo_dep.Items.Add(new { Text = ((Modeller.dep_modeller)dep_array[i]).dep_name, Value = ((Modeller.dep_modeller)dep_array[i]).id });
                if (this.pre_stu_dep.Equals(((Modeller.dep_modeller)dep_array[i]).dep_name))
                {
                    this.combo_dep.SelectedIndex = i;
                }
            }

            // study type
            this.combo_study_type.DisplayMember = "Text";
            this.combo_study_type.ValueMember = "Value";
            this.combo_study_type.Items.Add(new { Text = "صباحي", Value = 1 });
            this.combo_study_type.Items.Add(new { Text = "مسائي", Value = 2 });
            // Stored "1" selects the morning item and "2" the evening one; any other value leaves
            // no selection.
            if (stu_stype.Equals("1"))
            {
                combo_study_type.SelectedIndex = 0;
            }
            else if (stu_stype.Equals("2"))
            {
                combo_study_type.SelectedIndex = 1;
            }
            // The stored gender is compared with the same Arabic text used for the items, and an
            // unknown value is cleared explicitly to -1.
            if (gender.Equals("ذكر"))
            {
                gender_comboBox.SelectedIndex = 0;
            }
            else if (gender.Equals("انثى"))
            {
                gender_comboBox.SelectedIndex = 1;
            }
            else
                gender_comboBox.SelectedIndex = -1;

            this.combo_branch.DisplayMember = "Text";
            this.combo_branch.ValueMember = "Value";
            branches_array = chm.get_branches();
            for (int i = 0; i < branches_array.Count; i++)
            {
                this.combo_branch.Items.Add(new { Text = ((Modeller.branch_modeller)branches_array[i]).branch_name, Value = ((Modeller.branch_modeller)branches_array[i]).id });
                if (this.brn.Equals(((Modeller.branch_modeller)branches_array[i]).branch_name))
                {
                    combo_branch.SelectedIndex = i;
                }
            }
            this.comboBox_city.DisplayMember = "Text";
            this.comboBox_city.ValueMember = "Value";

            city_array = chm.get_city();
            for (int i = 0; i < city_array.Count; i++)
            {
                this.comboBox_city.Items.Add(new { Text = ((Modeller.branch_modeller)city_array[i]).city_name, Value = ((Modeller.branch_modeller)city_array[i]).city_id });
                // Cities are compared with each row's city_id rather than with its name, unlike
                // the other combos.
                if (this.city.Equals(((Modeller.branch_modeller)city_array[i]).city_id))
                {
                    comboBox_city.SelectedIndex = i;
                }
            }
        }


        /// <summary>
        /// Returns an empty input unchanged, a parsable number reformatted, and an empty string for
        /// anything that does not parse.
        /// </summary>
        public string numberformat(string num)
        {
            if (num != "")
            {
                // Parse the string to a number.
                bool res = double.TryParse(num, out double val);
                if (res)
                {
                    // N0 rounds to whole numbers and adds the culture's group separators; in an
                    // en-US culture "1234.6" becomes "1,235".
                    num = String.Format(CultureInfo.CurrentCulture, "{0:N0}", val);
                    // Parse the formatted string back to a decimal.
                    decimal val2 = Decimal.Parse(num, NumberStyles.Currency);
                }
                else
                {
                    num = string.Empty;
                }
            }
            return num;
        }

        /// <summary>
        /// Returns the Value of the selected department item as text, or an empty string when
        /// nothing is selected or the read fails.
        /// </summary>
        private string GetSelectedDepartmentId()
        {
            if (combo_dep.SelectedItem == null)
            {
                return string.Empty;
            }
            try
            {
                // The items are anonymous objects, so dynamic is used to read their Value member;
                // a department with id 7 gives "7".
                return ((dynamic)combo_dep.SelectedItem).Value.ToString();
            }
            catch
            {
                return string.Empty;
            }
        }
    }
}
