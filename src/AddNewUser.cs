/*
 * A Windows Forms dialog collects a full name, a user name, a permission level and a password
 * entered twice, checks them, and hands a new user record to a modeller that stores it. When the
 * form loads, the permission combo box is filled with six items whose Value runs from 0 to 5. The
 * click handler reads the selected Value and validates the fields. It then builds a
 * Modeller.User_Modeller, puts it in the shared new_user list and passes that list to addtodb.
 * Outcomes are reported through Toast or MessageDialog.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace OBDAREN
{
	public class AddNewUser : Form
	{
		/// <summary>
		/// Reused on every click: it is cleared first, then at most one record is added.
		/// </summary>
		private ArrayList new_user = new ArrayList();

		private IContainer components = null;

		private ComboBox persmission_drop;

		private TextBox user_nametextBox;

		private TextBox fullname;

		private TextBox new_password;

		private TextBox re_password;

		private Bunifu.Framework.UI.BunifuFlatButton update_button;

		private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel1;

		private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel2;

		private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel3;

		private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel4;

		private Bunifu.Framework.UI.BunifuCustomLabel bunifuCustomLabel5;

		private CardPanel cardMain;

		public AddNewUser()
		{
			this.InitializeComponent();
            // Runs after InitializeComponent, so every control the theme touches already exists.
            Theme.Apply(this);

        }

        private void AddNewUser_Load(object sender, EventArgs e)
		{
			// These name properties of the anonymous items added below, so the box shows Text
			// while the click handler reads Value.
			this.persmission_drop.DisplayMember = "Text";
			this.persmission_drop.ValueMember = "Value";
			this.persmission_drop.Items.Add(new
			{
				Text = "مدير النظام",
				Value = 0
			});
			this.persmission_drop.Items.Add(new
			{
				Text = "اضافة جديد",
				Value = 1
			});
			this.persmission_drop.Items.Add(new
			{
				Text = "تفعيل",
				Value = 2
			});
			this.persmission_drop.Items.Add(new
			{
				Text = "مالية",
				Value = 3
			});
			this.persmission_drop.Items.Add(new
			{
				Text = "مدقق تسجيل",
				Value = 4
			});
			this.persmission_drop.Items.Add(new
			{
				Text = "مستخدم انسحاب",
				Value = 5
			});
		}

		private void update_button_Click(object sender, EventArgs e)
		{
			this.new_user.Clear();
			string full_name = this.fullname.Text;
			string user_name = this.user_nametextBox.Text;
			// Items are anonymous types, so Value is read through dynamic; with no selection this
			// is an empty string, which the next check rejects.
			string persmission = this.persmission_drop.SelectedItem == null ? "" : ((dynamic)this.persmission_drop.SelectedItem).Value.ToString();
			string password = this.new_password.Text;
			string confirm_password = this.re_password.Text;
			if (full_name == "" || user_name == "" || persmission == "" || password == "" || confirm_password == "")
			{
				Toast.Warning("يجب ملئ كافة الحقول");
			}
			else if (password.Length > 5)
			{
				// Only reached for passwords of six or more characters: "abcde" (length 5) gets
				// the length warning, while "abcdef" comes here.
				if (password == confirm_password)
				{
					Modeller.User_Modeller user_Modeller = new Modeller.User_Modeller();
					user_Modeller.name = full_name;
					// The user name field is stored in the email property.
					user_Modeller.email = user_name;
					user_Modeller.password = password;
					user_Modeller.persmission = persmission;
					this.new_user.Add(user_Modeller);
					// addtodb receives the whole list, which holds just this record; a false
					// result shows an error dialog instead of the success toast.
					if (user_Modeller.addtodb(this.new_user))
					{
						Toast.Success("تمت اضافة المستخدم بنجاح");
					}
					else
					{
						MessageDialog.Show("حدث خطا, يرجى اعادة المحاولة");
					}
				}
				else
				{
					Toast.Warning("الرمز السري غير متطابق");
				}
			}
			else
			{
				Toast.Warning("يجب ان يكون الرمز السري اطول من خمسة حروف");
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
			persmission_drop = new ComboBox();
			user_nametextBox = new TextBox();
			fullname = new TextBox();
			new_password = new TextBox();
			re_password = new TextBox();
			update_button = new Bunifu.Framework.UI.BunifuFlatButton();
			bunifuCustomLabel1 = new Bunifu.Framework.UI.BunifuCustomLabel();
			bunifuCustomLabel2 = new Bunifu.Framework.UI.BunifuCustomLabel();
			bunifuCustomLabel3 = new Bunifu.Framework.UI.BunifuCustomLabel();
			bunifuCustomLabel4 = new Bunifu.Framework.UI.BunifuCustomLabel();
			bunifuCustomLabel5 = new Bunifu.Framework.UI.BunifuCustomLabel();
			cardMain = new CardPanel();
			cardMain.SuspendLayout();
			SuspendLayout();
			persmission_drop.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			persmission_drop.BackColor = Color.White;
			persmission_drop.DropDownHeight = 150;
			persmission_drop.DropDownStyle = ComboBoxStyle.DropDownList;
			persmission_drop.Font = new Font("Cairo", 10.8f, FontStyle.Bold, GraphicsUnit.Point, 0);
			persmission_drop.ForeColor = Color.Teal;
			persmission_drop.FormattingEnabled = true;
			persmission_drop.IntegralHeight = false;
			persmission_drop.Location = new Point(20, 116);
			persmission_drop.Name = "persmission_drop";
			persmission_drop.Size = new Size(256, 41);
			persmission_drop.TabIndex = 2;
			user_nametextBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			user_nametextBox.Font = new Font("Cairo", 10.8f, FontStyle.Bold, GraphicsUnit.Point, 0);
			user_nametextBox.ForeColor = Color.FromArgb(0, 64, 64);
			user_nametextBox.Location = new Point(20, 68);
			user_nametextBox.Name = "user_nametextBox";
			user_nametextBox.RightToLeft = RightToLeft.Yes;
			user_nametextBox.Size = new Size(256, 41);
			user_nametextBox.TabIndex = 1;
			fullname.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			fullname.Font = new Font("Cairo", 10.8f, FontStyle.Bold, GraphicsUnit.Point, 0);
			fullname.ForeColor = Color.FromArgb(0, 64, 64);
			fullname.Location = new Point(20, 20);
			fullname.Name = "fullname";
			fullname.RightToLeft = RightToLeft.Yes;
			fullname.Size = new Size(256, 41);
			fullname.TabIndex = 0;
			new_password.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			new_password.Font = new Font("Cairo", 10.8f, FontStyle.Bold, GraphicsUnit.Point, 0);
			new_password.ForeColor = Color.FromArgb(0, 64, 64);
			new_password.Location = new Point(20, 164);
			new_password.Name = "new_password";
			new_password.RightToLeft = RightToLeft.Yes;
			new_password.Size = new Size(256, 41);
			new_password.TabIndex = 3;
			new_password.UseSystemPasswordChar = true;
			re_password.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			re_password.Font = new Font("Cairo", 10.8f, FontStyle.Bold, GraphicsUnit.Point, 0);
			re_password.ForeColor = Color.FromArgb(0, 64, 64);
			re_password.Location = new Point(20, 212);
			re_password.Name = "re_password";
			re_password.RightToLeft = RightToLeft.Yes;
			re_password.Size = new Size(256, 41);
			re_password.TabIndex = 4;
			re_password.UseSystemPasswordChar = true;
			update_button.Activecolor = Color.FromArgb(0, 134, 179);
			update_button.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			update_button.BackColor = Color.Green;
			update_button.BackgroundImageLayout = ImageLayout.Stretch;
			update_button.BorderRadius = 5;
			update_button.ButtonText = "اضافة";
			update_button.Cursor = Cursors.Hand;
			update_button.DisabledColor = Color.Transparent;
			update_button.Font = new Font("Microsoft YaHei", 7.8f, FontStyle.Bold, GraphicsUnit.Point, 0);
			update_button.Iconcolor = Color.White;
			update_button.Iconimage = null;
			update_button.Iconimage_right = null;
			update_button.Iconimage_right_Selected = null;
			update_button.Iconimage_Selected = null;
			update_button.IconMarginLeft = 0;
			update_button.IconMarginRight = 0;
			update_button.IconRightVisible = true;
			update_button.IconRightZoom = 0.0;
			update_button.IconVisible = true;
			update_button.IconZoom = 55.0;
			update_button.IsTab = false;
			update_button.Location = new Point(116, 268);
			update_button.Margin = new Padding(4);
			update_button.Name = "update_button";
			update_button.Normalcolor = Color.Green;
			update_button.OnHovercolor = Color.SeaGreen;
			update_button.OnHoverTextColor = Color.White;
			update_button.RightToLeft = RightToLeft.Yes;
			update_button.selected = true;
			update_button.Size = new Size(160, 40);
			update_button.TabIndex = 5;
			update_button.Text = "اضافة";
			update_button.TextAlign = ContentAlignment.MiddleCenter;
			update_button.Textcolor = Color.White;
			update_button.TextFont = new Font("Cairo", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
			update_button.Click += new EventHandler(update_button_Click);
			bunifuCustomLabel1.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			bunifuCustomLabel1.BackColor = Color.Transparent;
			bunifuCustomLabel1.Font = new Font("Cairo", 10.8f, FontStyle.Bold, GraphicsUnit.Point, 0);
			bunifuCustomLabel1.ForeColor = Color.FromArgb(64, 64, 64);
			bunifuCustomLabel1.Location = new Point(288, 20);
			bunifuCustomLabel1.Name = "bunifuCustomLabel1";
			bunifuCustomLabel1.RightToLeft = RightToLeft.Yes;
			bunifuCustomLabel1.Size = new Size(120, 34);
			bunifuCustomLabel1.TabIndex = 80;
			bunifuCustomLabel1.Text = "الاسم الكامل";
			bunifuCustomLabel1.TextAlign = ContentAlignment.MiddleLeft;
			bunifuCustomLabel2.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			bunifuCustomLabel2.BackColor = Color.Transparent;
			bunifuCustomLabel2.Font = new Font("Cairo", 10.8f, FontStyle.Bold, GraphicsUnit.Point, 0);
			bunifuCustomLabel2.ForeColor = Color.FromArgb(64, 64, 64);
			bunifuCustomLabel2.Location = new Point(288, 68);
			bunifuCustomLabel2.Name = "bunifuCustomLabel2";
			bunifuCustomLabel2.RightToLeft = RightToLeft.Yes;
			bunifuCustomLabel2.Size = new Size(120, 34);
			bunifuCustomLabel2.TabIndex = 81;
			bunifuCustomLabel2.Text = "اسم المستخدم";
			bunifuCustomLabel2.TextAlign = ContentAlignment.MiddleLeft;
			bunifuCustomLabel3.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			bunifuCustomLabel3.BackColor = Color.Transparent;
			bunifuCustomLabel3.Font = new Font("Cairo", 10.8f, FontStyle.Bold, GraphicsUnit.Point, 0);
			bunifuCustomLabel3.ForeColor = Color.FromArgb(64, 64, 64);
			bunifuCustomLabel3.Location = new Point(288, 116);
			bunifuCustomLabel3.Name = "bunifuCustomLabel3";
			bunifuCustomLabel3.RightToLeft = RightToLeft.Yes;
			bunifuCustomLabel3.Size = new Size(120, 34);
			bunifuCustomLabel3.TabIndex = 82;
			bunifuCustomLabel3.Text = "الصلاحية";
			bunifuCustomLabel3.TextAlign = ContentAlignment.MiddleLeft;
			bunifuCustomLabel4.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			bunifuCustomLabel4.BackColor = Color.Transparent;
			bunifuCustomLabel4.Font = new Font("Cairo", 10.8f, FontStyle.Bold, GraphicsUnit.Point, 0);
			bunifuCustomLabel4.ForeColor = Color.FromArgb(64, 64, 64);
			bunifuCustomLabel4.Location = new Point(288, 164);
			bunifuCustomLabel4.Name = "bunifuCustomLabel4";
			bunifuCustomLabel4.RightToLeft = RightToLeft.Yes;
			bunifuCustomLabel4.Size = new Size(120, 34);
			bunifuCustomLabel4.TabIndex = 83;
			bunifuCustomLabel4.Text = "الرمز";
			bunifuCustomLabel4.TextAlign = ContentAlignment.MiddleLeft;
			bunifuCustomLabel5.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			bunifuCustomLabel5.BackColor = Color.Transparent;
			bunifuCustomLabel5.Font = new Font("Cairo", 10.8f, FontStyle.Bold, GraphicsUnit.Point, 0);
			bunifuCustomLabel5.ForeColor = Color.FromArgb(64, 64, 64);
			bunifuCustomLabel5.Location = new Point(288, 212);
			bunifuCustomLabel5.Name = "bunifuCustomLabel5";
			bunifuCustomLabel5.RightToLeft = RightToLeft.Yes;
			bunifuCustomLabel5.Size = new Size(120, 34);
			bunifuCustomLabel5.TabIndex = 84;
			bunifuCustomLabel5.Text = "اعد - الرمز";
			bunifuCustomLabel5.TextAlign = ContentAlignment.MiddleLeft;
			cardMain.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			cardMain.Controls.Add(bunifuCustomLabel5);
			cardMain.Controls.Add(bunifuCustomLabel4);
			cardMain.Controls.Add(bunifuCustomLabel3);
			cardMain.Controls.Add(bunifuCustomLabel2);
			cardMain.Controls.Add(bunifuCustomLabel1);
			cardMain.Controls.Add(persmission_drop);
			cardMain.Controls.Add(user_nametextBox);
			cardMain.Controls.Add(fullname);
			cardMain.Controls.Add(new_password);
			cardMain.Controls.Add(re_password);
			cardMain.Controls.Add(update_button);
			cardMain.Location = new Point(16, 16);
			cardMain.Name = "cardMain";
			cardMain.Padding = new Padding(20);
			cardMain.Size = new Size(428, 328);
			cardMain.TabIndex = 0;
			AutoScaleDimensions = new SizeF(6f, 13f);
			AutoScaleMode = AutoScaleMode.Font;
			BackColor = Color.White;
			ClientSize = new Size(460, 360);
			Controls.Add(cardMain);
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "AddNewUser";
			RightToLeft = RightToLeft.Yes;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterScreen;
			Text = "اضافة مستخدم جديد";
			base.Load += new EventHandler(AddNewUser_Load);
			cardMain.ResumeLayout(false);
			cardMain.PerformLayout();
			ResumeLayout(false);
		}
	}
}
