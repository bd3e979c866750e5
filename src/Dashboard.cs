using Bunifu.Framework.UI;
using DevExpress.XtraBars.Docking;
using DevExpress.XtraEditors;
using Newtonsoft.Json;
using OBDAREN.Modeller;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace OBDAREN
{
    public partial class Dashboard : DevExpress.XtraEditors.XtraUserControl
    {
        /// <summary>
        /// Creates and initializes the Dashboard controller with the current user's ID.
        /// </summary>
        /// <param name="user_id">The current user's ID used to set the local user_id field.</param>
        public Dashboard(string user_id)
        {
            InitializeComponent();
            Theme.Apply(this);
            this.user_id = user_id;
        }

        private string user_id = "";

        /// <summary>
        /// Handles the Load event, displays role-appropriate tiles, adds the refresh link, and
        /// initializes statistics.
        /// </summary>
        /// <param name="sender">The event source.</param>
        /// <param name="e">The event data.</param>
        private void Dashboard_Load(object sender, EventArgs e)
        {
            ShowTilesForRole();
            AddRefreshLink();
            LoadStats();
        }

        /// <summary>
        /// Makes dashboard stat panels visible according to the current user's role ("0" = admin,
        /// "1" = data entry, "2" = activation, "3" = finance, "4" = verification).
        /// </summary>
        private void ShowTilesForRole()
        {
            bool isAdmin     = Session.IsInRole("0");
            // Admin implies data entry, so every tile gated on isDataEntry is also shown to
            // admins.
            bool isDataEntry = isAdmin || Session.IsInRole("1");

            panelAddedTotal.Visible   = isDataEntry;   // data entry / admin
            panelAddedToday.Visible   = isDataEntry;
            panelAvgPerDay.Visible    = isDataEntry;

            panelUpdated.Visible      = isDataEntry || Session.IsInRole("4"); // + verification

            panelActivated.Visible    = isAdmin || Session.IsInRole("2");     // activation
            panelVerified.Visible     = isAdmin || Session.IsInRole("4");     // verification

            panelTotalRecords.Visible = isAdmin || Session.IsInRole("3"); // admin / finance
        }

        /// <summary>
        /// Adds a "refresh numbers" link label to the page header that reloads statistics when
        /// clicked.
        /// </summary>
        private void AddRefreshLink()
        {
            var refresh = new System.Windows.Forms.LinkLabel
            {
                Text = "تحديث الارقام",
                AutoSize = true,
                Font = Theme.SemiBold(10),
                LinkColor = Theme.Primary,
                ActiveLinkColor = Theme.PrimaryDark,
                LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline,
                BackColor = System.Drawing.Color.Transparent,
                Location = new System.Drawing.Point(20, 24)
            };
            // Each click starts another load. Loads can overlap, and whichever finishes last sets
            // the labels.
            refresh.LinkClicked += (s, e) => LoadStats();
            pageHeader.Controls.Add(refresh);
        }

        /// <summary>
        /// Asynchronously loads dashboard student statistics (totals, daily counts, averages) for
        /// the current user and updates the tile labels.
        /// </summary>
        private async void LoadStats()
        {
            // The id is parsed here on the UI thread, so the background lambda captures a plain
            // int and never reads the field.
            int userId = GetCurrentUserId();
            StudentDashboardStats s = await Background.Run(() => new StudentStatsService().GetStats(userId));
            if (IsDisposed) return; // view changed while the query was running
            lblAddedTotal.Text   = s.TotalAdded.ToString();
            lblAddedToday.Text   = s.AddedToday.ToString();
            lblUpdated.Text      = s.TotalUpdated.ToString();
            lblActivated.Text    = s.TotalActivated.ToString();
            lblVerified.Text     = s.TotalVerified.ToString();
            lblTotalRecords.Text = s.TotalRecords.ToString();
            // "0.##" keeps at most two decimals and drops trailing zeros, e.g. 12.5 → "12.5", 3 →
            // "3", 2.346 → "2.35". The decimal separator follows the current culture.
            lblAvgPerDay.Text    = s.AverageAddedPerDay.ToString("0.##");
        }

        /// <summary>
        /// Parses the user_id field as an integer.
        /// </summary>
        /// <returns>The integer user ID.</returns>
        private int GetCurrentUserId()
        {
            // Throws FormatException for an empty or non-numeric user_id, and OverflowException
            // outside the Int32 range.
            return int.Parse(user_id);
        }

        /// <summary>
        /// Closes the dashboard by hiding and disposing the clicked button's grandparent control.
        /// </summary>
        /// <param name="sender">The event source.</param>
        /// <param name="e">The event data.</param>
        private void bunifuImageButton4_Click(object sender, EventArgs e)
        {
            // The button sits directly on the Dashboard, so the grandparent is the control hosting
            // the Dashboard. Disposing it also disposes its child controls, this Dashboard
            // included.
            Control mother = ((Control)sender).Parent.Parent;
            mother.Visible = false;
            mother.Dispose();
        }
    }
}
