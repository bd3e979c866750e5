using Bunifu.Framework.UI;
using OBDAREN.Modeller;
using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace OBDAREN
{
	public class withdrawstudents : Form
	{
		private int loadRequest;

		private ArrayList vip_arraylist = new ArrayList();

		private ArrayList all_students = new ArrayList();

		private string user_id = "";

		private IContainer components;

		private BunifuFlatButton bunifuFlatButton1;

		private TextBox text_search;

		private Panel panel1;

		private BunifuCustomDataGrid dataGridView1;

		private DataGridViewTextBoxColumn post_id_cell;

		private DataGridViewTextBoxColumn student_id;

		private DataGridViewTextBoxColumn student_name;

		private DataGridViewTextBoxColumn department;

		private DataGridViewTextBoxColumn stage;

		private DataGridViewTextBoxColumn study_type;

		private DataGridViewTextBoxColumn exam_no;

		private DataGridViewTextBoxColumn branch;

		private DataGridViewTextBoxColumn phone_no;

		private DataGridViewTextBoxColumn added_date;

		private DataGridViewTextBoxColumn email;

		private BunifuCustomLabel bunifuCustomLabel3;

		private BunifuImageButton bunifuImageButton4;

		private Panel panel2;

		private BunifuCustomLabel bunifuCustomLabel1;

		private PageHeader pageHeader1;

		private CardPanel cardToolbar;

		private Label lblSearchCaption;

		private CardPanel cardGrid;

		public withdrawstudents(string user_id)
		{
			this.InitializeComponent();
			Theme.Apply(this);
			GridFooter.Attach(this.cardGrid, this.dataGridView1).AddAction("تصدير Excel", delegate
			{
				Export.GridToExcel(this.dataGridView1, "الطلبة المنسحبين");
			});
			Theme.StyleButton(this.bunifuFlatButton1, ButtonKind.Primary);
			this.user_id = user_id;
		}

		private void bunifuImageButton4_Click(object sender, EventArgs e)
		{
			Control parent = ((Control)sender).Parent.Parent.Parent;
			parent.Visible = false;
			parent.Dispose();
		}

		private async void bunifuFlatButton1_Click(object sender, EventArgs e)
		{
            this.dataGridView1.Rows.Clear();
			this.dataGridView1.Refresh();
			this.all_students.Clear();
			students_modeller smm = new students_modeller();
			try
			{
                ArrayList found;
				this.loadRequest++;
				int request = this.loadRequest;
                found = await Background.Run(() => smm.monsahebeen());
				if (request != this.loadRequest || this.IsDisposed)
				{
					return;
				}
                this.dataGridView1.Rows.Clear();
				this.all_students = found;
			}
			catch (Exception)
			{
				MessageDialog.Show("هناك مشكلة في الاتصال مع السيرفر");
				return;
			}
			for (int i = 0; i < this.all_students.Count; i++)
			{
				this.dataGridView1.Rows.Add(new object[]
				{
					((students_modeller)this.all_students[i]).s_id,
					((students_modeller)this.all_students[i]).student_id,
					((students_modeller)this.all_students[i]).full_name,
					((students_modeller)this.all_students[i]).department_name,
					((students_modeller)this.all_students[i]).stage,
					((students_modeller)this.all_students[i]).study_type,
					((students_modeller)this.all_students[i]).exam_no,
					((students_modeller)this.all_students[i]).branch,
					((students_modeller)this.all_students[i]).phone,
					((students_modeller)this.all_students[i]).date,
					((students_modeller)this.all_students[i]).user_name
				});
			}
		}

		private void text_search_TextChanged(object sender, EventArgs e)
		{
			if (this.text_search.Text.Length > 2)
			{
				this.load_data(this.text_search.Text);
			}
		}

		public async void load_data(string keyword)
		{
            this.dataGridView1.Rows.Clear();
			this.dataGridView1.Refresh();
			this.all_students.Clear();
			students_modeller smm = new students_modeller();
			try
			{
                ArrayList found;
				this.loadRequest++;
				int request = this.loadRequest;
                found = await Background.Run(() => smm.insehab_live_search(keyword));
				if (request != this.loadRequest || this.IsDisposed)
				{
					return;
				}
                this.dataGridView1.Rows.Clear();
				this.all_students = found;
			}
			catch (Exception)
			{
				MessageDialog.Show("هناك مشكلة في الاتصال مع السيرفر");
				return;
			}
			for (int i = 0; i < this.all_students.Count; i++)
			{
				this.dataGridView1.Rows.Add(new object[]
				{
					((students_modeller)this.all_students[i]).s_id,
					((students_modeller)this.all_students[i]).student_id,
					((students_modeller)this.all_students[i]).full_name,
					((students_modeller)this.all_students[i]).department_name,
					((students_modeller)this.all_students[i]).stage,
					((students_modeller)this.all_students[i]).study_type,
					((students_modeller)this.all_students[i]).exam_no,
					((students_modeller)this.all_students[i]).branch,
					((students_modeller)this.all_students[i]).phone,
					((students_modeller)this.all_students[i]).date,
					((students_modeller)this.all_students[i]).user_name
				});
                if (((students_modeller)this.all_students[i]).activation == "1")
                {
                    Theme.ToneRow(this.dataGridView1.Rows[i], RowTone.Success);
                }
			}
		}

		private void dataGridView1_CellContentClick(object sender, DataGridViewCellEventArgs e)
		{
			if (!(((DataGridView)sender).Columns[e.ColumnIndex] is DataGridViewButtonColumn))
			{
				return;
			}
			if (e.RowIndex < 0)
			{
				return;
			}
			if (e.ColumnIndex != 11)
			{
				return;
			}
			string s_id = this.dataGridView1.CurrentRow.Cells[0].Value.ToString();
			string name = this.dataGridView1.CurrentRow.Cells[2].Value.ToString();
			DialogResult dialogResult = MessageDialog.Show("هل انت متاكد من الغاء انسحاب الطالب : " + name, "!!! انتباه", MessageBoxButtons.YesNo);
			if (dialogResult == DialogResult.Yes)
			{
				this.vip_arraylist.Clear();
				msg msg = new msg();
				msg.ShowDialog();
				string password = msg.TextBox1.Text;
				if (password != "")
				{
					vip_modeller vip_modeller = new vip_modeller();
					this.vip_arraylist = vip_modeller.get_vip_user(password);
					if (this.vip_arraylist.Count > 0)
					{
						if (password == ((vip_modeller)this.vip_arraylist[0]).password)
						{
							int num = 0;
							students_modeller students_modeller = new students_modeller();
							num = students_modeller.remove_insehab_student(s_id, 0, this.user_id);
							if (num == 0)
							{
								MessageDialog.Show("حدث خطا يرجى الاتصال بتكنولوجيا المعلومات");
								return;
							}
							if (num == 2)
							{
								Toast.Success("تمت عملية الغاء الانسحاب بنجاح");
								if (this.text_search.Text.Length > 2)
								{
									this.load_data(this.text_search.Text);
									return;
								}
								this.load_data("");
							}
						}
					}
					else
					{
						MessageDialog.Show("الرمز السري خطأ");
					}
				}
			}
			else if (dialogResult == DialogResult.No)
			{
				Toast.Warning("تم الغاء العملية");
			}
		}

		private void withdrawstudents_Load(object sender, EventArgs e)
		{
			DataGridViewButtonColumn dataGridViewButtonColumn = new DataGridViewButtonColumn();
			this.dataGridView1.Columns.Add(dataGridViewButtonColumn);
			dataGridViewButtonColumn.HeaderText = "الغاء الانسحاب";
			dataGridViewButtonColumn.Name = "withdraw";
			dataGridViewButtonColumn.Text = "الغاء";
			dataGridViewButtonColumn.UseColumnTextForButtonValue = true;
			dataGridViewButtonColumn.MinimumWidth = 110;
		}

		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			DataGridViewCellStyle dataGridViewCellStyle = new DataGridViewCellStyle();
			DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
			DataGridViewCellStyle dataGridViewCellStyle3 = new DataGridViewCellStyle();
			DataGridViewCellStyle dataGridViewCellStyle4 = new DataGridViewCellStyle();
			ComponentResourceManager componentResourceManager = new ComponentResourceManager(typeof(withdrawstudents));
			this.bunifuFlatButton1 = new BunifuFlatButton();
			this.text_search = new TextBox();
			this.panel1 = new Panel();
			this.dataGridView1 = new BunifuCustomDataGrid();
			this.post_id_cell = new DataGridViewTextBoxColumn();
			this.student_id = new DataGridViewTextBoxColumn();
			this.student_name = new DataGridViewTextBoxColumn();
			this.department = new DataGridViewTextBoxColumn();
			this.stage = new DataGridViewTextBoxColumn();
			this.study_type = new DataGridViewTextBoxColumn();
			this.exam_no = new DataGridViewTextBoxColumn();
			this.branch = new DataGridViewTextBoxColumn();
			this.phone_no = new DataGridViewTextBoxColumn();
			this.added_date = new DataGridViewTextBoxColumn();
			this.email = new DataGridViewTextBoxColumn();
			this.bunifuCustomLabel3 = new BunifuCustomLabel();
			this.bunifuImageButton4 = new BunifuImageButton();
			this.panel2 = new Panel();
			this.bunifuCustomLabel1 = new BunifuCustomLabel();
			this.pageHeader1 = new PageHeader();
			this.cardToolbar = new CardPanel();
			this.lblSearchCaption = new Label();
			this.cardGrid = new CardPanel();
			this.panel1.SuspendLayout();
			((ISupportInitialize)this.dataGridView1).BeginInit();
			((ISupportInitialize)this.bunifuImageButton4).BeginInit();
			this.panel2.SuspendLayout();
			this.cardToolbar.SuspendLayout();
			this.cardGrid.SuspendLayout();
			base.SuspendLayout();
			this.bunifuFlatButton1.Activecolor = Color.FromArgb(64, 64, 64);
			this.bunifuFlatButton1.Anchor = (AnchorStyles.Top | AnchorStyles.Left);
			this.bunifuFlatButton1.BackColor = Color.FromArgb(234, 149, 61);
			this.bunifuFlatButton1.BackgroundImageLayout = ImageLayout.Stretch;
			this.bunifuFlatButton1.BorderRadius = 0;
			this.bunifuFlatButton1.ButtonText = "جميع المنسحبين";
			this.bunifuFlatButton1.Cursor = Cursors.Hand;
			this.bunifuFlatButton1.DisabledColor = Color.Gray;
			this.bunifuFlatButton1.Font = new Font("Microsoft Sans Serif", 9.818181f, FontStyle.Bold);
			this.bunifuFlatButton1.Iconcolor = Color.Transparent;
			this.bunifuFlatButton1.Iconimage = null;
			this.bunifuFlatButton1.Iconimage_right = null;
			this.bunifuFlatButton1.Iconimage_right_Selected = null;
			this.bunifuFlatButton1.Iconimage_Selected = null;
			this.bunifuFlatButton1.IconMarginLeft = 0;
			this.bunifuFlatButton1.IconMarginRight = 0;
			this.bunifuFlatButton1.IconRightVisible = true;
			this.bunifuFlatButton1.IconRightZoom = 0.0;
			this.bunifuFlatButton1.IconVisible = true;
			this.bunifuFlatButton1.IconZoom = 90.0;
			this.bunifuFlatButton1.IsTab = false;
			this.bunifuFlatButton1.Location = new Point(12, 12);
			this.bunifuFlatButton1.Margin = new Padding(6, 9, 6, 9);
			this.bunifuFlatButton1.Name = "bunifuFlatButton1";
			this.bunifuFlatButton1.Normalcolor = Color.FromArgb(234, 149, 61);
			this.bunifuFlatButton1.OnHovercolor = Color.FromArgb(61, 163, 234);
			this.bunifuFlatButton1.OnHoverTextColor = Color.White;
			this.bunifuFlatButton1.selected = false;
			this.bunifuFlatButton1.Size = new Size(190, 40);
			this.bunifuFlatButton1.TabIndex = 1;
			this.bunifuFlatButton1.Text = "جميع المنسحبين";
			this.bunifuFlatButton1.TextAlign = ContentAlignment.MiddleCenter;
			this.bunifuFlatButton1.Textcolor = Color.White;
			this.bunifuFlatButton1.TextFont = new Font("Microsoft Sans Serif", 11.12727f, FontStyle.Bold);
			this.bunifuFlatButton1.Click += new EventHandler(this.bunifuFlatButton1_Click);
			this.text_search.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			this.text_search.Font = new Font("Microsoft Sans Serif", 11.12727f, FontStyle.Bold);
			this.text_search.ForeColor = Color.FromArgb(0, 64, 64);
			this.text_search.Location = new Point(214, 15);
			this.text_search.Margin = new Padding(3, 5, 3, 5);
			this.text_search.Name = "text_search";
			this.text_search.Size = new Size(645, 33);
			this.text_search.TabIndex = 0;
			this.text_search.TextChanged += new EventHandler(this.text_search_TextChanged);
			this.panel1.Controls.Add(this.dataGridView1);
			this.panel1.Dock = DockStyle.Fill;
			this.panel1.Font = new Font("Microsoft Sans Serif", 9.818181f, FontStyle.Bold, GraphicsUnit.Point, 0);
			this.panel1.Location = new Point(12, 12);
			this.panel1.Margin = new Padding(5, 6, 5, 6);
			this.panel1.Name = "panel1";
			this.panel1.Size = new Size(897, 464);
			this.panel1.TabIndex = 54;
			this.dataGridView1.AllowUserToAddRows = false;
			this.dataGridView1.AllowUserToDeleteRows = false;
			dataGridViewCellStyle.BackColor = Color.White;
			dataGridViewCellStyle.Font = new Font("Microsoft Sans Serif", 9.818181f, FontStyle.Bold, GraphicsUnit.Point, 0);
			this.dataGridView1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle;
			this.dataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
			this.dataGridView1.BackgroundColor = Color.WhiteSmoke;
			this.dataGridView1.BorderStyle = BorderStyle.None;
			this.dataGridView1.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None;
			dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleRight;
			dataGridViewCellStyle2.BackColor = Color.Gray;
			dataGridViewCellStyle2.Font = new Font("Microsoft Sans Serif", 9.818181f, FontStyle.Bold, GraphicsUnit.Point, 0);
			dataGridViewCellStyle2.ForeColor = Color.White;
			dataGridViewCellStyle2.SelectionBackColor = Color.FromArgb(174, 193, 213);
			dataGridViewCellStyle2.SelectionForeColor = SystemColors.HighlightText;
			dataGridViewCellStyle2.WrapMode = DataGridViewTriState.True;
			this.dataGridView1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
			this.dataGridView1.ColumnHeadersHeight = 65;
			this.dataGridView1.Columns.AddRange(new DataGridViewColumn[]
			{
				this.post_id_cell,
				this.student_id,
				this.student_name,
				this.department,
				this.stage,
				this.study_type,
				this.exam_no,
				this.branch,
				this.phone_no,
				this.added_date,
				this.email
			});
			dataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle3.BackColor = Color.White;
			dataGridViewCellStyle3.Font = new Font("Microsoft Sans Serif", 9.818181f, FontStyle.Bold, GraphicsUnit.Point, 0);
			dataGridViewCellStyle3.ForeColor = Color.FromArgb(64, 64, 64);
			dataGridViewCellStyle3.SelectionBackColor = Color.SkyBlue;
			dataGridViewCellStyle3.SelectionForeColor = Color.FromArgb(64, 64, 64);
			dataGridViewCellStyle3.WrapMode = DataGridViewTriState.False;
			this.dataGridView1.DefaultCellStyle = dataGridViewCellStyle3;
			this.dataGridView1.Dock = DockStyle.Fill;
			this.dataGridView1.DoubleBuffered = true;
			this.dataGridView1.EnableHeadersVisualStyles = false;
			this.dataGridView1.GridColor = Color.FromArgb(192, 192, 0);
			this.dataGridView1.HeaderBgColor = Color.Gray;
			this.dataGridView1.HeaderForeColor = Color.White;
			this.dataGridView1.ImeMode = ImeMode.Katakana;
			this.dataGridView1.Location = new Point(0, 0);
			this.dataGridView1.Margin = new Padding(5, 6, 5, 6);
			this.dataGridView1.Name = "dataGridView1";
			this.dataGridView1.ReadOnly = true;
			this.dataGridView1.RightToLeft = RightToLeft.Yes;
			this.dataGridView1.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken;
			dataGridViewCellStyle4.Alignment = DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle4.BackColor = Color.White;
			dataGridViewCellStyle4.Font = new Font("Microsoft Sans Serif", 9.818181f, FontStyle.Bold, GraphicsUnit.Point, 0);
			dataGridViewCellStyle4.ForeColor = SystemColors.WindowText;
			dataGridViewCellStyle4.SelectionBackColor = Color.SkyBlue;
			dataGridViewCellStyle4.SelectionForeColor = SystemColors.HighlightText;
			dataGridViewCellStyle4.WrapMode = DataGridViewTriState.True;
			this.dataGridView1.RowHeadersDefaultCellStyle = dataGridViewCellStyle4;
			this.dataGridView1.RowHeadersVisible = false;
			this.dataGridView1.RowHeadersWidth = 62;
			this.dataGridView1.RowTemplate.DividerHeight = 1;
			this.dataGridView1.RowTemplate.Height = 30;
			this.dataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect;
			this.dataGridView1.Size = new Size(897, 464);
			this.dataGridView1.TabIndex = 2;
			this.dataGridView1.CellContentClick += new DataGridViewCellEventHandler(this.dataGridView1_CellContentClick);
			this.post_id_cell.FillWeight = 50f;
			this.post_id_cell.HeaderText = "ت";
			this.post_id_cell.MaxInputLength = 0;
			this.post_id_cell.MinimumWidth = 36;
			this.post_id_cell.Name = "post_id_cell";
			this.post_id_cell.ReadOnly = true;
			this.student_id.HeaderText = "رقم الطالب";
			this.student_id.MinimumWidth = 86;
			this.student_id.Name = "student_id";
			this.student_id.ReadOnly = true;
			this.student_name.FillWeight = 165.8206f;
			this.student_name.HeaderText = "اسم الطالب";
			this.student_name.MinimumWidth = 130;
			this.student_name.Name = "student_name";
			this.student_name.ReadOnly = true;
			this.student_name.ToolTipText = "اسم الطالب";
			this.department.FillWeight = 82.91032f;
			this.department.HeaderText = "القسم";
			this.department.MinimumWidth = 76;
			this.department.Name = "department";
			this.department.ReadOnly = true;
			this.department.ToolTipText = "القسم";
			this.stage.FillWeight = 82.91032f;
			this.stage.HeaderText = "المرحلة";
			this.stage.MinimumWidth = 70;
			this.stage.Name = "stage";
			this.stage.ReadOnly = true;
			this.stage.ToolTipText = "المرحلة";
			this.study_type.FillWeight = 82.91032f;
			this.study_type.HeaderText = "نوع الدراسة";
			this.study_type.MinimumWidth = 90;
			this.study_type.Name = "study_type";
			this.study_type.ReadOnly = true;
			this.study_type.ToolTipText = "الدراسة";
			this.exam_no.HeaderText = "الرقم الامتحاني";
			this.exam_no.MinimumWidth = 108;
			this.exam_no.Name = "exam_no";
			this.exam_no.ReadOnly = true;
			this.branch.HeaderText = "الفرع";
			this.branch.MinimumWidth = 60;
			this.branch.Name = "branch";
			this.branch.ReadOnly = true;
			this.phone_no.FillWeight = 82.91032f;
			this.phone_no.HeaderText = "رقم الهاتف";
			this.phone_no.MinimumWidth = 90;
			this.phone_no.Name = "phone_no";
			this.phone_no.ReadOnly = true;
			this.added_date.FillWeight = 82.91032f;
			this.added_date.HeaderText = "تاريخ الانسحاب";
			this.added_date.MinimumWidth = 108;
			this.added_date.Name = "added_date";
			this.added_date.ReadOnly = true;
			this.email.HeaderText = "اسم الموظف";
			this.email.MinimumWidth = 104;
			this.email.Name = "email";
			this.email.ReadOnly = true;
			this.bunifuCustomLabel3.AutoSize = true;
			this.bunifuCustomLabel3.Dock = DockStyle.Right;
			this.bunifuCustomLabel3.Font = new Font("Microsoft Sans Serif", 11.12727f, FontStyle.Bold, GraphicsUnit.Point, 0);
			this.bunifuCustomLabel3.ForeColor = Color.White;
			this.bunifuCustomLabel3.Location = new Point(802, 0);
			this.bunifuCustomLabel3.Margin = new Padding(2, 0, 2, 0);
			this.bunifuCustomLabel3.Name = "bunifuCustomLabel3";
			this.bunifuCustomLabel3.RightToLeft = RightToLeft.Yes;
			this.bunifuCustomLabel3.Size = new Size(151, 29);
			this.bunifuCustomLabel3.TabIndex = 39;
			this.bunifuCustomLabel3.Text = "الطلبة المنسحبين";
			this.bunifuImageButton4.BackColor = Color.Transparent;
			this.bunifuImageButton4.Image = (Image)componentResourceManager.GetObject("bunifuImageButton4.Image");
			this.bunifuImageButton4.ImageActive = null;
			this.bunifuImageButton4.Location = new Point(2, 2);
			this.bunifuImageButton4.Margin = new Padding(2);
			this.bunifuImageButton4.Name = "bunifuImageButton4";
			this.bunifuImageButton4.Size = new Size(31, 33);
			this.bunifuImageButton4.SizeMode = PictureBoxSizeMode.Zoom;
			this.bunifuImageButton4.TabIndex = 59;
			this.bunifuImageButton4.TabStop = false;
			this.bunifuImageButton4.Zoom = 10;
			this.bunifuImageButton4.Click += new EventHandler(this.bunifuImageButton4_Click);
			this.panel2.BackColor = Color.FromArgb(61, 146, 234);
			this.panel2.Controls.Add(this.bunifuCustomLabel1);
			this.panel2.Controls.Add(this.bunifuImageButton4);
			this.panel2.Controls.Add(this.bunifuCustomLabel3);
			this.panel2.Dock = DockStyle.Top;
			this.panel2.Location = new Point(0, 0);
			this.panel2.Name = "panel2";
			this.panel2.Size = new Size(953, 35);
			this.panel2.TabIndex = 60;
			this.panel2.Visible = false;
			this.bunifuCustomLabel1.AutoSize = true;
			this.bunifuCustomLabel1.Font = new Font("Microsoft Sans Serif", 11.12727f, FontStyle.Bold, GraphicsUnit.Point, 0);
			this.bunifuCustomLabel1.ForeColor = Color.White;
			this.bunifuCustomLabel1.Location = new Point(267, 1);
			this.bunifuCustomLabel1.Margin = new Padding(2, 0, 2, 0);
			this.bunifuCustomLabel1.Name = "bunifuCustomLabel1";
			this.bunifuCustomLabel1.RightToLeft = RightToLeft.Yes;
			this.bunifuCustomLabel1.Size = new Size(503, 29);
			this.bunifuCustomLabel1.TabIndex = 60;
			this.bunifuCustomLabel1.Text = "البحث عن طالب ( الاسم - الرقم الجامعي - الرقم الامتحاني)";
			this.pageHeader1.Location = new Point(0, 0);
			this.pageHeader1.Name = "pageHeader1";
			this.pageHeader1.Size = new Size(953, 68);
			this.pageHeader1.Subtitle = "بحث حسب الاسم - الرقم الجامعي - الرقم الامتحاني";
			this.pageHeader1.TabIndex = 61;
			this.pageHeader1.Title = "الطلبة المنسحبين";
			this.cardToolbar.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			this.cardToolbar.Controls.Add(this.lblSearchCaption);
			this.cardToolbar.Controls.Add(this.text_search);
			this.cardToolbar.Controls.Add(this.bunifuFlatButton1);
			this.cardToolbar.Location = new Point(16, 84);
			this.cardToolbar.Name = "cardToolbar";
			this.cardToolbar.Padding = new Padding(12);
			this.cardToolbar.Size = new Size(921, 64);
			this.cardToolbar.TabIndex = 0;
			this.lblSearchCaption.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
			this.lblSearchCaption.Font = new Font("Microsoft Sans Serif", 9.818181f, FontStyle.Bold, GraphicsUnit.Point, 0);
			this.lblSearchCaption.ForeColor = Color.Black;
			this.lblSearchCaption.Location = new Point(865, 12);
			this.lblSearchCaption.Name = "lblSearchCaption";
			this.lblSearchCaption.Size = new Size(44, 40);
			this.lblSearchCaption.TabIndex = 62;
			this.lblSearchCaption.Text = "بحث";
			this.lblSearchCaption.TextAlign = ContentAlignment.MiddleLeft;
			this.cardGrid.Anchor = (AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
			this.cardGrid.Controls.Add(this.panel1);
			this.cardGrid.Location = new Point(16, 160);
			this.cardGrid.Name = "cardGrid";
			this.cardGrid.Padding = new Padding(12);
			this.cardGrid.Size = new Size(921, 488);
			this.cardGrid.TabIndex = 1;
			base.AutoScaleDimensions = new SizeF(15f, 29f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.AutoScroll = true;
			this.AutoScrollMinSize = new Size(700, 420);
			this.BackColor = Color.White;
			base.ClientSize = new Size(953, 664);
			base.Controls.Add(this.cardGrid);
			base.Controls.Add(this.cardToolbar);
			base.Controls.Add(this.panel2);
			base.Controls.Add(this.pageHeader1);
			this.Font = new Font("Microsoft Sans Serif", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
			this.FormBorderStyle = FormBorderStyle.None;
			this.Margin = new Padding(5, 7, 5, 7);
			base.Name = "withdrawstudents";
			this.RightToLeft = RightToLeft.Yes;
			base.StartPosition = FormStartPosition.CenterParent;
			base.Load += new EventHandler(this.withdrawstudents_Load);
			this.panel1.ResumeLayout(false);
			((ISupportInitialize)this.dataGridView1).EndInit();
			((ISupportInitialize)this.bunifuImageButton4).EndInit();
			this.panel2.ResumeLayout(false);
			this.panel2.PerformLayout();
			this.cardToolbar.ResumeLayout(false);
			this.cardToolbar.PerformLayout();
			this.cardGrid.ResumeLayout(false);
			base.ResumeLayout(false);
		}
	}
}
