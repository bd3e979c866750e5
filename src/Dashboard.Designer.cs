namespace OBDAREN
{
    partial class Dashboard
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Dashboard));
            this.bunifuImageButton4 = new Bunifu.Framework.UI.BunifuImageButton();
            this.pageHeader = new OBDAREN.PageHeader();
            this.flowCards = new System.Windows.Forms.FlowLayoutPanel();
            this.panelAddedTotal = new OBDAREN.CardPanel();
            this.lblAddedTotalDesc = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.lblAddedTotal = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.panelAddedToday = new OBDAREN.CardPanel();
            this.lblAddedTodayDesc = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.lblAddedToday = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.panelUpdated = new OBDAREN.CardPanel();
            this.lblUpdatedDesc = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.lblUpdated = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.panelActivated = new OBDAREN.CardPanel();
            this.lblActivatedDesc = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.lblActivated = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.panelVerified = new OBDAREN.CardPanel();
            this.lblVerifiedDesc = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.lblVerified = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.panelAvgPerDay = new OBDAREN.CardPanel();
            this.lblAvgPerDayDesc = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.lblAvgPerDay = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.panelTotalRecords = new OBDAREN.CardPanel();
            this.lblTotalRecordsDesc = new Bunifu.Framework.UI.BunifuCustomLabel();
            this.lblTotalRecords = new Bunifu.Framework.UI.BunifuCustomLabel();
            ((System.ComponentModel.ISupportInitialize)(this.bunifuImageButton4)).BeginInit();
            this.flowCards.SuspendLayout();
            this.panelAddedTotal.SuspendLayout();
            this.panelAddedToday.SuspendLayout();
            this.panelUpdated.SuspendLayout();
            this.panelActivated.SuspendLayout();
            this.panelVerified.SuspendLayout();
            this.panelAvgPerDay.SuspendLayout();
            this.panelTotalRecords.SuspendLayout();
            this.SuspendLayout();
            // 
            // bunifuImageButton4
            // 
            this.bunifuImageButton4.BackColor = System.Drawing.Color.Transparent;
            this.bunifuImageButton4.Image = ((System.Drawing.Image)(resources.GetObject("bunifuImageButton4.Image")));
            this.bunifuImageButton4.ImageActive = null;
            this.bunifuImageButton4.Location = new System.Drawing.Point(2, 3);
            this.bunifuImageButton4.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
            this.bunifuImageButton4.Name = "bunifuImageButton4";
            this.bunifuImageButton4.Size = new System.Drawing.Size(23, 25);
            this.bunifuImageButton4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.bunifuImageButton4.TabIndex = 72;
            this.bunifuImageButton4.TabStop = false;
            this.bunifuImageButton4.Visible = false;
            this.bunifuImageButton4.Zoom = 10;
            this.bunifuImageButton4.Click += new System.EventHandler(this.bunifuImageButton4_Click);
            // 
            // pageHeader
            // 
            this.pageHeader.Dock = System.Windows.Forms.DockStyle.Top;
            this.pageHeader.Location = new System.Drawing.Point(0, 0);
            this.pageHeader.Name = "pageHeader";
            this.pageHeader.Size = new System.Drawing.Size(818, 68);
            this.pageHeader.Subtitle = "ملخص نشاطك في نظام القبول";
            this.pageHeader.TabIndex = 80;
            this.pageHeader.Title = "لوحة المعلومات";
            // 
            // flowCards
            // 
            this.flowCards.AutoScroll = true;
            this.flowCards.Controls.Add(this.panelAddedTotal);
            this.flowCards.Controls.Add(this.panelAddedToday);
            this.flowCards.Controls.Add(this.panelUpdated);
            this.flowCards.Controls.Add(this.panelActivated);
            this.flowCards.Controls.Add(this.panelVerified);
            this.flowCards.Controls.Add(this.panelAvgPerDay);
            this.flowCards.Controls.Add(this.panelTotalRecords);
            this.flowCards.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flowCards.Location = new System.Drawing.Point(0, 68);
            this.flowCards.Name = "flowCards";
            this.flowCards.Padding = new System.Windows.Forms.Padding(8, 10, 8, 8);
            this.flowCards.Size = new System.Drawing.Size(818, 569);
            this.flowCards.TabIndex = 81;
            // 
            // panelAddedTotal
            // 
            this.panelAddedTotal.Accent = System.Drawing.Color.FromArgb(((int)(((byte)(22)))), ((int)(((byte)(163)))), ((int)(((byte)(74)))));
            this.panelAddedTotal.Controls.Add(this.lblAddedTotalDesc);
            this.panelAddedTotal.Controls.Add(this.lblAddedTotal);
            this.panelAddedTotal.Location = new System.Drawing.Point(540, 18);
            this.panelAddedTotal.Margin = new System.Windows.Forms.Padding(8);
            this.panelAddedTotal.Name = "panelAddedTotal";
            this.panelAddedTotal.Size = new System.Drawing.Size(250, 118);
            this.panelAddedTotal.TabIndex = 73;
            // 
            // lblAddedTotalDesc
            // 
            this.lblAddedTotalDesc.BackColor = System.Drawing.Color.Transparent;
            this.lblAddedTotalDesc.Font = new System.Drawing.Font("Cairo", 9.5F);
            this.lblAddedTotalDesc.ForeColor = System.Drawing.Color.DarkGray;
            this.lblAddedTotalDesc.Location = new System.Drawing.Point(14, 72);
            this.lblAddedTotalDesc.Name = "lblAddedTotalDesc";
            this.lblAddedTotalDesc.Size = new System.Drawing.Size(216, 28);
            this.lblAddedTotalDesc.TabIndex = 1;
            this.lblAddedTotalDesc.Text = "إجمالي السجلات المضافة";
            this.lblAddedTotalDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblAddedTotal
            // 
            this.lblAddedTotal.BackColor = System.Drawing.Color.Transparent;
            this.lblAddedTotal.Font = new System.Drawing.Font("Cairo", 24F, System.Drawing.FontStyle.Bold);
            this.lblAddedTotal.ForeColor = System.Drawing.Color.Green;
            this.lblAddedTotal.Location = new System.Drawing.Point(14, 14);
            this.lblAddedTotal.Name = "lblAddedTotal";
            this.lblAddedTotal.Size = new System.Drawing.Size(216, 56);
            this.lblAddedTotal.TabIndex = 0;
            this.lblAddedTotal.Text = "0";
            this.lblAddedTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // panelAddedToday
            // 
            this.panelAddedToday.Accent = System.Drawing.Color.FromArgb(((int)(((byte)(37)))), ((int)(((byte)(99)))), ((int)(((byte)(235)))));
            this.panelAddedToday.Controls.Add(this.lblAddedTodayDesc);
            this.panelAddedToday.Controls.Add(this.lblAddedToday);
            this.panelAddedToday.Location = new System.Drawing.Point(274, 18);
            this.panelAddedToday.Margin = new System.Windows.Forms.Padding(8);
            this.panelAddedToday.Name = "panelAddedToday";
            this.panelAddedToday.Size = new System.Drawing.Size(250, 118);
            this.panelAddedToday.TabIndex = 74;
            // 
            // lblAddedTodayDesc
            // 
            this.lblAddedTodayDesc.BackColor = System.Drawing.Color.Transparent;
            this.lblAddedTodayDesc.Font = new System.Drawing.Font("Cairo", 9.5F);
            this.lblAddedTodayDesc.ForeColor = System.Drawing.Color.DarkGray;
            this.lblAddedTodayDesc.Location = new System.Drawing.Point(14, 72);
            this.lblAddedTodayDesc.Name = "lblAddedTodayDesc";
            this.lblAddedTodayDesc.Size = new System.Drawing.Size(216, 28);
            this.lblAddedTodayDesc.TabIndex = 1;
            this.lblAddedTodayDesc.Text = "المضافة اليوم";
            this.lblAddedTodayDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblAddedToday
            // 
            this.lblAddedToday.BackColor = System.Drawing.Color.Transparent;
            this.lblAddedToday.Font = new System.Drawing.Font("Cairo", 24F, System.Drawing.FontStyle.Bold);
            this.lblAddedToday.ForeColor = System.Drawing.Color.Blue;
            this.lblAddedToday.Location = new System.Drawing.Point(14, 14);
            this.lblAddedToday.Name = "lblAddedToday";
            this.lblAddedToday.Size = new System.Drawing.Size(216, 56);
            this.lblAddedToday.TabIndex = 0;
            this.lblAddedToday.Text = "0";
            this.lblAddedToday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // panelUpdated
            // 
            this.panelUpdated.Accent = System.Drawing.Color.FromArgb(((int)(((byte)(217)))), ((int)(((byte)(119)))), ((int)(((byte)(6)))));
            this.panelUpdated.Controls.Add(this.lblUpdatedDesc);
            this.panelUpdated.Controls.Add(this.lblUpdated);
            this.panelUpdated.Location = new System.Drawing.Point(8, 18);
            this.panelUpdated.Margin = new System.Windows.Forms.Padding(8);
            this.panelUpdated.Name = "panelUpdated";
            this.panelUpdated.Size = new System.Drawing.Size(250, 118);
            this.panelUpdated.TabIndex = 75;
            // 
            // lblUpdatedDesc
            // 
            this.lblUpdatedDesc.BackColor = System.Drawing.Color.Transparent;
            this.lblUpdatedDesc.Font = new System.Drawing.Font("Cairo", 9.5F);
            this.lblUpdatedDesc.ForeColor = System.Drawing.Color.DarkGray;
            this.lblUpdatedDesc.Location = new System.Drawing.Point(14, 72);
            this.lblUpdatedDesc.Name = "lblUpdatedDesc";
            this.lblUpdatedDesc.Size = new System.Drawing.Size(216, 28);
            this.lblUpdatedDesc.TabIndex = 1;
            this.lblUpdatedDesc.Text = "السجلات المحدثة";
            this.lblUpdatedDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblUpdated
            // 
            this.lblUpdated.BackColor = System.Drawing.Color.Transparent;
            this.lblUpdated.Font = new System.Drawing.Font("Cairo", 24F, System.Drawing.FontStyle.Bold);
            this.lblUpdated.ForeColor = System.Drawing.Color.Orange;
            this.lblUpdated.Location = new System.Drawing.Point(14, 14);
            this.lblUpdated.Name = "lblUpdated";
            this.lblUpdated.Size = new System.Drawing.Size(216, 56);
            this.lblUpdated.TabIndex = 0;
            this.lblUpdated.Text = "0";
            this.lblUpdated.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // panelActivated
            // 
            this.panelActivated.Accent = System.Drawing.Color.FromArgb(((int)(((byte)(22)))), ((int)(((byte)(163)))), ((int)(((byte)(74)))));
            this.panelActivated.Controls.Add(this.lblActivatedDesc);
            this.panelActivated.Controls.Add(this.lblActivated);
            this.panelActivated.Location = new System.Drawing.Point(540, 152);
            this.panelActivated.Margin = new System.Windows.Forms.Padding(8);
            this.panelActivated.Name = "panelActivated";
            this.panelActivated.Size = new System.Drawing.Size(250, 118);
            this.panelActivated.TabIndex = 76;
            // 
            // lblActivatedDesc
            // 
            this.lblActivatedDesc.BackColor = System.Drawing.Color.Transparent;
            this.lblActivatedDesc.Font = new System.Drawing.Font("Cairo", 9.5F);
            this.lblActivatedDesc.ForeColor = System.Drawing.Color.DarkGray;
            this.lblActivatedDesc.Location = new System.Drawing.Point(14, 72);
            this.lblActivatedDesc.Name = "lblActivatedDesc";
            this.lblActivatedDesc.Size = new System.Drawing.Size(216, 28);
            this.lblActivatedDesc.TabIndex = 1;
            this.lblActivatedDesc.Text = "السجلات المفعلة";
            this.lblActivatedDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblActivated
            // 
            this.lblActivated.BackColor = System.Drawing.Color.Transparent;
            this.lblActivated.Font = new System.Drawing.Font("Cairo", 24F, System.Drawing.FontStyle.Bold);
            this.lblActivated.ForeColor = System.Drawing.Color.Green;
            this.lblActivated.Location = new System.Drawing.Point(14, 14);
            this.lblActivated.Name = "lblActivated";
            this.lblActivated.Size = new System.Drawing.Size(216, 56);
            this.lblActivated.TabIndex = 0;
            this.lblActivated.Text = "0";
            this.lblActivated.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // panelVerified
            // 
            this.panelVerified.Accent = System.Drawing.Color.FromArgb(((int)(((byte)(37)))), ((int)(((byte)(99)))), ((int)(((byte)(235)))));
            this.panelVerified.Controls.Add(this.lblVerifiedDesc);
            this.panelVerified.Controls.Add(this.lblVerified);
            this.panelVerified.Location = new System.Drawing.Point(274, 152);
            this.panelVerified.Margin = new System.Windows.Forms.Padding(8);
            this.panelVerified.Name = "panelVerified";
            this.panelVerified.Size = new System.Drawing.Size(250, 118);
            this.panelVerified.TabIndex = 77;
            // 
            // lblVerifiedDesc
            // 
            this.lblVerifiedDesc.BackColor = System.Drawing.Color.Transparent;
            this.lblVerifiedDesc.Font = new System.Drawing.Font("Cairo", 9.5F);
            this.lblVerifiedDesc.ForeColor = System.Drawing.Color.DarkGray;
            this.lblVerifiedDesc.Location = new System.Drawing.Point(14, 72);
            this.lblVerifiedDesc.Name = "lblVerifiedDesc";
            this.lblVerifiedDesc.Size = new System.Drawing.Size(216, 28);
            this.lblVerifiedDesc.TabIndex = 1;
            this.lblVerifiedDesc.Text = "السجلات الموثقة";
            this.lblVerifiedDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblVerified
            // 
            this.lblVerified.BackColor = System.Drawing.Color.Transparent;
            this.lblVerified.Font = new System.Drawing.Font("Cairo", 24F, System.Drawing.FontStyle.Bold);
            this.lblVerified.ForeColor = System.Drawing.Color.Blue;
            this.lblVerified.Location = new System.Drawing.Point(14, 14);
            this.lblVerified.Name = "lblVerified";
            this.lblVerified.Size = new System.Drawing.Size(216, 56);
            this.lblVerified.TabIndex = 0;
            this.lblVerified.Text = "0";
            this.lblVerified.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // panelAvgPerDay
            // 
            this.panelAvgPerDay.Accent = System.Drawing.Color.FromArgb(((int)(((byte)(124)))), ((int)(((byte)(58)))), ((int)(((byte)(237)))));
            this.panelAvgPerDay.Controls.Add(this.lblAvgPerDayDesc);
            this.panelAvgPerDay.Controls.Add(this.lblAvgPerDay);
            this.panelAvgPerDay.Location = new System.Drawing.Point(8, 152);
            this.panelAvgPerDay.Margin = new System.Windows.Forms.Padding(8);
            this.panelAvgPerDay.Name = "panelAvgPerDay";
            this.panelAvgPerDay.Size = new System.Drawing.Size(250, 118);
            this.panelAvgPerDay.TabIndex = 78;
            // 
            // lblAvgPerDayDesc
            // 
            this.lblAvgPerDayDesc.BackColor = System.Drawing.Color.Transparent;
            this.lblAvgPerDayDesc.Font = new System.Drawing.Font("Cairo", 9.5F);
            this.lblAvgPerDayDesc.ForeColor = System.Drawing.Color.DarkGray;
            this.lblAvgPerDayDesc.Location = new System.Drawing.Point(14, 72);
            this.lblAvgPerDayDesc.Name = "lblAvgPerDayDesc";
            this.lblAvgPerDayDesc.Size = new System.Drawing.Size(216, 28);
            this.lblAvgPerDayDesc.TabIndex = 1;
            this.lblAvgPerDayDesc.Text = "متوسط المضاف يومياً";
            this.lblAvgPerDayDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblAvgPerDay
            // 
            this.lblAvgPerDay.BackColor = System.Drawing.Color.Transparent;
            this.lblAvgPerDay.Font = new System.Drawing.Font("Cairo", 24F, System.Drawing.FontStyle.Bold);
            this.lblAvgPerDay.ForeColor = System.Drawing.Color.Purple;
            this.lblAvgPerDay.Location = new System.Drawing.Point(14, 14);
            this.lblAvgPerDay.Name = "lblAvgPerDay";
            this.lblAvgPerDay.Size = new System.Drawing.Size(216, 56);
            this.lblAvgPerDay.TabIndex = 0;
            this.lblAvgPerDay.Text = "0";
            this.lblAvgPerDay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // panelTotalRecords
            // 
            this.panelTotalRecords.Accent = System.Drawing.Color.FromArgb(((int)(((byte)(71)))), ((int)(((byte)(85)))), ((int)(((byte)(105)))));
            this.panelTotalRecords.Controls.Add(this.lblTotalRecordsDesc);
            this.panelTotalRecords.Controls.Add(this.lblTotalRecords);
            this.panelTotalRecords.Location = new System.Drawing.Point(540, 286);
            this.panelTotalRecords.Margin = new System.Windows.Forms.Padding(8);
            this.panelTotalRecords.Name = "panelTotalRecords";
            this.panelTotalRecords.Size = new System.Drawing.Size(250, 118);
            this.panelTotalRecords.TabIndex = 79;
            // 
            // lblTotalRecordsDesc
            // 
            this.lblTotalRecordsDesc.BackColor = System.Drawing.Color.Transparent;
            this.lblTotalRecordsDesc.Font = new System.Drawing.Font("Cairo", 9.5F);
            this.lblTotalRecordsDesc.ForeColor = System.Drawing.Color.DarkGray;
            this.lblTotalRecordsDesc.Location = new System.Drawing.Point(14, 72);
            this.lblTotalRecordsDesc.Name = "lblTotalRecordsDesc";
            this.lblTotalRecordsDesc.Size = new System.Drawing.Size(216, 28);
            this.lblTotalRecordsDesc.TabIndex = 1;
            this.lblTotalRecordsDesc.Text = "إجمالي سجلات النظام";
            this.lblTotalRecordsDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblTotalRecords
            // 
            this.lblTotalRecords.BackColor = System.Drawing.Color.Transparent;
            this.lblTotalRecords.Font = new System.Drawing.Font("Cairo", 24F, System.Drawing.FontStyle.Bold);
            this.lblTotalRecords.ForeColor = System.Drawing.Color.Gray;
            this.lblTotalRecords.Location = new System.Drawing.Point(14, 14);
            this.lblTotalRecords.Name = "lblTotalRecords";
            this.lblTotalRecords.Size = new System.Drawing.Size(216, 56);
            this.lblTotalRecords.TabIndex = 0;
            this.lblTotalRecords.Text = "0";
            this.lblTotalRecords.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Dashboard
            // 
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.flowCards);
            this.Controls.Add(this.pageHeader);
            this.Controls.Add(this.bunifuImageButton4);
            this.Name = "Dashboard";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.Size = new System.Drawing.Size(818, 637);
            this.Load += new System.EventHandler(this.Dashboard_Load);
            ((System.ComponentModel.ISupportInitialize)(this.bunifuImageButton4)).EndInit();
            this.flowCards.ResumeLayout(false);
            this.panelAddedTotal.ResumeLayout(false);
            this.panelAddedToday.ResumeLayout(false);
            this.panelUpdated.ResumeLayout(false);
            this.panelActivated.ResumeLayout(false);
            this.panelVerified.ResumeLayout(false);
            this.panelAvgPerDay.ResumeLayout(false);
            this.panelTotalRecords.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private Bunifu.Framework.UI.BunifuImageButton bunifuImageButton4;
        private PageHeader pageHeader;
        private System.Windows.Forms.FlowLayoutPanel flowCards;
        private CardPanel panelAddedTotal;
        private Bunifu.Framework.UI.BunifuCustomLabel lblAddedTotalDesc;
        private Bunifu.Framework.UI.BunifuCustomLabel lblAddedTotal;
        private CardPanel panelAddedToday;
        private Bunifu.Framework.UI.BunifuCustomLabel lblAddedTodayDesc;
        private Bunifu.Framework.UI.BunifuCustomLabel lblAddedToday;
        private CardPanel panelUpdated;
        private Bunifu.Framework.UI.BunifuCustomLabel lblUpdatedDesc;
        private Bunifu.Framework.UI.BunifuCustomLabel lblUpdated;
        private CardPanel panelActivated;
        private Bunifu.Framework.UI.BunifuCustomLabel lblActivatedDesc;
        private Bunifu.Framework.UI.BunifuCustomLabel lblActivated;
        private CardPanel panelVerified;
        private Bunifu.Framework.UI.BunifuCustomLabel lblVerifiedDesc;
        private Bunifu.Framework.UI.BunifuCustomLabel lblVerified;
        private CardPanel panelAvgPerDay;
        private Bunifu.Framework.UI.BunifuCustomLabel lblAvgPerDayDesc;
        private Bunifu.Framework.UI.BunifuCustomLabel lblAvgPerDay;
        private CardPanel panelTotalRecords;
        private Bunifu.Framework.UI.BunifuCustomLabel lblTotalRecordsDesc;
        private Bunifu.Framework.UI.BunifuCustomLabel lblTotalRecords;
    }
}
