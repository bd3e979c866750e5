/*
 * Collects the inputs for adding seats: admission channel, department, study type, branch and a
 * seat count. On Load, the department, branch and channel lists come from the modeller classes and
 * fill the combo boxes with anonymous items. Each item shows its Text, and its Value holds the
 * record id. Choosing a department rebuilds the study-type list, so a study type can only be
 * picked after a department. The save button reads each Value through dynamic, turns it into a
 * string and passes these with the typed count to seats_modeller.add_seats.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace OBDAREN
{
    public class Add_Seat : Form
    {
        private System.ComponentModel.IContainer components;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel10;
        private ComboBox combo_dep;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel3;
        private ComboBox combo_channel;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel1;
        private ComboBox combo_branch;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel2;
        private ComboBox combo_study_type;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel4;
        private TextBox text_seats_no;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel5;
        private Bunifu.Framework.UI.BunifuFlatButton bunifuFlatButton1;
        private PageHeader pageHeader1;
        private CardPanel cardFields;

        public Add_Seat()
        {
            InitializeComponent();
            Theme.Apply(this);
        }

        /// <summary>
        /// Filled in Add_Seat_Load from the modellers; each element is cast back to its modeller
        /// type to read a name and an id.
        /// </summary>
        ArrayList dep_array = new ArrayList();
        ArrayList branches_array = new ArrayList();
        ArrayList channel_array = new ArrayList();

        /// <summary>
        /// DisplayMember and ValueMember match the Text and Value property names of the anonymous
        /// items added below, so each box shows the name while Value keeps the id.
        /// </summary>
        private void Add_Seat_Load(object sender, EventArgs e)
        {
            // set values to names and branches
            combo_channel.DisplayMember = "Text";
            combo_channel.ValueMember = "Value";

            combo_dep.DisplayMember = "Text";
            combo_dep.ValueMember = "Value";

            combo_branch.DisplayMember = "Text";
            combo_branch.ValueMember = "Value";

            combo_study_type.DisplayMember = "Text";
            combo_study_type.ValueMember = "Value";



            OBDAREN.Modeller.dep_modeller de = new OBDAREN.Modeller.dep_modeller();
            OBDAREN.Modeller.branch_modeller branch = new OBDAREN.Modeller.branch_modeller();
            dep_array = de.get_deps();
            branches_array = branch.get_branches();
            channel_array = branch.get_channels();


            for (int i = 0; i < branches_array.Count; i++)
            {
                combo_branch.Items.Add(new { Text = ((OBDAREN.Modeller.branch_modeller)branches_array[i]).branch_name, Value = ((OBDAREN.Modeller.branch_modeller)branches_array[i]).id });
            }


            channel_array = branch.get_channels();


            for (int i = 0; i < channel_array.Count; i++)
            {
                // Channel entries are also read as branch_modeller objects, using channel_name for
                // the label and id for the value.
                combo_channel.Items.Add(new { Text = ((OBDAREN.Modeller.branch_modeller)channel_array[i]).channel_name, Value = ((OBDAREN.Modeller.branch_modeller)channel_array[i]).id });
            }



            for (int i = 0; i < dep_array.Count; i++)
            {
                combo_dep.Items.Add(new { Text = ((OBDAREN.Modeller.dep_modeller)dep_array[i]).dep_name, Value = ((OBDAREN.Modeller.dep_modeller)dep_array[i]).id });
            }
        }

        private void combo_dep_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Clearing stops the list from growing on repeated picks, but it also drops any chosen
            // study type, so the user must choose one again.
            combo_study_type.Items.Clear();
            // Value is compared as a string. Department ids 13 and 14 get only the study type with
            // Value 1, and every other id gets Values 1 and 2.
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

        private void bunifuFlatButton1_Click(object sender, EventArgs e)
        {
            // All four combo boxes need a selection before saving; the seat count box is passed on
            // exactly as typed.
            if (combo_channel.SelectedItem == null || combo_dep.SelectedItem == null || combo_study_type.SelectedItem == null || combo_branch.SelectedItem == null)
            {
                MessageDialog.Show("يجب ملئ الحقول كافة");
                return;
            }
            string seat_channel = ((dynamic)combo_channel.SelectedItem).Value.ToString();

            string seat_dep = ((dynamic)combo_dep.SelectedItem).Value.ToString();

            string seat_study_type = ((dynamic)combo_study_type.SelectedItem).Value.ToString();

            string seats_no = text_seats_no.Text;

            string seat_branch = ((dynamic)combo_branch.SelectedItem).Value.ToString();


            OBDAREN.Modeller.seats_modeller seat = new OBDAREN.Modeller.seats_modeller();
            // The new id (1 or more) counts as success. A result of 0 or -1 shows the failure
            // dialog.
            if (seat.add_seats(seat_dep, seat_study_type, seat_branch, seats_no, seat_channel) > 0)
            {
                Toast.Success("تمت اضافة المقاعد بنجاح");
            }
            else
            {
                MessageDialog.Show("لا يمكن الاضافة");
            }
        }

        /// <summary>
        /// Disposes the designer container when one exists, then lets the base form release its own
        /// resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// bunifuCustomLabel10 starts hidden and is added to the form itself rather than to
        /// cardFields. The input fields sit in cardFields with tab order 0 to 5, and the Load and
        /// Click handlers are attached here.
        /// </summary>
        private void InitializeComponent()
        {
            this.bunifuCustomLabel10 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.combo_dep = new ComboBox();
            this.bunifuCustomLabel3 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.combo_channel = new ComboBox();
            this.bunifuCustomLabel1 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.combo_branch = new ComboBox();
            this.bunifuCustomLabel2 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.combo_study_type = new ComboBox();
            this.bunifuCustomLabel4 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.text_seats_no = new TextBox();
            this.bunifuCustomLabel5 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuFlatButton1 = new Bunifu.Framework.UI.BunifuFlatButton();
            this.pageHeader1 = new PageHeader();
            this.cardFields = new CardPanel();
            this.cardFields.SuspendLayout();
            this.SuspendLayout();
            // 
            // pageHeader1
            // 
            this.pageHeader1.Dock = DockStyle.Top;
            this.pageHeader1.Location = new Point(0, 0);
            this.pageHeader1.Name = "pageHeader1";
            this.pageHeader1.Size = new Size(520, 68);
            this.pageHeader1.Subtitle = "يجب ملئ الحقول كافة";
            this.pageHeader1.TabIndex = 1;
            this.pageHeader1.Title = "اضافة مقاعد جديدة";
            // 
            // cardFields
            // 
            this.cardFields.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.cardFields.Controls.Add(this.bunifuCustomLabel1);
            this.cardFields.Controls.Add(this.combo_channel);
            this.cardFields.Controls.Add(this.bunifuCustomLabel3);
            this.cardFields.Controls.Add(this.combo_dep);
            this.cardFields.Controls.Add(this.bunifuCustomLabel4);
            this.cardFields.Controls.Add(this.combo_study_type);
            this.cardFields.Controls.Add(this.bunifuCustomLabel2);
            this.cardFields.Controls.Add(this.combo_branch);
            this.cardFields.Controls.Add(this.bunifuCustomLabel5);
            this.cardFields.Controls.Add(this.text_seats_no);
            this.cardFields.Controls.Add(this.bunifuFlatButton1);
            this.cardFields.Location = new Point(16, 84);
            this.cardFields.Name = "cardFields";
            this.cardFields.Padding = new Padding(24);
            this.cardFields.Size = new Size(488, 346);
            this.cardFields.TabIndex = 0;
            // 
            // bunifuCustomLabel10
            // 
            this.bunifuCustomLabel10.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.bunifuCustomLabel10.BackColor = Color.Transparent;
            this.bunifuCustomLabel10.Font = new Font("Cairo", 10.2F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel10.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel10.Location = new Point(265, 20);
            this.bunifuCustomLabel10.Margin = new Padding(2, 0, 2, 0);
            this.bunifuCustomLabel10.Name = "bunifuCustomLabel10";
            this.bunifuCustomLabel10.RightToLeft = RightToLeft.Yes;
            this.bunifuCustomLabel10.Size = new Size(239, 28);
            this.bunifuCustomLabel10.TabIndex = 34;
            this.bunifuCustomLabel10.Text = "يجب ملئ الحقول كافة";
            this.bunifuCustomLabel10.TextAlign = ContentAlignment.MiddleLeft;
            this.bunifuCustomLabel10.Visible = false;
            // 
            // bunifuCustomLabel1
            // 
            this.bunifuCustomLabel1.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.bunifuCustomLabel1.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel1.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel1.Location = new Point(344, 24);
            this.bunifuCustomLabel1.Margin = new Padding(0);
            this.bunifuCustomLabel1.Name = "bunifuCustomLabel1";
            this.bunifuCustomLabel1.Size = new Size(120, 34);
            this.bunifuCustomLabel1.TabIndex = 44;
            this.bunifuCustomLabel1.Text = "قناة القبول";
            this.bunifuCustomLabel1.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // combo_channel
            // 
            this.combo_channel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.combo_channel.AutoCompleteMode = AutoCompleteMode.Suggest;
            this.combo_channel.AutoCompleteSource = AutoCompleteSource.ListItems;
            this.combo_channel.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo_channel.Font = new Font("Cairo", 14.25F);
            this.combo_channel.FormattingEnabled = true;
            this.combo_channel.ItemHeight = 45;
            this.combo_channel.Location = new Point(24, 24);
            this.combo_channel.Name = "combo_channel";
            this.combo_channel.RightToLeft = RightToLeft.Yes;
            this.combo_channel.Size = new Size(308, 53);
            this.combo_channel.TabIndex = 0;
            // 
            // bunifuCustomLabel3
            // 
            this.bunifuCustomLabel3.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.bunifuCustomLabel3.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel3.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel3.Location = new Point(344, 74);
            this.bunifuCustomLabel3.Margin = new Padding(0);
            this.bunifuCustomLabel3.Name = "bunifuCustomLabel3";
            this.bunifuCustomLabel3.Size = new Size(120, 34);
            this.bunifuCustomLabel3.TabIndex = 42;
            this.bunifuCustomLabel3.Text = "القسم";
            this.bunifuCustomLabel3.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // combo_dep
            // 
            this.combo_dep.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.combo_dep.AutoCompleteMode = AutoCompleteMode.Suggest;
            this.combo_dep.AutoCompleteSource = AutoCompleteSource.ListItems;
            this.combo_dep.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo_dep.Font = new Font("Cairo", 14.25F);
            this.combo_dep.FormattingEnabled = true;
            this.combo_dep.ItemHeight = 45;
            this.combo_dep.Location = new Point(24, 74);
            this.combo_dep.Name = "combo_dep";
            this.combo_dep.RightToLeft = RightToLeft.Yes;
            this.combo_dep.Size = new Size(308, 53);
            this.combo_dep.TabIndex = 1;
            this.combo_dep.SelectedIndexChanged += new EventHandler(this.combo_dep_SelectedIndexChanged);
            // 
            // bunifuCustomLabel4
            // 
            this.bunifuCustomLabel4.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.bunifuCustomLabel4.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel4.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel4.Location = new Point(344, 124);
            this.bunifuCustomLabel4.Margin = new Padding(0);
            this.bunifuCustomLabel4.Name = "bunifuCustomLabel4";
            this.bunifuCustomLabel4.Size = new Size(120, 34);
            this.bunifuCustomLabel4.TabIndex = 48;
            this.bunifuCustomLabel4.Text = "نوع الدراسة";
            this.bunifuCustomLabel4.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // combo_study_type
            // 
            this.combo_study_type.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.combo_study_type.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo_study_type.Font = new Font("Cairo", 14.25F);
            this.combo_study_type.FormattingEnabled = true;
            this.combo_study_type.ItemHeight = 45;
            this.combo_study_type.Location = new Point(24, 124);
            this.combo_study_type.Name = "combo_study_type";
            this.combo_study_type.RightToLeft = RightToLeft.Yes;
            this.combo_study_type.Size = new Size(308, 53);
            this.combo_study_type.TabIndex = 2;
            // 
            // bunifuCustomLabel2
            // 
            this.bunifuCustomLabel2.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.bunifuCustomLabel2.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel2.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel2.Location = new Point(344, 174);
            this.bunifuCustomLabel2.Margin = new Padding(0);
            this.bunifuCustomLabel2.Name = "bunifuCustomLabel2";
            this.bunifuCustomLabel2.Size = new Size(120, 34);
            this.bunifuCustomLabel2.TabIndex = 46;
            this.bunifuCustomLabel2.Text = "الفرع";
            this.bunifuCustomLabel2.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // combo_branch
            // 
            this.combo_branch.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.combo_branch.AutoCompleteMode = AutoCompleteMode.Suggest;
            this.combo_branch.AutoCompleteSource = AutoCompleteSource.ListItems;
            this.combo_branch.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo_branch.Font = new Font("Cairo", 14.25F);
            this.combo_branch.FormattingEnabled = true;
            this.combo_branch.ItemHeight = 45;
            this.combo_branch.Location = new Point(24, 174);
            this.combo_branch.Name = "combo_branch";
            this.combo_branch.RightToLeft = RightToLeft.Yes;
            this.combo_branch.Size = new Size(308, 53);
            this.combo_branch.TabIndex = 3;
            // 
            // bunifuCustomLabel5
            // 
            this.bunifuCustomLabel5.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.bunifuCustomLabel5.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel5.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel5.Location = new Point(344, 224);
            this.bunifuCustomLabel5.Margin = new Padding(0);
            this.bunifuCustomLabel5.Name = "bunifuCustomLabel5";
            this.bunifuCustomLabel5.Size = new Size(120, 34);
            this.bunifuCustomLabel5.TabIndex = 50;
            this.bunifuCustomLabel5.Text = "عدد المقاعد";
            this.bunifuCustomLabel5.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // text_seats_no
            // 
            this.text_seats_no.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.text_seats_no.Font = new Font("Cairo", 14.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.text_seats_no.ForeColor = Color.FromArgb(0, 64, 64);
            this.text_seats_no.Location = new Point(24, 224);
            this.text_seats_no.Margin = new Padding(0);
            this.text_seats_no.Name = "text_seats_no";
            this.text_seats_no.Size = new Size(308, 52);
            this.text_seats_no.TabIndex = 4;
            // 
            // bunifuFlatButton1
            // 
            this.bunifuFlatButton1.Activecolor = Color.FromArgb(46, 139, 87);
            this.bunifuFlatButton1.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.bunifuFlatButton1.BackColor = Color.FromArgb(46, 139, 87);
            this.bunifuFlatButton1.BackgroundImageLayout = ImageLayout.Stretch;
            this.bunifuFlatButton1.BorderRadius = 0;
            this.bunifuFlatButton1.ButtonText = "حفظ";
            this.bunifuFlatButton1.Cursor = Cursors.Hand;
            this.bunifuFlatButton1.DisabledColor = Color.Gray;
            this.bunifuFlatButton1.Iconcolor = Color.Transparent;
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
            this.bunifuFlatButton1.Location = new Point(24, 282);
            this.bunifuFlatButton1.Margin = new Padding(0);
            this.bunifuFlatButton1.Name = "bunifuFlatButton1";
            this.bunifuFlatButton1.Normalcolor = Color.FromArgb(46, 139, 87);
            this.bunifuFlatButton1.OnHovercolor = Color.FromArgb(36, 129, 77);
            this.bunifuFlatButton1.OnHoverTextColor = Color.White;
            this.bunifuFlatButton1.selected = false;
            this.bunifuFlatButton1.Size = new Size(160, 40);
            this.bunifuFlatButton1.TabIndex = 5;
            this.bunifuFlatButton1.Text = "حفظ";
            this.bunifuFlatButton1.TextAlign = ContentAlignment.MiddleCenter;
            this.bunifuFlatButton1.Textcolor = Color.White;
            this.bunifuFlatButton1.TextFont = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton1.Click += new EventHandler(this.bunifuFlatButton1_Click);
            // 
            // Add_Seat
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.White;
            this.ClientSize = new Size(520, 446);
            this.Controls.Add(this.cardFields);
            this.Controls.Add(this.bunifuCustomLabel10);
            this.Controls.Add(this.pageHeader1);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Add_Seat";
            this.RightToLeft = RightToLeft.Yes;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "اضافة مقاعد جديدة";
            this.Load += new EventHandler(this.Add_Seat_Load);
            this.cardFields.ResumeLayout(false);
            this.cardFields.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
