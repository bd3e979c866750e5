namespace OBDAREN
{
    partial class AddNew
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private Bunifu.Framework.UI.BunifuImageButton bunifuImageButton4;
        private System.Windows.Forms.TextBox text_fullname;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel1;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel3;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel4;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel5;
        private System.Windows.Forms.TextBox text_phone;
        private System.Windows.Forms.ComboBox combo_dep;
        private System.Windows.Forms.ComboBox combo_study_type;
        private Bunifu.Framework.UI.BunifuFlatButton bunifuFlatButton1;
        private Bunifu.Framework.UI.BunifuCustomLabel error_name;
        private Bunifu.Framework.UI.BunifuCustomLabel error_dep;
        private Bunifu.Framework.UI.BunifuCustomLabel error_study;
        private Bunifu.Framework.UI.BunifuCustomLabel error_phone;
        private Bunifu.Framework.UI.BunifuCustomLabel error_exam;
        private System.Windows.Forms.TextBox text_exam_no;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel6;
        private Bunifu.Framework.UI.BunifuCustomLabel error_branch;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel8;
        private System.Windows.Forms.ComboBox combo_branch;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel7;
        private System.Windows.Forms.ComboBox combo_channel;
        private Bunifu.Framework.UI.BunifuCustomLabel error_channel;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel9;
        private System.Windows.Forms.ComboBox gender_comboBox;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel10;
        private Bunifu.Framework.UI.BunifuCustomLabel error_gender;
        private DevExpress.XtraSplashScreen.SplashScreenManager splashScreenManager1;
        private Bunifu.Framework.UI.BunifuCustomLabel seccuess_label;
        private System.Windows.Forms.TextBox text_activation_code;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel2;
        private Bunifu.Framework.UI.BunifuCustomLabel error_activation_code;
        private Bunifu.Framework.UI.BunifuCustomLabel error_id_card;
        private System.Windows.Forms.TextBox id_card_text;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel12;
        private Bunifu.Framework.UI.BunifuCustomLabel error_col;
        private System.Windows.Forms.ComboBox college_combo;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel13;
        private PageHeader pageHeader1;
        private CardPanel cardForm;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Panel panelActions;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AddNew));
            this.bunifuImageButton4 = new Bunifu.Framework.UI.BunifuImageButton();
            this.text_fullname = new System.Windows.Forms.TextBox();
            this.bunifuCustomLabel1 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuCustomLabel3 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuCustomLabel4 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuCustomLabel5 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.text_phone = new System.Windows.Forms.TextBox();
            this.combo_dep = new System.Windows.Forms.ComboBox();
            this.combo_study_type = new System.Windows.Forms.ComboBox();
            this.bunifuFlatButton1 = new Bunifu.Framework.UI.BunifuFlatButton();
            this.error_name = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_dep = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_study = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_phone = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_exam = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.text_exam_no = new System.Windows.Forms.TextBox();
            this.bunifuCustomLabel6 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_branch = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuCustomLabel8 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.combo_branch = new System.Windows.Forms.ComboBox();
            this.bunifuCustomLabel7 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.combo_channel = new System.Windows.Forms.ComboBox();
            this.error_channel = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.bunifuCustomLabel9 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.gender_comboBox = new System.Windows.Forms.ComboBox();
            this.bunifuCustomLabel10 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_gender = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.splashScreenManager1 = new DevExpress.XtraSplashScreen.SplashScreenManager(this, typeof(global::OBDAREN.WaitForm1), true, true);
            this.seccuess_label = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.text_activation_code = new System.Windows.Forms.TextBox();
            this.bunifuCustomLabel2 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_activation_code = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_id_card = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.id_card_text = new System.Windows.Forms.TextBox();
            this.bunifuCustomLabel12 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.error_col = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.college_combo = new System.Windows.Forms.ComboBox();
            this.bunifuCustomLabel13 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.pageHeader1 = new OBDAREN.PageHeader();
            this.cardForm = new OBDAREN.CardPanel();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.panelActions = new System.Windows.Forms.Panel();
            ((System.ComponentModel.ISupportInitialize)(this.bunifuImageButton4)).BeginInit();
            this.cardForm.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.panelActions.SuspendLayout();
            this.SuspendLayout();
            // 
            // bunifuImageButton4
            // 
            this.bunifuImageButton4.BackColor = System.Drawing.Color.Transparent;
            this.bunifuImageButton4.Image = ((System.Drawing.Image)(resources.GetObject("bunifuImageButton4.Image")));
            this.bunifuImageButton4.ImageActive = null;
            this.bunifuImageButton4.Location = new System.Drawing.Point(9, 9);
            this.bunifuImageButton4.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
            this.bunifuImageButton4.Name = "bunifuImageButton4";
            this.bunifuImageButton4.Size = new System.Drawing.Size(23, 25);
            this.bunifuImageButton4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.bunifuImageButton4.TabIndex = 34;
            this.bunifuImageButton4.TabStop = false;
            this.bunifuImageButton4.Visible = false;
            this.bunifuImageButton4.Zoom = 10;
            this.bunifuImageButton4.Click += new System.EventHandler(this.bunifuImageButton4_Click);
            // 
            // text_fullname
            // 
            this.text_fullname.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tableLayoutPanel1.SetColumnSpan(this.text_fullname, 4);
            this.text_fullname.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.text_fullname.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            this.text_fullname.Location = new System.Drawing.Point(0, 181);
            this.text_fullname.Margin = new System.Windows.Forms.Padding(0);
            this.text_fullname.Name = "text_fullname";
            this.text_fullname.Size = new System.Drawing.Size(638, 35);
            this.text_fullname.TabIndex = 6;
            this.text_fullname.TextChanged += new System.EventHandler(this.book_number_TextChanged);
            // 
            // bunifuCustomLabel1
            // 
            this.bunifuCustomLabel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel1.Font = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.bunifuCustomLabel1.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel1.Location = new System.Drawing.Point(638, 180);
            this.bunifuCustomLabel1.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel1.Name = "bunifuCustomLabel1";
            this.bunifuCustomLabel1.Size = new System.Drawing.Size(118, 36);
            this.bunifuCustomLabel1.TabIndex = 37;
            this.bunifuCustomLabel1.Text = "الاسم الكامل";
            this.bunifuCustomLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // bunifuCustomLabel3
            // 
            this.bunifuCustomLabel3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel3.Font = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.bunifuCustomLabel3.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel3.Location = new System.Drawing.Point(248, 60);
            this.bunifuCustomLabel3.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel3.Name = "bunifuCustomLabel3";
            this.bunifuCustomLabel3.Size = new System.Drawing.Size(118, 36);
            this.bunifuCustomLabel3.TabIndex = 40;
            this.bunifuCustomLabel3.Text = "القسم";
            this.bunifuCustomLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.bunifuCustomLabel3.Click += new System.EventHandler(this.bunifuCustomLabel3_Click);
            // 
            // bunifuCustomLabel4
            // 
            this.bunifuCustomLabel4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel4.Font = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.bunifuCustomLabel4.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel4.Location = new System.Drawing.Point(638, 120);
            this.bunifuCustomLabel4.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel4.Name = "bunifuCustomLabel4";
            this.bunifuCustomLabel4.Size = new System.Drawing.Size(118, 36);
            this.bunifuCustomLabel4.TabIndex = 41;
            this.bunifuCustomLabel4.Text = "نوع الدراسة";
            this.bunifuCustomLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // bunifuCustomLabel5
            // 
            this.bunifuCustomLabel5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel5.Font = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.bunifuCustomLabel5.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel5.Location = new System.Drawing.Point(638, 300);
            this.bunifuCustomLabel5.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel5.Name = "bunifuCustomLabel5";
            this.bunifuCustomLabel5.Size = new System.Drawing.Size(118, 36);
            this.bunifuCustomLabel5.TabIndex = 42;
            this.bunifuCustomLabel5.Text = "رقم الهاتف";
            this.bunifuCustomLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // text_phone
            // 
            this.text_phone.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.text_phone.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.text_phone.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            this.text_phone.Location = new System.Drawing.Point(390, 301);
            this.text_phone.Margin = new System.Windows.Forms.Padding(0);
            this.text_phone.Name = "text_phone";
            this.text_phone.Size = new System.Drawing.Size(248, 35);
            this.text_phone.TabIndex = 9;
            // 
            // combo_dep
            // 
            this.combo_dep.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.combo_dep.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.combo_dep.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.combo_dep.DropDownHeight = 500;
            this.combo_dep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.combo_dep.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.combo_dep.FormattingEnabled = true;
            this.combo_dep.IntegralHeight = false;
            this.combo_dep.ItemHeight = 29;
            this.combo_dep.Location = new System.Drawing.Point(0, 60);
            this.combo_dep.Margin = new System.Windows.Forms.Padding(0);
            this.combo_dep.Name = "combo_dep";
            this.combo_dep.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.combo_dep.Size = new System.Drawing.Size(248, 37);
            this.combo_dep.TabIndex = 3;
            this.combo_dep.SelectedIndexChanged += new System.EventHandler(this.combo_dep_SelectedIndexChanged);
            // 
            // combo_study_type
            // 
            this.combo_study_type.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.combo_study_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.combo_study_type.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.combo_study_type.FormattingEnabled = true;
            this.combo_study_type.ItemHeight = 29;
            this.combo_study_type.Location = new System.Drawing.Point(390, 120);
            this.combo_study_type.Margin = new System.Windows.Forms.Padding(0);
            this.combo_study_type.Name = "combo_study_type";
            this.combo_study_type.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.combo_study_type.Size = new System.Drawing.Size(248, 37);
            this.combo_study_type.TabIndex = 4;
            // 
            // bunifuFlatButton1
            // 
            this.bunifuFlatButton1.Activecolor = System.Drawing.Color.DodgerBlue;
            this.bunifuFlatButton1.BackColor = System.Drawing.Color.DodgerBlue;
            this.bunifuFlatButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.bunifuFlatButton1.BorderRadius = 0;
            this.bunifuFlatButton1.ButtonText = "ادخال و طباعة الوصل";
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
            this.bunifuFlatButton1.OnHovercolor = System.Drawing.Color.SteelBlue;
            this.bunifuFlatButton1.OnHoverTextColor = System.Drawing.Color.White;
            this.bunifuFlatButton1.selected = false;
            this.bunifuFlatButton1.Size = new System.Drawing.Size(200, 42);
            this.bunifuFlatButton1.TabIndex = 0;
            this.bunifuFlatButton1.Text = "ادخال و طباعة الوصل";
            this.bunifuFlatButton1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.bunifuFlatButton1.Textcolor = System.Drawing.Color.White;
            this.bunifuFlatButton1.TextFont = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton1.Click += new System.EventHandler(this.bunifuFlatButton1_Click);
            // 
            // error_name
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.error_name, 4);
            this.error_name.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_name.Font = new System.Drawing.Font("Cairo", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_name.ForeColor = System.Drawing.Color.Red;
            this.error_name.Location = new System.Drawing.Point(0, 216);
            this.error_name.Margin = new System.Windows.Forms.Padding(0);
            this.error_name.Name = "error_name";
            this.error_name.Size = new System.Drawing.Size(638, 24);
            this.error_name.TabIndex = 47;
            this.error_name.Text = "يجب ادخال اسم صحيح";
            this.error_name.Visible = false;
            this.error_name.Click += new System.EventHandler(this.error_name_Click);
            // 
            // error_dep
            // 
            this.error_dep.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_dep.Font = new System.Drawing.Font("Cairo", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_dep.ForeColor = System.Drawing.Color.Red;
            this.error_dep.Location = new System.Drawing.Point(0, 96);
            this.error_dep.Margin = new System.Windows.Forms.Padding(0);
            this.error_dep.Name = "error_dep";
            this.error_dep.Size = new System.Drawing.Size(248, 24);
            this.error_dep.TabIndex = 48;
            this.error_dep.Text = "يجب اختيار القسم";
            this.error_dep.Visible = false;
            this.error_dep.Click += new System.EventHandler(this.error_dep_Click);
            // 
            // error_study
            // 
            this.error_study.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_study.Font = new System.Drawing.Font("Cairo", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_study.ForeColor = System.Drawing.Color.Red;
            this.error_study.Location = new System.Drawing.Point(390, 156);
            this.error_study.Margin = new System.Windows.Forms.Padding(0);
            this.error_study.Name = "error_study";
            this.error_study.Size = new System.Drawing.Size(248, 24);
            this.error_study.TabIndex = 49;
            this.error_study.Text = "يجب اختيار نوع الدراسة";
            this.error_study.Visible = false;
            this.error_study.Click += new System.EventHandler(this.error_study_Click);
            // 
            // error_phone
            // 
            this.error_phone.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_phone.Font = new System.Drawing.Font("Cairo", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_phone.ForeColor = System.Drawing.Color.Red;
            this.error_phone.Location = new System.Drawing.Point(390, 336);
            this.error_phone.Margin = new System.Windows.Forms.Padding(0);
            this.error_phone.Name = "error_phone";
            this.error_phone.Size = new System.Drawing.Size(248, 24);
            this.error_phone.TabIndex = 50;
            this.error_phone.Text = "يجب ادخال رقم هاتف صحيح";
            this.error_phone.Visible = false;
            this.error_phone.Click += new System.EventHandler(this.error_phone_Click);
            // 
            // error_exam
            // 
            this.error_exam.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_exam.Font = new System.Drawing.Font("Cairo", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_exam.ForeColor = System.Drawing.Color.Red;
            this.error_exam.Location = new System.Drawing.Point(390, 276);
            this.error_exam.Margin = new System.Windows.Forms.Padding(0);
            this.error_exam.Name = "error_exam";
            this.error_exam.Size = new System.Drawing.Size(248, 24);
            this.error_exam.TabIndex = 53;
            this.error_exam.Text = "يجب ادخال الرقم الامتحاني";
            this.error_exam.Visible = false;
            this.error_exam.Click += new System.EventHandler(this.error_exam_Click);
            // 
            // text_exam_no
            // 
            this.text_exam_no.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.text_exam_no.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.text_exam_no.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            this.text_exam_no.Location = new System.Drawing.Point(390, 241);
            this.text_exam_no.Margin = new System.Windows.Forms.Padding(0);
            this.text_exam_no.Name = "text_exam_no";
            this.text_exam_no.Size = new System.Drawing.Size(248, 35);
            this.text_exam_no.TabIndex = 7;
            // 
            // bunifuCustomLabel6
            // 
            this.bunifuCustomLabel6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel6.Font = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.bunifuCustomLabel6.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel6.Location = new System.Drawing.Point(638, 240);
            this.bunifuCustomLabel6.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel6.Name = "bunifuCustomLabel6";
            this.bunifuCustomLabel6.Size = new System.Drawing.Size(118, 36);
            this.bunifuCustomLabel6.TabIndex = 51;
            this.bunifuCustomLabel6.Text = "الرقم الامتحاني";
            this.bunifuCustomLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // error_branch
            // 
            this.error_branch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_branch.Font = new System.Drawing.Font("Cairo", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_branch.ForeColor = System.Drawing.Color.Red;
            this.error_branch.Location = new System.Drawing.Point(0, 36);
            this.error_branch.Margin = new System.Windows.Forms.Padding(0);
            this.error_branch.Name = "error_branch";
            this.error_branch.Size = new System.Drawing.Size(248, 24);
            this.error_branch.TabIndex = 56;
            this.error_branch.Text = "يجب اختيار الفرع";
            this.error_branch.Visible = false;
            this.error_branch.Click += new System.EventHandler(this.error_branch_Click);
            // 
            // bunifuCustomLabel8
            // 
            this.bunifuCustomLabel8.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel8.Font = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.bunifuCustomLabel8.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel8.Location = new System.Drawing.Point(248, 0);
            this.bunifuCustomLabel8.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel8.Name = "bunifuCustomLabel8";
            this.bunifuCustomLabel8.Size = new System.Drawing.Size(118, 36);
            this.bunifuCustomLabel8.TabIndex = 54;
            this.bunifuCustomLabel8.Text = "الفرع";
            this.bunifuCustomLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.bunifuCustomLabel8.Click += new System.EventHandler(this.bunifuCustomLabel8_Click);
            // 
            // combo_branch
            // 
            this.combo_branch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.combo_branch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
            this.combo_branch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.combo_branch.DropDownHeight = 500;
            this.combo_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.combo_branch.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.combo_branch.FormattingEnabled = true;
            this.combo_branch.IntegralHeight = false;
            this.combo_branch.ItemHeight = 29;
            this.combo_branch.Location = new System.Drawing.Point(0, 0);
            this.combo_branch.Margin = new System.Windows.Forms.Padding(0);
            this.combo_branch.Name = "combo_branch";
            this.combo_branch.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.combo_branch.Size = new System.Drawing.Size(248, 37);
            this.combo_branch.TabIndex = 1;
            // 
            // bunifuCustomLabel7
            // 
            this.bunifuCustomLabel7.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel7.Font = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.bunifuCustomLabel7.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel7.Location = new System.Drawing.Point(638, 0);
            this.bunifuCustomLabel7.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel7.Name = "bunifuCustomLabel7";
            this.bunifuCustomLabel7.Size = new System.Drawing.Size(118, 36);
            this.bunifuCustomLabel7.TabIndex = 63;
            this.bunifuCustomLabel7.Text = "قناة القبول";
            this.bunifuCustomLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // combo_channel
            // 
            this.combo_channel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.combo_channel.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
            this.combo_channel.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.combo_channel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.combo_channel.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.combo_channel.FormattingEnabled = true;
            this.combo_channel.ItemHeight = 29;
            this.combo_channel.Location = new System.Drawing.Point(390, 0);
            this.combo_channel.Margin = new System.Windows.Forms.Padding(0);
            this.combo_channel.Name = "combo_channel";
            this.combo_channel.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.combo_channel.Size = new System.Drawing.Size(248, 37);
            this.combo_channel.TabIndex = 0;
            // 
            // error_channel
            // 
            this.error_channel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_channel.Font = new System.Drawing.Font("Cairo", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_channel.ForeColor = System.Drawing.Color.Red;
            this.error_channel.Location = new System.Drawing.Point(390, 36);
            this.error_channel.Margin = new System.Windows.Forms.Padding(0);
            this.error_channel.Name = "error_channel";
            this.error_channel.Size = new System.Drawing.Size(248, 24);
            this.error_channel.TabIndex = 65;
            this.error_channel.Text = "يجب اختيار قناة القبول";
            this.error_channel.Visible = false;
            this.error_channel.Click += new System.EventHandler(this.error_channel_Click);
            // 
            // bunifuCustomLabel9
            // 
            this.bunifuCustomLabel9.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel9.Font = new System.Drawing.Font("Cairo", 7.8F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel9.ForeColor = System.Drawing.Color.Teal;
            this.bunifuCustomLabel9.Location = new System.Drawing.Point(638, 336);
            this.bunifuCustomLabel9.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel9.Name = "bunifuCustomLabel9";
            this.bunifuCustomLabel9.Size = new System.Drawing.Size(118, 24);
            this.bunifuCustomLabel9.TabIndex = 66;
            this.bunifuCustomLabel9.Text = "(اختياري)";
            // 
            // gender_comboBox
            // 
            this.gender_comboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.gender_comboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.gender_comboBox.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.gender_comboBox.FormattingEnabled = true;
            this.gender_comboBox.ItemHeight = 29;
            this.gender_comboBox.Location = new System.Drawing.Point(0, 120);
            this.gender_comboBox.Margin = new System.Windows.Forms.Padding(0);
            this.gender_comboBox.Name = "gender_comboBox";
            this.gender_comboBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.gender_comboBox.Size = new System.Drawing.Size(248, 37);
            this.gender_comboBox.TabIndex = 5;
            // 
            // bunifuCustomLabel10
            // 
            this.bunifuCustomLabel10.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel10.Font = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.bunifuCustomLabel10.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel10.Location = new System.Drawing.Point(248, 120);
            this.bunifuCustomLabel10.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel10.Name = "bunifuCustomLabel10";
            this.bunifuCustomLabel10.Size = new System.Drawing.Size(118, 36);
            this.bunifuCustomLabel10.TabIndex = 68;
            this.bunifuCustomLabel10.Text = "الجنس";
            this.bunifuCustomLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // error_gender
            // 
            this.error_gender.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_gender.Font = new System.Drawing.Font("Cairo", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_gender.ForeColor = System.Drawing.Color.Red;
            this.error_gender.Location = new System.Drawing.Point(0, 156);
            this.error_gender.Margin = new System.Windows.Forms.Padding(0);
            this.error_gender.Name = "error_gender";
            this.error_gender.Size = new System.Drawing.Size(248, 24);
            this.error_gender.TabIndex = 69;
            this.error_gender.Text = "يجب اختيار الجنس";
            this.error_gender.Visible = false;
            // 
            // splashScreenManager1
            // 
            this.splashScreenManager1.ClosingDelay = 500;
            // 
            // seccuess_label
            // 
            this.seccuess_label.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.seccuess_label.BackColor = System.Drawing.Color.LightGreen;
            this.seccuess_label.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.seccuess_label.ForeColor = System.Drawing.Color.Green;
            this.seccuess_label.Location = new System.Drawing.Point(216, 12);
            this.seccuess_label.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.seccuess_label.Name = "seccuess_label";
            this.seccuess_label.Size = new System.Drawing.Size(540, 42);
            this.seccuess_label.TabIndex = 70;
            this.seccuess_label.Text = "تم الاضافة بنجاح";
            this.seccuess_label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.seccuess_label.Visible = false;
            // 
            // text_activation_code
            // 
            this.text_activation_code.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.text_activation_code.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.text_activation_code.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            this.text_activation_code.Location = new System.Drawing.Point(0, 301);
            this.text_activation_code.Margin = new System.Windows.Forms.Padding(0);
            this.text_activation_code.Name = "text_activation_code";
            this.text_activation_code.Size = new System.Drawing.Size(248, 35);
            this.text_activation_code.TabIndex = 10;
            // 
            // bunifuCustomLabel2
            // 
            this.bunifuCustomLabel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel2.Font = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.bunifuCustomLabel2.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel2.Location = new System.Drawing.Point(248, 300);
            this.bunifuCustomLabel2.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel2.Name = "bunifuCustomLabel2";
            this.bunifuCustomLabel2.Size = new System.Drawing.Size(118, 36);
            this.bunifuCustomLabel2.TabIndex = 72;
            this.bunifuCustomLabel2.Text = "كود التفعيل";
            this.bunifuCustomLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // error_activation_code
            // 
            this.error_activation_code.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_activation_code.Font = new System.Drawing.Font("Cairo", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_activation_code.ForeColor = System.Drawing.Color.Red;
            this.error_activation_code.Location = new System.Drawing.Point(0, 336);
            this.error_activation_code.Margin = new System.Windows.Forms.Padding(0);
            this.error_activation_code.Name = "error_activation_code";
            this.error_activation_code.Size = new System.Drawing.Size(248, 24);
            this.error_activation_code.TabIndex = 73;
            this.error_activation_code.Text = "يجب ادخال كود التفعيل";
            this.error_activation_code.Visible = false;
            // 
            // error_id_card
            // 
            this.error_id_card.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_id_card.Font = new System.Drawing.Font("Cairo", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_id_card.ForeColor = System.Drawing.Color.Red;
            this.error_id_card.Location = new System.Drawing.Point(0, 276);
            this.error_id_card.Margin = new System.Windows.Forms.Padding(0);
            this.error_id_card.Name = "error_id_card";
            this.error_id_card.Size = new System.Drawing.Size(248, 24);
            this.error_id_card.TabIndex = 76;
            this.error_id_card.Text = "يجب ادخال البطاقة الوطنية";
            this.error_id_card.Visible = false;
            // 
            // id_card_text
            // 
            this.id_card_text.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.id_card_text.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.id_card_text.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            this.id_card_text.Location = new System.Drawing.Point(0, 241);
            this.id_card_text.Margin = new System.Windows.Forms.Padding(0);
            this.id_card_text.Name = "id_card_text";
            this.id_card_text.Size = new System.Drawing.Size(248, 35);
            this.id_card_text.TabIndex = 8;
            // 
            // bunifuCustomLabel12
            // 
            this.bunifuCustomLabel12.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel12.Font = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.bunifuCustomLabel12.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel12.Location = new System.Drawing.Point(248, 240);
            this.bunifuCustomLabel12.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel12.Name = "bunifuCustomLabel12";
            this.bunifuCustomLabel12.Size = new System.Drawing.Size(118, 36);
            this.bunifuCustomLabel12.TabIndex = 75;
            this.bunifuCustomLabel12.Text = "البطاقة الوطنية";
            this.bunifuCustomLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // error_col
            // 
            this.error_col.Dock = System.Windows.Forms.DockStyle.Fill;
            this.error_col.Font = new System.Drawing.Font("Cairo", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.error_col.ForeColor = System.Drawing.Color.Red;
            this.error_col.Location = new System.Drawing.Point(390, 96);
            this.error_col.Margin = new System.Windows.Forms.Padding(0);
            this.error_col.Name = "error_col";
            this.error_col.Size = new System.Drawing.Size(248, 24);
            this.error_col.TabIndex = 79;
            this.error_col.Text = "يجب اختيار الكلية";
            this.error_col.Visible = false;
            // 
            // college_combo
            // 
            this.college_combo.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.college_combo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.college_combo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.college_combo.DropDownHeight = 500;
            this.college_combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.college_combo.Font = new System.Drawing.Font("Cairo", 11.12727F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.college_combo.FormattingEnabled = true;
            this.college_combo.IntegralHeight = false;
            this.college_combo.ItemHeight = 29;
            this.college_combo.Location = new System.Drawing.Point(390, 60);
            this.college_combo.Margin = new System.Windows.Forms.Padding(0);
            this.college_combo.Name = "college_combo";
            this.college_combo.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.college_combo.Size = new System.Drawing.Size(248, 37);
            this.college_combo.TabIndex = 2;
            this.college_combo.SelectedIndexChanged += new System.EventHandler(this.college_combo_SelectedIndexChanged);
            // 
            // bunifuCustomLabel13
            // 
            this.bunifuCustomLabel13.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bunifuCustomLabel13.Font = new System.Drawing.Font("Cairo SemiBold", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.bunifuCustomLabel13.ForeColor = System.Drawing.Color.Gray;
            this.bunifuCustomLabel13.Location = new System.Drawing.Point(638, 60);
            this.bunifuCustomLabel13.Margin = new System.Windows.Forms.Padding(0);
            this.bunifuCustomLabel13.Name = "bunifuCustomLabel13";
            this.bunifuCustomLabel13.Size = new System.Drawing.Size(118, 36);
            this.bunifuCustomLabel13.TabIndex = 78;
            this.bunifuCustomLabel13.Text = "الكلية";
            this.bunifuCustomLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // pageHeader1
            // 
            this.pageHeader1.Dock = System.Windows.Forms.DockStyle.Top;
            this.pageHeader1.Location = new System.Drawing.Point(0, 0);
            this.pageHeader1.Name = "pageHeader1";
            this.pageHeader1.Size = new System.Drawing.Size(820, 68);
            this.pageHeader1.Subtitle = "ادخل بيانات الطالب ثم اضغط على ادخال و طباعة الوصل";
            this.pageHeader1.TabIndex = 1;
            this.pageHeader1.Title = "اضافة طالب جديد";
            // 
            // cardForm
            // 
            this.cardForm.Controls.Add(this.panelActions);
            this.cardForm.Controls.Add(this.tableLayoutPanel1);
            this.cardForm.Location = new System.Drawing.Point(16, 84);
            this.cardForm.Name = "cardForm";
            this.cardForm.Size = new System.Drawing.Size(788, 446);
            this.cardForm.TabIndex = 0;
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 5;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 118F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 118F));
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
            this.tableLayoutPanel1.Controls.Add(this.error_col, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.error_dep, 4, 3);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel4, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.combo_study_type, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel10, 3, 4);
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
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel2, 3, 10);
            this.tableLayoutPanel1.Controls.Add(this.text_activation_code, 4, 10);
            this.tableLayoutPanel1.Controls.Add(this.bunifuCustomLabel9, 0, 11);
            this.tableLayoutPanel1.Controls.Add(this.error_phone, 1, 11);
            this.tableLayoutPanel1.Controls.Add(this.error_activation_code, 4, 11);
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
            this.tableLayoutPanel1.Size = new System.Drawing.Size(756, 360);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // panelActions
            // 
            this.panelActions.Controls.Add(this.seccuess_label);
            this.panelActions.Controls.Add(this.bunifuFlatButton1);
            this.panelActions.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelActions.Location = new System.Drawing.Point(16, 376);
            this.panelActions.Name = "panelActions";
            this.panelActions.Size = new System.Drawing.Size(756, 54);
            this.panelActions.TabIndex = 1;
            // 
            // AddNew
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.AutoScrollMinSize = new System.Drawing.Size(760, 546);
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(820, 562);
            this.Controls.Add(this.cardForm);
            this.Controls.Add(this.pageHeader1);
            this.Controls.Add(this.bunifuImageButton4);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Name = "AddNew";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "AddNew";
            this.Load += new System.EventHandler(this.AddNew_Load);
            ((System.ComponentModel.ISupportInitialize)(this.bunifuImageButton4)).EndInit();
            this.cardForm.ResumeLayout(false);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.panelActions.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
