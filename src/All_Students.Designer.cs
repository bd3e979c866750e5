namespace OBDAREN
{
    partial class All_Students
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(All_Students));
            this.splashScreenManager1 = new DevExpress.XtraSplashScreen.SplashScreenManager(this, typeof(global::OBDAREN.WaitForm1), true, true);
            this.panel1 = new System.Windows.Forms.Panel();
            this.dataGridView1 = new Bunifu.Framework.UI.BunifuCustomDataGrid();
            this.post_id_cell = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.channal = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.student_id = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.student_name = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.college = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.department = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.stage = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.study_type = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.exam_no = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.branch = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.phone_no = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.CoumnActivationCode = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.id_card = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.added_date = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.email = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColumnView = new System.Windows.Forms.DataGridViewButtonColumn();
            this.ColumnEdit = new System.Windows.Forms.DataGridViewButtonColumn();
            this.ColumnDelete = new System.Windows.Forms.DataGridViewButtonColumn();
            this.ColumnExtend = new System.Windows.Forms.DataGridViewButtonColumn();
            this.ColumnInsehab = new System.Windows.Forms.DataGridViewButtonColumn();
            this.bunifuImageButton4 = new Bunifu.Framework.UI.BunifuImageButton();
            this.panel2 = new System.Windows.Forms.Panel();
            this.bunifuCustomLabel1 = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.text_search = new System.Windows.Forms.TextBox();
            this.bunifuFlatButton1 = new Bunifu.Framework.UI.BunifuFlatButton();
            this.lblSearchStatus = new System.Windows.Forms.Label();
            this.pageHeader1 = new OBDAREN.PageHeader();
            this.cardToolbar = new OBDAREN.CardPanel();
            this.lblSearchCaption = new System.Windows.Forms.Label();
            this.cardGrid = new OBDAREN.CardPanel();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bunifuImageButton4)).BeginInit();
            this.panel2.SuspendLayout();
            this.pageHeader1.SuspendLayout();
            this.cardToolbar.SuspendLayout();
            this.cardGrid.SuspendLayout();
            this.SuspendLayout();
            // 
            // splashScreenManager1
            // 
            this.splashScreenManager1.ClosingDelay = 500;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.dataGridView1);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(12, 12);
            this.panel1.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(897, 464);
            this.panel1.TabIndex = 0;
            // 
            // dataGridView1
            // 
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Changa", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dataGridView1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridView1.BackgroundColor = System.Drawing.Color.WhiteSmoke;
            this.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.dataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(96, 150, 180);
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.White;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Silver;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridView1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridView1.ColumnHeadersHeight = 60;
            this.dataGridView1.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.post_id_cell,
            this.channal,
            this.student_id,
            this.student_name,
            this.college,
            this.department,
            this.stage,
            this.study_type,
            this.exam_no,
            this.branch,
            this.phone_no,
            this.CoumnActivationCode,
            this.id_card,
            this.added_date,
            this.email,
            this.ColumnView,
            this.ColumnEdit,
            this.ColumnDelete,
            this.ColumnExtend,
            this.ColumnInsehab});
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64);
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Silver;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(64, 64, 64);
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridView1.DefaultCellStyle = dataGridViewCellStyle3;
            this.dataGridView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridView1.DoubleBuffered = true;
            this.dataGridView1.EnableHeadersVisualStyles = false;
            this.dataGridView1.GridColor = System.Drawing.SystemColors.Control;
            this.dataGridView1.HeaderBgColor = System.Drawing.Color.FromArgb(96, 150, 180);
            this.dataGridView1.HeaderForeColor = System.Drawing.Color.White;
            this.dataGridView1.ImeMode = System.Windows.Forms.ImeMode.Katakana;
            this.dataGridView1.Location = new System.Drawing.Point(0, 0);
            this.dataGridView1.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.ReadOnly = true;
            this.dataGridView1.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.dataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken;
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle4.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle4.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Silver;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridView1.RowHeadersDefaultCellStyle = dataGridViewCellStyle4;
            this.dataGridView1.RowHeadersVisible = false;
            this.dataGridView1.RowHeadersWidth = 62;
            this.dataGridView1.RowTemplate.DividerHeight = 1;
            this.dataGridView1.RowTemplate.Height = 30;
            this.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.dataGridView1.Size = new System.Drawing.Size(897, 464);
            this.dataGridView1.TabIndex = 2;
            this.dataGridView1.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView1_CellContentClick);
            // 
            // post_id_cell
            // 
            this.post_id_cell.FillWeight = 25F;
            this.post_id_cell.HeaderText = "ت";
            this.post_id_cell.MaxInputLength = 0;
            this.post_id_cell.MinimumWidth = 44;
            this.post_id_cell.Name = "post_id_cell";
            this.post_id_cell.ReadOnly = true;
            // 
            // channal
            // 
            this.channal.FillWeight = 120F;
            this.channal.HeaderText = "قناة القبول";
            this.channal.MinimumWidth = 104;
            this.channal.Name = "channal";
            this.channal.ReadOnly = true;
            // 
            // student_id
            // 
            this.student_id.FillWeight = 85F;
            this.student_id.HeaderText = "رقم الطالب";
            this.student_id.MinimumWidth = 104;
            this.student_id.Name = "student_id";
            this.student_id.ReadOnly = true;
            // 
            // student_name
            // 
            this.student_name.FillWeight = 116.0115F;
            this.student_name.HeaderText = "الاسم";
            this.student_name.MinimumWidth = 140;
            this.student_name.Name = "student_name";
            this.student_name.ReadOnly = true;
            this.student_name.ToolTipText = "اسم الطالب";
            // 
            // college
            // 
            this.college.HeaderText = "الكلية  ";
            this.college.MinimumWidth = 84;
            this.college.Name = "college";
            this.college.ReadOnly = true;
            // 
            // department
            // 
            this.department.FillWeight = 150F;
            this.department.HeaderText = "القسم";
            this.department.MinimumWidth = 90;
            this.department.Name = "department";
            this.department.ReadOnly = true;
            this.department.ToolTipText = "القسم";
            // 
            // stage
            // 
            this.stage.FillWeight = 58.00577F;
            this.stage.HeaderText = "الجنس";
            this.stage.MinimumWidth = 78;
            this.stage.Name = "stage";
            this.stage.ReadOnly = true;
            this.stage.ToolTipText = "الجنس";
            // 
            // study_type
            // 
            this.study_type.FillWeight = 58.00577F;
            this.study_type.HeaderText = "الدراسة";
            this.study_type.MinimumWidth = 84;
            this.study_type.Name = "study_type";
            this.study_type.ReadOnly = true;
            this.study_type.ToolTipText = "الدراسة";
            // 
            // exam_no
            // 
            this.exam_no.FillWeight = 69.96207F;
            this.exam_no.HeaderText = "الرقم الامتحاني";
            this.exam_no.MinimumWidth = 8;
            this.exam_no.Name = "exam_no";
            this.exam_no.ReadOnly = true;
            this.exam_no.Visible = false;
            // 
            // branch
            // 
            this.branch.FillWeight = 69.96207F;
            this.branch.HeaderText = "الفرع";
            this.branch.MinimumWidth = 8;
            this.branch.Name = "branch";
            this.branch.ReadOnly = true;
            this.branch.Visible = false;
            // 
            // phone_no
            // 
            this.phone_no.FillWeight = 58.00577F;
            this.phone_no.HeaderText = "الهاتف";
            this.phone_no.MinimumWidth = 8;
            this.phone_no.Name = "phone_no";
            this.phone_no.ReadOnly = true;
            this.phone_no.Visible = false;
            // 
            // CoumnActivationCode
            // 
            this.CoumnActivationCode.HeaderText = "Column1";
            this.CoumnActivationCode.MinimumWidth = 8;
            this.CoumnActivationCode.Name = "CoumnActivationCode";
            this.CoumnActivationCode.ReadOnly = true;
            this.CoumnActivationCode.Visible = false;
            // 
            // id_card
            // 
            this.id_card.HeaderText = "id_Card";
            this.id_card.MinimumWidth = 8;
            this.id_card.Name = "id_card";
            this.id_card.ReadOnly = true;
            this.id_card.Visible = false;
            // 
            // added_date
            // 
            this.added_date.FillWeight = 58.00577F;
            this.added_date.HeaderText = "تاريخ الاضافة";
            this.added_date.MinimumWidth = 8;
            this.added_date.Name = "added_date";
            this.added_date.ReadOnly = true;
            this.added_date.Visible = false;
            // 
            // email
            // 
            this.email.FillWeight = 69.96207F;
            this.email.HeaderText = "اسم المستخدم";
            this.email.MinimumWidth = 8;
            this.email.Name = "email";
            this.email.ReadOnly = true;
            this.email.Visible = false;
            // 
            // ColumnView
            // 
            this.ColumnView.FillWeight = 50F;
            this.ColumnView.HeaderText = "عرض";
            this.ColumnView.Text = "عرض";
            this.ColumnView.UseColumnTextForButtonValue = true;
            this.ColumnView.MinimumWidth = 66;
            this.ColumnView.Name = "ColumnView";
            this.ColumnView.ReadOnly = true;
            this.ColumnView.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.ColumnView.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // ColumnEdit
            // 
            this.ColumnEdit.FillWeight = 50F;
            this.ColumnEdit.HeaderText = "تعديل";
            this.ColumnEdit.Text = "تعديل";
            this.ColumnEdit.UseColumnTextForButtonValue = true;
            this.ColumnEdit.MinimumWidth = 66;
            this.ColumnEdit.Name = "ColumnEdit";
            this.ColumnEdit.ReadOnly = true;
            // 
            // ColumnDelete
            // 
            this.ColumnDelete.FillWeight = 50F;
            this.ColumnDelete.HeaderText = "حذف";
            this.ColumnDelete.Text = "حذف";
            this.ColumnDelete.UseColumnTextForButtonValue = true;
            this.ColumnDelete.MinimumWidth = 66;
            this.ColumnDelete.Name = "ColumnDelete";
            this.ColumnDelete.ReadOnly = true;
            this.ColumnDelete.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.ColumnDelete.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // ColumnExtend
            // 
            this.ColumnExtend.FillWeight = 50F;
            this.ColumnExtend.HeaderText = "تمديد";
            this.ColumnExtend.Text = "تمديد";
            this.ColumnExtend.UseColumnTextForButtonValue = true;
            this.ColumnExtend.MinimumWidth = 66;
            this.ColumnExtend.Name = "ColumnExtend";
            this.ColumnExtend.ReadOnly = true;
            this.ColumnExtend.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.ColumnExtend.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // ColumnInsehab
            // 
            this.ColumnInsehab.HeaderText = "انسحاب";
            this.ColumnInsehab.Text = "انسحاب";
            this.ColumnInsehab.UseColumnTextForButtonValue = true;
            this.ColumnInsehab.MinimumWidth = 78;
            this.ColumnInsehab.Name = "ColumnInsehab";
            this.ColumnInsehab.ReadOnly = true;
            this.ColumnInsehab.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.ColumnInsehab.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.ColumnInsehab.Visible = false;
            // 
            // bunifuImageButton4
            // 
            this.bunifuImageButton4.BackColor = System.Drawing.Color.Transparent;
            this.bunifuImageButton4.Image = ((System.Drawing.Image)(resources.GetObject("bunifuImageButton4.Image")));
            this.bunifuImageButton4.ImageActive = null;
            this.bunifuImageButton4.Location = new System.Drawing.Point(2, 2);
            this.bunifuImageButton4.Margin = new System.Windows.Forms.Padding(2);
            this.bunifuImageButton4.Name = "bunifuImageButton4";
            this.bunifuImageButton4.Size = new System.Drawing.Size(31, 33);
            this.bunifuImageButton4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.bunifuImageButton4.TabIndex = 48;
            this.bunifuImageButton4.TabStop = false;
            this.bunifuImageButton4.Zoom = 10;
            this.bunifuImageButton4.Click += new System.EventHandler(this.bunifuImageButton4_Click);
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.Color.FromArgb(47, 94, 139);
            this.panel2.Controls.Add(this.bunifuImageButton4);
            this.panel2.Controls.Add(this.bunifuCustomLabel1);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(953, 35);
            this.panel2.TabIndex = 53;
            this.panel2.Visible = false;
            this.panel2.Paint += new System.Windows.Forms.PaintEventHandler(this.panel2_Paint);
            // 
            // bunifuCustomLabel1
            // 
            this.bunifuCustomLabel1.AutoSize = true;
            this.bunifuCustomLabel1.Dock = System.Windows.Forms.DockStyle.Right;
            this.bunifuCustomLabel1.Font = new System.Drawing.Font("Changa", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel1.ForeColor = System.Drawing.Color.White;
            this.bunifuCustomLabel1.Location = new System.Drawing.Point(574, 0);
            this.bunifuCustomLabel1.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.bunifuCustomLabel1.Name = "bunifuCustomLabel1";
            this.bunifuCustomLabel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.bunifuCustomLabel1.Size = new System.Drawing.Size(379, 31);
            this.bunifuCustomLabel1.TabIndex = 39;
            this.bunifuCustomLabel1.Text = "البحث عن طالب ( الاسم - الرقم الجامعي - الرقم الامتحاني)";
            // 
            // text_search
            // 
            this.text_search.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.text_search.Font = new System.Drawing.Font("Changa", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.text_search.ForeColor = System.Drawing.Color.FromArgb(0, 64, 64);
            this.text_search.Location = new System.Drawing.Point(194, 15);
            this.text_search.Margin = new System.Windows.Forms.Padding(2, 5, 2, 5);
            this.text_search.Name = "text_search";
            this.text_search.Size = new System.Drawing.Size(665, 37);
            this.text_search.TabIndex = 0;
            this.text_search.TextChanged += new System.EventHandler(this.text_search_TextChanged);
            // 
            // bunifuFlatButton1
            // 
            this.bunifuFlatButton1.Activecolor = System.Drawing.Color.FromArgb(64, 64, 64);
            this.bunifuFlatButton1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)));
            this.bunifuFlatButton1.BackColor = System.Drawing.Color.FromArgb(30, 176, 124);
            this.bunifuFlatButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.bunifuFlatButton1.BorderRadius = 0;
            this.bunifuFlatButton1.ButtonText = "عرض جميع الطلبة ";
            this.bunifuFlatButton1.Cursor = System.Windows.Forms.Cursors.Hand;
            this.bunifuFlatButton1.DisabledColor = System.Drawing.Color.Gray;
            this.bunifuFlatButton1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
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
            this.bunifuFlatButton1.Location = new System.Drawing.Point(12, 12);
            this.bunifuFlatButton1.Margin = new System.Windows.Forms.Padding(5, 8, 5, 8);
            this.bunifuFlatButton1.Name = "bunifuFlatButton1";
            this.bunifuFlatButton1.Normalcolor = System.Drawing.Color.FromArgb(30, 176, 124);
            this.bunifuFlatButton1.OnHovercolor = System.Drawing.Color.CornflowerBlue;
            this.bunifuFlatButton1.OnHoverTextColor = System.Drawing.Color.White;
            this.bunifuFlatButton1.selected = false;
            this.bunifuFlatButton1.Size = new System.Drawing.Size(170, 40);
            this.bunifuFlatButton1.TabIndex = 1;
            this.bunifuFlatButton1.Text = "عرض جميع الطلبة ";
            this.bunifuFlatButton1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.bunifuFlatButton1.Textcolor = System.Drawing.Color.White;
            this.bunifuFlatButton1.TextFont = new System.Drawing.Font("Changa", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton1.Click += new System.EventHandler(this.bunifuFlatButton1_Click);
            // 
            // lblSearchStatus
            // 
            this.lblSearchStatus.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)));
            this.lblSearchStatus.Font = new System.Drawing.Font("Changa Medium", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSearchStatus.Location = new System.Drawing.Point(20, 14);
            this.lblSearchStatus.Name = "lblSearchStatus";
            this.lblSearchStatus.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.lblSearchStatus.Size = new System.Drawing.Size(300, 40);
            this.lblSearchStatus.TabIndex = 54;
            this.lblSearchStatus.Text = "label1";
            this.lblSearchStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.lblSearchStatus.Visible = false;
            // 
            // pageHeader1
            // 
            this.pageHeader1.Controls.Add(this.lblSearchStatus);
            this.pageHeader1.Location = new System.Drawing.Point(0, 0);
            this.pageHeader1.Name = "pageHeader1";
            this.pageHeader1.Size = new System.Drawing.Size(953, 68);
            this.pageHeader1.Subtitle = "بحث حسب الاسم - الرقم الجامعي - الرقم الامتحاني";
            this.pageHeader1.TabIndex = 55;
            this.pageHeader1.Title = "البحث عن طالب";
            // 
            // cardToolbar
            // 
            this.cardToolbar.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cardToolbar.Controls.Add(this.lblSearchCaption);
            this.cardToolbar.Controls.Add(this.text_search);
            this.cardToolbar.Controls.Add(this.bunifuFlatButton1);
            this.cardToolbar.Location = new System.Drawing.Point(16, 84);
            this.cardToolbar.Name = "cardToolbar";
            this.cardToolbar.Padding = new System.Windows.Forms.Padding(12);
            this.cardToolbar.Size = new System.Drawing.Size(921, 64);
            this.cardToolbar.TabIndex = 0;
            // 
            // lblSearchCaption
            // 
            this.lblSearchCaption.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblSearchCaption.ForeColor = System.Drawing.Color.Black;
            this.lblSearchCaption.Location = new System.Drawing.Point(865, 12);
            this.lblSearchCaption.Name = "lblSearchCaption";
            this.lblSearchCaption.Size = new System.Drawing.Size(44, 40);
            this.lblSearchCaption.TabIndex = 56;
            this.lblSearchCaption.Text = "بحث";
            this.lblSearchCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // cardGrid
            // 
            this.cardGrid.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cardGrid.Controls.Add(this.panel1);
            this.cardGrid.Location = new System.Drawing.Point(16, 160);
            this.cardGrid.Name = "cardGrid";
            this.cardGrid.Padding = new System.Windows.Forms.Padding(12);
            this.cardGrid.Size = new System.Drawing.Size(921, 488);
            this.cardGrid.TabIndex = 1;
            // 
            // All_Students
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(9F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.AutoScrollMinSize = new System.Drawing.Size(700, 420);
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(953, 664);
            this.Controls.Add(this.cardGrid);
            this.Controls.Add(this.cardToolbar);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.pageHeader1);
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.818181F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.Name = "All_Students";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = " ";
            this.Load += new System.EventHandler(this.All_Students_Load);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bunifuImageButton4)).EndInit();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.pageHeader1.ResumeLayout(false);
            this.cardToolbar.ResumeLayout(false);
            this.cardToolbar.PerformLayout();
            this.cardGrid.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.Panel panel1;
        private Bunifu.Framework.UI.BunifuCustomDataGrid dataGridView1;
        private Bunifu.Framework.UI.BunifuImageButton bunifuImageButton4;
        private System.Windows.Forms.Panel panel2;
        private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel1;
        private System.Windows.Forms.TextBox text_search;
        private Bunifu.Framework.UI.BunifuFlatButton bunifuFlatButton1;
        private DevExpress.XtraSplashScreen.SplashScreenManager splashScreenManager1;
        private System.Windows.Forms.DataGridViewTextBoxColumn post_id_cell;
        private System.Windows.Forms.DataGridViewTextBoxColumn channal;
        private System.Windows.Forms.DataGridViewTextBoxColumn student_id;
        private System.Windows.Forms.DataGridViewTextBoxColumn student_name;
        private System.Windows.Forms.DataGridViewTextBoxColumn college;
        private System.Windows.Forms.DataGridViewTextBoxColumn department;
        private System.Windows.Forms.DataGridViewTextBoxColumn stage;
        private System.Windows.Forms.DataGridViewTextBoxColumn study_type;
        private System.Windows.Forms.DataGridViewTextBoxColumn exam_no;
        private System.Windows.Forms.DataGridViewTextBoxColumn branch;
        private System.Windows.Forms.DataGridViewTextBoxColumn phone_no;
        private System.Windows.Forms.DataGridViewTextBoxColumn CoumnActivationCode;
        private System.Windows.Forms.DataGridViewTextBoxColumn id_card;
        private System.Windows.Forms.DataGridViewTextBoxColumn added_date;
        private System.Windows.Forms.DataGridViewTextBoxColumn email;
        private System.Windows.Forms.DataGridViewButtonColumn ColumnView;
        private System.Windows.Forms.DataGridViewButtonColumn ColumnEdit;
        private System.Windows.Forms.DataGridViewButtonColumn ColumnDelete;
        private System.Windows.Forms.DataGridViewButtonColumn ColumnExtend;
        private System.Windows.Forms.DataGridViewButtonColumn ColumnInsehab;
        private System.Windows.Forms.Label lblSearchStatus;
        private OBDAREN.PageHeader pageHeader1;
        private OBDAREN.CardPanel cardToolbar;
        private System.Windows.Forms.Label lblSearchCaption;
        private OBDAREN.CardPanel cardGrid;
    }
}
