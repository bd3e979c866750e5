using Bunifu.Framework.UI;
using OBDAREN.Modeller;
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace OBDAREN
{
    /// <summary>
    /// Dialog that edits the channel, department, study type and branch of one allocation. The
    /// seat count is edited by update_seats_no.
    /// </summary>
    public class UpdateSeats : Form
    {
        public string seats_id;

        public string channel_name;

        public string dep_name;

        public string study_type;

        public string branch_name;

        private IContainer components;

        private BunifuFlatButton bunifuFlatButton1;

        private BunifuCustomLabel bunifuCustomLabel4;

        private ComboBox combo_study_type;

        private BunifuCustomLabel bunifuCustomLabel2;

        private ComboBox combo_branch;

        private BunifuCustomLabel bunifuCustomLabel1;

        private ComboBox combo_channel;

        private ComboBox combo_dep;

        private BunifuCustomLabel bunifuCustomLabel3;

        private PageHeader pageHeader1;

        private CardPanel cardFields;

        private ArrayList dep_array = new ArrayList();

        private ArrayList branches_array = new ArrayList();

        private ArrayList channel_array = new ArrayList();

        /// <summary>
        /// The channel, department, study type and branch arguments carry display names, as in
        /// update_seats_no. Load selects combo items by comparing them with these names.
        /// </summary>
        public UpdateSeats(string seats_id, string channel_name, string dep_name, string study_type, string branch_name)
        {
            this.InitializeComponent();
            Theme.Apply(this);
            this.seats_id = seats_id;
            this.channel_name = channel_name;
            this.dep_name = dep_name;
            this.study_type = study_type;
            this.branch_name = branch_name;
        }

        private void bunifuFlatButton1_Click(object sender, EventArgs e)
        {
            string seat_channel = ((dynamic)combo_channel.SelectedItem).Value.ToString();
            string seat_dep = ((dynamic)combo_dep.SelectedItem).Value.ToString();
            string seat_study_type = ((dynamic)combo_study_type.SelectedItem).Value.ToString();
            string seat_branch = ((dynamic)combo_branch.SelectedItem).Value.ToString();
            seats_modeller seats_modeller = new seats_modeller();
            // 2 is saved, 1 means another quota already has this combination, 0 is a failure.
            int result = seats_modeller.update_seats(seats_id, seat_dep, seat_study_type, seat_branch, seat_channel);
            if (result == 2)
            {
                Toast.Success("تمت التحديث بنجاح");
            }
            else if (result == 1)
            {
                MessageDialog.Show("المعلومات مضافة مسبقا, يوجد قيد بنفس معلومات التحديث الحالي ولا يمكن التحديث");
            }
            else
            {
                MessageDialog.Show("لا يمكن التحديث");
            }
        }

        private void UpdateSeats_Load(object sender, EventArgs e)
        {
            combo_channel.DisplayMember = "Text";
            combo_channel.ValueMember = "Value";
            combo_dep.DisplayMember = "Text";
            combo_dep.ValueMember = "Value";
            combo_branch.DisplayMember = "Text";
            combo_branch.ValueMember = "Value";
            combo_study_type.DisplayMember = "Text";
            combo_study_type.ValueMember = "Value";
            combo_study_type.Items.Add(new
            {
                Text = "صباحي",
                Value = 1
            });
            combo_study_type.Items.Add(new
            {
                Text = "مسائي",
                Value = 2
            });
            if (study_type.Equals("صباحي"))
            {
                combo_study_type.SelectedIndex = 0;
            }
            else if (study_type.Equals("مسائي"))
            {
                combo_study_type.SelectedIndex = 1;
            }
            dep_modeller dep_modeller = new dep_modeller();
            branch_modeller branch_modeller = new branch_modeller();
            dep_array = dep_modeller.get_deps();
            branches_array = branch_modeller.get_branches();
            channel_array = branch_modeller.get_channels();
            for (int i = 0; i < branches_array.Count; i++)
            {
                combo_branch.Items.Add(new
                {
                    Text = ((branch_modeller)branches_array[i]).branch_name,
                    Value = ((branch_modeller)branches_array[i]).id
                });
                if (((branch_modeller)branches_array[i]).branch_name.Equals(branch_name))
                {
                    combo_branch.SelectedIndex = i;
                }
            }
            for (int j = 0; j < channel_array.Count; j++)
            {
                combo_channel.Items.Add(new
                {
                    Text = ((branch_modeller)channel_array[j]).channel_name,
                    Value = ((branch_modeller)channel_array[j]).id
                });
                if (((branch_modeller)channel_array[j]).channel_name.Equals(channel_name))
                {
                    combo_channel.SelectedIndex = j;
                }
            }
            for (int k = 0; k < dep_array.Count; k++)
            {
                combo_dep.Items.Add(new
                {
                    Text = ((dep_modeller)dep_array[k]).dep_name,
                    Value = ((dep_modeller)dep_array[k]).id
                });
                if (((dep_modeller)dep_array[k]).dep_name.Equals(dep_name))
                {
                    combo_dep.SelectedIndex = k;
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.bunifuFlatButton1 = new BunifuFlatButton();
            this.bunifuCustomLabel4 = new BunifuCustomLabel();
            this.combo_study_type = new ComboBox();
            this.bunifuCustomLabel2 = new BunifuCustomLabel();
            this.combo_branch = new ComboBox();
            this.bunifuCustomLabel1 = new BunifuCustomLabel();
            this.combo_channel = new ComboBox();
            this.combo_dep = new ComboBox();
            this.bunifuCustomLabel3 = new BunifuCustomLabel();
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
            this.pageHeader1.Subtitle = "تعديل القناة والقسم ونوع الدراسة والفرع";
            this.pageHeader1.TabIndex = 1;
            this.pageHeader1.Title = "تحديث معلومات المقاعد";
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
            this.cardFields.Controls.Add(this.bunifuFlatButton1);
            this.cardFields.Location = new Point(16, 84);
            this.cardFields.Name = "cardFields";
            this.cardFields.Padding = new Padding(24);
            this.cardFields.Size = new Size(488, 296);
            this.cardFields.TabIndex = 0;
            // 
            // bunifuCustomLabel1
            // 
            this.bunifuCustomLabel1.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.bunifuCustomLabel1.Font = new Font("Cairo", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.bunifuCustomLabel1.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel1.Location = new Point(344, 24);
            this.bunifuCustomLabel1.Margin = new Padding(0);
            this.bunifuCustomLabel1.Name = "bunifuCustomLabel1";
            this.bunifuCustomLabel1.Size = new Size(120, 34);
            this.bunifuCustomLabel1.TabIndex = 68;
            this.bunifuCustomLabel1.Text = "قناة القبول";
            this.bunifuCustomLabel1.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // combo_channel
            // 
            this.combo_channel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.combo_channel.AutoCompleteMode = AutoCompleteMode.Suggest;
            this.combo_channel.AutoCompleteSource = AutoCompleteSource.ListItems;
            this.combo_channel.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo_channel.Font = new Font("Cairo", 14.25f);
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
            this.bunifuCustomLabel3.Font = new Font("Cairo", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.bunifuCustomLabel3.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel3.Location = new Point(344, 74);
            this.bunifuCustomLabel3.Margin = new Padding(0);
            this.bunifuCustomLabel3.Name = "bunifuCustomLabel3";
            this.bunifuCustomLabel3.Size = new Size(120, 34);
            this.bunifuCustomLabel3.TabIndex = 66;
            this.bunifuCustomLabel3.Text = "القسم";
            this.bunifuCustomLabel3.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // combo_dep
            // 
            this.combo_dep.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.combo_dep.AutoCompleteMode = AutoCompleteMode.Suggest;
            this.combo_dep.AutoCompleteSource = AutoCompleteSource.ListItems;
            this.combo_dep.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo_dep.Font = new Font("Cairo", 14.25f);
            this.combo_dep.FormattingEnabled = true;
            this.combo_dep.ItemHeight = 45;
            this.combo_dep.Location = new Point(24, 74);
            this.combo_dep.Name = "combo_dep";
            this.combo_dep.RightToLeft = RightToLeft.Yes;
            this.combo_dep.Size = new Size(308, 53);
            this.combo_dep.TabIndex = 1;
            // 
            // bunifuCustomLabel4
            // 
            this.bunifuCustomLabel4.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.bunifuCustomLabel4.Font = new Font("Cairo", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.bunifuCustomLabel4.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel4.Location = new Point(344, 124);
            this.bunifuCustomLabel4.Margin = new Padding(0);
            this.bunifuCustomLabel4.Name = "bunifuCustomLabel4";
            this.bunifuCustomLabel4.Size = new Size(120, 34);
            this.bunifuCustomLabel4.TabIndex = 72;
            this.bunifuCustomLabel4.Text = "نوع الدراسة";
            this.bunifuCustomLabel4.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // combo_study_type
            // 
            this.combo_study_type.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.combo_study_type.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo_study_type.Font = new Font("Cairo", 14.25f);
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
            this.bunifuCustomLabel2.Font = new Font("Cairo", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.bunifuCustomLabel2.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel2.Location = new Point(344, 174);
            this.bunifuCustomLabel2.Margin = new Padding(0);
            this.bunifuCustomLabel2.Name = "bunifuCustomLabel2";
            this.bunifuCustomLabel2.Size = new Size(120, 34);
            this.bunifuCustomLabel2.TabIndex = 70;
            this.bunifuCustomLabel2.Text = "الفرع";
            this.bunifuCustomLabel2.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // combo_branch
            // 
            this.combo_branch.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.combo_branch.AutoCompleteMode = AutoCompleteMode.Suggest;
            this.combo_branch.AutoCompleteSource = AutoCompleteSource.ListItems;
            this.combo_branch.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo_branch.Font = new Font("Cairo", 14.25f);
            this.combo_branch.FormattingEnabled = true;
            this.combo_branch.ItemHeight = 45;
            this.combo_branch.Location = new Point(24, 174);
            this.combo_branch.Name = "combo_branch";
            this.combo_branch.RightToLeft = RightToLeft.Yes;
            this.combo_branch.Size = new Size(308, 53);
            this.combo_branch.TabIndex = 3;
            // 
            // bunifuFlatButton1
            // 
            this.bunifuFlatButton1.Activecolor = Color.FromArgb(46, 139, 87);
            this.bunifuFlatButton1.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.bunifuFlatButton1.BackColor = Color.FromArgb(46, 139, 87);
            this.bunifuFlatButton1.BackgroundImageLayout = ImageLayout.Stretch;
            this.bunifuFlatButton1.BorderRadius = 0;
            this.bunifuFlatButton1.ButtonText = "تحديث المعلومات";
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
            this.bunifuFlatButton1.Location = new Point(24, 232);
            this.bunifuFlatButton1.Margin = new Padding(0);
            this.bunifuFlatButton1.Name = "bunifuFlatButton1";
            this.bunifuFlatButton1.Normalcolor = Color.FromArgb(46, 139, 87);
            this.bunifuFlatButton1.OnHovercolor = Color.FromArgb(36, 129, 77);
            this.bunifuFlatButton1.OnHoverTextColor = Color.White;
            this.bunifuFlatButton1.selected = false;
            this.bunifuFlatButton1.Size = new Size(160, 40);
            this.bunifuFlatButton1.TabIndex = 4;
            this.bunifuFlatButton1.Text = "تحديث المعلومات";
            this.bunifuFlatButton1.TextAlign = ContentAlignment.MiddleCenter;
            this.bunifuFlatButton1.Textcolor = Color.White;
            this.bunifuFlatButton1.TextFont = new Font("Cairo", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.bunifuFlatButton1.Click += new EventHandler(this.bunifuFlatButton1_Click);
            // 
            // UpdateSeats
            // 
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.White;
            this.ClientSize = new Size(520, 396);
            this.Controls.Add(this.cardFields);
            this.Controls.Add(this.pageHeader1);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "UpdateSeats";
            this.RightToLeft = RightToLeft.Yes;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "تحديث معلومات المقاعد";
            this.Load += new EventHandler(this.UpdateSeats_Load);
            this.cardFields.ResumeLayout(false);
            this.cardFields.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
