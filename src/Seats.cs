/*
 * A Windows Forms screen that lists admission seat records in a grid and lets the user add, edit
 * and delete them. Rows come from seats_modeller as an ArrayList, either all at once or filtered
 * by the channel, department and branch combos. Each row is written with cells in a fixed order:
 * id, channel, department, study type, branch and seat count. Later handlers read the cells back
 * by those positions. Every time rows are added, one deferred pass fetches usage counts keyed by
 * id and fills an extra column with "used / seats" text. A custom painter then redraws that text
 * as a coloured progress bar.
 */
using Bunifu.Framework.UI;
using OBDAREN.Modeller;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace OBDAREN
{
    public class Seats : Form
    {
        /// <summary>
        /// The same name is used to create the usage column once and to pick it out when cells are
        /// painted.
        /// </summary>
        const string UsageColumn = "usage";
        /// <summary>
        /// This flag is true from the moment ShowUsage is queued until it runs, so a loop of
        /// Rows.Add calls leads to one usage fetch rather than one per row.
        /// </summary>
        bool usagePending;
        private IContainer components = null;
        private PageHeader pageHeader1;
        private CardPanel cardFilters;
        private TableLayoutPanel tableFilters;
        private CardPanel cardGrid;
        private Panel panel1;
        private BunifuCustomDataGrid dataGridView1;
        private BunifuFlatButton bunifuFlatButton1;
        private BunifuImageButton bunifuImageButton4;
        private ComboBox combo_dep;
        private ComboBox combo_branch;
        private BunifuCustomLabel bunifuCustomLabel3;
        private BunifuCustomLabel bunifuCustomLabel8;
        private BunifuFlatButton bunifuFlatButton2;
        private BunifuCustomLabel bunifuCustomLabel1;
        private ComboBox combo_channel;
        private DataGridViewTextBoxColumn post_id_cell;
        private DataGridViewTextBoxColumn acceptance_channel;
        private DataGridViewTextBoxColumn student_name;
        private DataGridViewTextBoxColumn department;
        private DataGridViewTextBoxColumn student_id;
        private DataGridViewTextBoxColumn stage;
        ArrayList seats_array = new ArrayList();
        ArrayList dep_array = new ArrayList();
        ArrayList branches_array = new ArrayList();
        ArrayList channel_array = new ArrayList();
        public Seats()
        {
            InitializeComponent();
            Theme.Apply(this);
            // RowsAdded fires for each Rows.Add call in the loading loops, and ScheduleUsage
            // merges these into a single pass.
            dataGridView1.RowsAdded += (s, e) => ScheduleUsage();
            dataGridView1.CellPainting += PaintUsage;
        }
        private void bunifuFlatButton1_Click(object sender, EventArgs e)
        {
            seats_modeller b = new seats_modeller();
            dataGridView1.Rows.Clear();
            dataGridView1.Refresh();
            // If the fetch below throws, seats_array stays this cleared list, so the grid is left
            // empty after the error message.
            seats_array.Clear();
            try
            {
                seats_array = b.get_all_seats();
            }

            catch (Exception)
            {
                MessageDialog.Show("هناك مشكلة في الاتصال مع السيرفر");
            }

            for (int i = 0; i < seats_array.Count; i++)
            {
                // The cell order must match the six designer columns, because CellContentClick and
                // ShowUsage read cells 0 to 5 by index.
                dataGridView1.Rows.Add(((seats_modeller)seats_array[i]).s_id, ((seats_modeller)seats_array[i]).channel_name,
                    ((seats_modeller)seats_array[i]).department_name, study_type_filter(((seats_modeller)seats_array[i]).study_type),
                    ((seats_modeller)seats_array[i]).branch_name, ((seats_modeller)seats_array[i]).seats_no);
            }
        }


        void ScheduleUsage()
        {
            // BeginInvoke needs a window handle, so rows added before the handle exists get no
            // usage text.
            if (usagePending || !IsHandleCreated) return;
            usagePending = true;
            // Posting to the message queue lets the current loading loop finish first, so
            // ShowUsage sees every new row.
            BeginInvoke((MethodInvoker)ShowUsage);
        }

        void ShowUsage()
        {
            // The flag is cleared first so that rows added later can schedule a new pass.
            usagePending = false;
            // The form can be disposed between posting and running, for example through the close
            // handler.
            if (IsDisposed) return;
            if (!dataGridView1.Columns.Contains(UsageColumn))
            {
                int index = dataGridView1.Columns.Add(UsageColumn, "المفعلين / المقاعد");
                // With six designer columns, three button columns and this one, Count - 1 is 9, so
                // DisplayIndex becomes 6. This places usage right after seat count on screen. The
                // button columns keep Columns indexes 6 to 8, and those are the indexes
                // CellContentClick tests.
                dataGridView1.Columns[index].DisplayIndex = Math.Min(6, dataGridView1.Columns.Count - 1);
                dataGridView1.Columns[index].MinimumWidth = 150;
                dataGridView1.Columns[index].ReadOnly = true;
            }
            // One call fetches the counts for all rows at once.
            Dictionary<string, int> usage = new seats_modeller().get_usage();
            foreach (DataGridViewRow row in dataGridView1.Rows)
            {
                int u;
                // When the id is missing, u stays 0. For example, a row with id "12" and 40 seats
                // shows "0 / 40".
                usage.TryGetValue(Convert.ToString(row.Cells[0].Value), out u);
                // PaintUsage parses this exact "u / t" format back out of the cell.
                row.Cells[UsageColumn].Value = u + " / " + Convert.ToString(row.Cells[5].Value);
            }
        }

        void PaintUsage(object sender, DataGridViewCellPaintingEventArgs e)
        {
            // Header cells and all other columns keep their default painting.
            if (e.RowIndex < 0 || e.ColumnIndex < 0 || dataGridView1.Columns[e.ColumnIndex].Name != UsageColumn) return;
            string[] p = Convert.ToString(e.Value).Split('/');
            int u, t;
            // Anything that does not split into two integers, such as an empty cell before
            // ShowUsage fills it, is left to default painting.
            if (p.Length != 2 || !int.TryParse(p[0].Trim(), out u) || !int.TryParse(p[1].Trim(), out t)) return;
            bool selected = (e.State & DataGridViewElementStates.Selected) != 0;
            e.PaintBackground(e.CellBounds, selected);
            // The fill is held to the range 0 to 1, and a total of 0 or less counts as full. For
            // example, 45/50 gives 0.9 and shows Warning, 52/50 gives 1 and shows Danger, and
            // 10/50 gives 0.2 and shows Success.
            double fill = t <= 0 ? 1 : Math.Min(1, u / (double)t);
            Color c = u > t ? Theme.Danger : fill >= 0.9 ? Theme.Warning : Theme.Success;
            // The bar is 5 px tall, inset 10 px on each side, with its top 12 px above the cell
            // bottom.
            Rectangle bar = new Rectangle(e.CellBounds.X + 10, e.CellBounds.Bottom - 12, e.CellBounds.Width - 20, 5);
            using (SolidBrush back = new SolidBrush(Theme.Border)) e.Graphics.FillRectangle(back, bar);
            int w = (int)(bar.Width * fill);
            // The filled part is anchored at the bar's right edge and grows leftward, to suit the
            // right-to-left layout.
            using (SolidBrush front = new SolidBrush(c)) e.Graphics.FillRectangle(front, bar.Right - w, bar.Y, w, bar.Height);
            // The text area leaves out the bottom 12 px, which are kept for the bar.
            Rectangle text = new Rectangle(e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width, e.CellBounds.Height - 12);
            TextRenderer.DrawText(e.Graphics, u + " / " + t, Theme.SemiBold(9.5f), text, u > t ? Theme.Danger : Theme.Text, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            // Setting Handled stops the grid from drawing its default content over the custom
            // drawing.
            e.Handled = true;
        }
        /// <summary>
        /// Maps study type code "1" or "2" to its Arabic label, and any other code to an empty
        /// string.
        /// </summary>
        private string study_type_filter(string x)
        {
            if (x.Equals("1"))
            {
                return "صباحي";
            }
            else if (x.Equals("2"))
            {
                return "مسائي";

            }
            return "";
        }
        private void Seats_Load(object sender, EventArgs e)
        {
            // These three button columns follow the six designer columns, so they land at indexes
            // 6, 7 and 8, the indexes dataGridView1_CellContentClick dispatches on. Changing the
            // order of these adds changes which action each button runs.
            DataGridViewButtonColumn column6 = new DataGridViewButtonColumn();
            dataGridView1.Columns.Add(column6);
            column6.HeaderText = "تعديل المعلومات";
            column6.Name = "update";
            column6.Text = "تعديل";
            column6.UseColumnTextForButtonValue = true;

            DataGridViewButtonColumn column7 = new DataGridViewButtonColumn();
            dataGridView1.Columns.Add(column7);
            column7.HeaderText = "تعديل المقاعد";
            column7.Name = "update_seats";
            column7.Text = "تعديل";
            column7.UseColumnTextForButtonValue = true;

            DataGridViewButtonColumn column8 = new DataGridViewButtonColumn();
            dataGridView1.Columns.Add(column8);
            column8.HeaderText = "حذف";
            column8.Name = "delete";
            column8.Text = "حذف";
            column8.UseColumnTextForButtonValue = true;

            /////////// filters////////////////

            // deps

            dep_modeller d = new dep_modeller();
            // Each combo item is an anonymous object with Text and Value, and search_seats reads
            // Value back through dynamic.
            dep_array = d.get_deps();
            combo_dep.DisplayMember = "Text";
            combo_dep.ValueMember = "Value";
            for (int i = 0; i < dep_array.Count; i++)
            {
                combo_dep.Items.Add(new { Text = ((dep_modeller)dep_array[i]).dep_name, Value = ((dep_modeller)dep_array[i]).id });
            }
            //branches

            combo_branch.DisplayMember = "Text";
            combo_branch.ValueMember = "Value";
            branch_modeller bb = new branch_modeller();


            branches_array = bb.get_branches();

            for (int i = 0; i < branches_array.Count; i++)
            {
                combo_branch.Items.Add(new { Text = ((branch_modeller)branches_array[i]).branch_name, Value = ((branch_modeller)branches_array[i]).id });
            }

            // channels

            combo_channel.DisplayMember = "Text";
            combo_channel.ValueMember = "Value";
            // Channels come from branch_modeller.get_channels and are cast as branch_modeller
            // items.
            channel_array = bb.get_channels();

            for (int i = 0; i < channel_array.Count; i++)
            {
                combo_channel.Items.Add(new { Text = ((branch_modeller)channel_array[i]).channel_name, Value = ((branch_modeller)channel_array[i]).id });
            }
        }
        private void bunifuImageButton4_Click(object sender, EventArgs e)
        {
            // The button sits directly on the form, so Parent.Parent is the control that hosts
            // this form, and that host is hidden and disposed.
            Control d = ((Control)sender).Parent.Parent;
            d.Visible = false;
            d.Dispose();
        }

        private void combo_dep_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Clearing a selected branch also raises combo_branch_SelectedIndexChanged, so
            // search_seats can run twice here.
            combo_branch.SelectedIndex = -1;
            search_seats();
        }

        private void combo_branch_SelectedIndexChanged(object sender, EventArgs e)
        {
            search_seats();
        }

        private void combo_channel_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Clearing department and branch can raise their own handlers, each of which searches
            // again before this final search.
            combo_dep.SelectedIndex = -1;
            combo_branch.SelectedIndex = -1;
            search_seats();
        }
        private void search_seats()
        {
            dataGridView1.Rows.Clear();
            dataGridView1.Refresh();
            seats_array.Clear();

            // Any filter with no selection is passed on as an empty string.
            string search_channel = "", search_dep = "", search_branch = "";
            if (combo_channel.SelectedIndex != -1)
            {

                search_channel = ((dynamic)combo_channel.SelectedItem).Value.ToString();
            }
            if (combo_dep.SelectedIndex != -1)
            {

                search_dep = ((dynamic)combo_dep.SelectedItem).Value.ToString();
            }
            if (combo_branch.SelectedIndex != -1)
            {

                search_branch = ((dynamic)combo_branch.SelectedItem).Value.ToString();
            }

            try
            {
                // If this call throws, the cleared seats_array remains, so the grid stays empty.
                seats_array = new seats_modeller().get_seats_by_search(search_channel, search_dep, search_branch);
            }
            catch (Exception)
            {
                MessageDialog.Show("هناك مشكلة في الاتصال مع السيرفر");
            }

            for (int i = 0; i < seats_array.Count; i++)
            {
                dataGridView1.Rows.Add(((seats_modeller)seats_array[i]).s_id, ((seats_modeller)seats_array[i]).channel_name,
                    ((seats_modeller)seats_array[i]).department_name, study_type_filter(((seats_modeller)seats_array[i]).study_type),
                    ((seats_modeller)seats_array[i]).branch_name, ((seats_modeller)seats_array[i]).seats_no);
            }

        }
            private void bunifuFlatButton2_Click(object sender, EventArgs e)
            {
                Add_Seat a = new Add_Seat();
                // The add dialog is modal, and the grid is not reloaded after it closes.
                a.ShowDialog();
            }





            private void dataGridView1_CellContentClick(object sender, DataGridViewCellEventArgs e)
            {

                DataGridView dg = (DataGridView)sender;

                // RowIndex >= 0 excludes the header row. Column 6 is the "update" button added in
                // Seats_Load.
                if (dg.Columns[e.ColumnIndex] is DataGridViewButtonColumn && e.RowIndex >= 0 && e.ColumnIndex == 6)
                {
                    // Cells are read from CurrentRow by the fixed positions written when the rows
                    // were loaded.
                    string sid = dataGridView1.CurrentRow.Cells[0].Value.ToString();
                    string cname = dataGridView1.CurrentRow.Cells[1].Value.ToString();
                    string dep_name = dataGridView1.CurrentRow.Cells[2].Value.ToString();
                    string study_type = dataGridView1.CurrentRow.Cells[3].Value.ToString();
                    string branch_name = dataGridView1.CurrentRow.Cells[4].Value.ToString();
                    string seats_no = dataGridView1.CurrentRow.Cells[5].Value.ToString();

                    UpdateSeats c = new UpdateSeats(sid,cname,dep_name,study_type,branch_name);
                    c.Show();

                } 
                else if (dg.Columns[e.ColumnIndex] is DataGridViewButtonColumn && e.RowIndex >= 0 && e.ColumnIndex == 7)
                {
                    string sid = dataGridView1.CurrentRow.Cells[0].Value.ToString();
                    string cname = dataGridView1.CurrentRow.Cells[1].Value.ToString();
                    string dep_name = dataGridView1.CurrentRow.Cells[2].Value.ToString();
                    string study_type = dataGridView1.CurrentRow.Cells[3].Value.ToString();
                    string branch_name = dataGridView1.CurrentRow.Cells[4].Value.ToString();
                    string seats_no = dataGridView1.CurrentRow.Cells[5].Value.ToString();

                     update_seats_no seats_no_form = new update_seats_no(sid,cname,dep_name,study_type,branch_name, seats_no);
                    seats_no_form.Show();

                }


                 else if (dg.Columns[e.ColumnIndex] is DataGridViewButtonColumn && e.RowIndex >= 0 && e.ColumnIndex == 8)
                {
                    if (MessageDialog.Show("هل انت متاكد من الحذف؟ : ", "!!! انتباه", MessageBoxButtons.YesNo) == DialogResult.Yes)
                    {


                        string sid = dataGridView1.CurrentRow.Cells[0].Value.ToString();

                        seats_modeller s = new seats_modeller();
                        // The success toast appears, and the row leaves the grid, only when
                        // delete_seats returns exactly 1.
                        if (s.delete_seats(sid) == 1)
                        {
                            Toast.Success("تم الحذف بنجاح");
                            // Only the grid row is removed here, and the list is not fetched
                            // again.
                            dataGridView1.Rows.Remove(dataGridView1.CurrentRow);
                        }
                        else
                            MessageDialog.Show("لا يمكن الحذف");


                    }
                }
            }

        /// <summary>
        /// Disposes the designer components container, then lets the base Form finish disposal.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the header, the filter card and the grid card. The six text columns are added in
        /// the same order that the loading loops fill row cells.
        /// </summary>
        private void InitializeComponent()
        {
            DataGridViewCellStyle alternatingStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle headerStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle cellStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle rowHeaderStyle = new DataGridViewCellStyle();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(Seats));
            this.panel1 = new Panel();
            this.dataGridView1 = new BunifuCustomDataGrid();
            this.post_id_cell = new DataGridViewTextBoxColumn();
            this.acceptance_channel = new DataGridViewTextBoxColumn();
            this.student_name = new DataGridViewTextBoxColumn();
            this.department = new DataGridViewTextBoxColumn();
            this.student_id = new DataGridViewTextBoxColumn();
            this.stage = new DataGridViewTextBoxColumn();
            this.bunifuFlatButton1 = new BunifuFlatButton();
            this.bunifuImageButton4 = new BunifuImageButton();
            this.combo_dep = new ComboBox();
            this.combo_branch = new ComboBox();
            this.bunifuCustomLabel3 = new BunifuCustomLabel();
            this.bunifuCustomLabel8 = new BunifuCustomLabel();
            this.bunifuFlatButton2 = new BunifuFlatButton();
            this.bunifuCustomLabel1 = new BunifuCustomLabel();
            this.combo_channel = new ComboBox();
            this.pageHeader1 = new PageHeader();
            this.cardFilters = new CardPanel();
            this.tableFilters = new TableLayoutPanel();
            this.cardGrid = new CardPanel();
            this.panel1.SuspendLayout();
            ((ISupportInitialize)(this.dataGridView1)).BeginInit();
            ((ISupportInitialize)(this.bunifuImageButton4)).BeginInit();
            this.pageHeader1.SuspendLayout();
            this.cardFilters.SuspendLayout();
            this.tableFilters.SuspendLayout();
            this.cardGrid.SuspendLayout();
            this.SuspendLayout();
            // 
            // pageHeader1
            // 
            this.pageHeader1.Controls.Add(this.bunifuFlatButton2);
            this.pageHeader1.Dock = DockStyle.Top;
            this.pageHeader1.Location = new Point(0, 0);
            this.pageHeader1.Name = "pageHeader1";
            this.pageHeader1.Size = new Size(953, 68);
            this.pageHeader1.Subtitle = "عرض مقاعد القبول وتصفيتها حسب القناة والقسم والفرع";
            this.pageHeader1.TabIndex = 0;
            this.pageHeader1.Title = "ادارة المقاعد";
            // 
            // cardFilters
            // 
            this.cardFilters.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.cardFilters.Controls.Add(this.tableFilters);
            this.cardFilters.Location = new Point(16, 84);
            this.cardFilters.Name = "cardFilters";
            this.cardFilters.Padding = new Padding(10, 10, 10, 14);
            this.cardFilters.Size = new Size(921, 98);
            this.cardFilters.TabIndex = 1;
            // 
            // tableFilters
            // 
            this.tableFilters.ColumnCount = 4;
            this.tableFilters.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 33.33333F));
            this.tableFilters.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 33.33333F));
            this.tableFilters.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 33.33334F));
            this.tableFilters.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 162F));
            this.tableFilters.Controls.Add(this.bunifuCustomLabel1, 0, 0);
            this.tableFilters.Controls.Add(this.bunifuCustomLabel3, 1, 0);
            this.tableFilters.Controls.Add(this.bunifuCustomLabel8, 2, 0);
            this.tableFilters.Controls.Add(this.combo_channel, 0, 1);
            this.tableFilters.Controls.Add(this.combo_dep, 1, 1);
            this.tableFilters.Controls.Add(this.combo_branch, 2, 1);
            this.tableFilters.Controls.Add(this.bunifuFlatButton1, 3, 1);
            this.tableFilters.Dock = DockStyle.Fill;
            this.tableFilters.Location = new Point(10, 10);
            this.tableFilters.Margin = new Padding(0);
            this.tableFilters.Name = "tableFilters";
            this.tableFilters.RowCount = 2;
            this.tableFilters.RowStyles.Add(new RowStyle(SizeType.Absolute, 30F));
            this.tableFilters.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            this.tableFilters.Size = new Size(901, 74);
            this.tableFilters.TabIndex = 0;
            // 
            // cardGrid
            // 
            this.cardGrid.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.cardGrid.Controls.Add(this.panel1);
            this.cardGrid.Location = new Point(16, 194);
            this.cardGrid.Name = "cardGrid";
            this.cardGrid.Padding = new Padding(12);
            this.cardGrid.Size = new Size(921, 454);
            this.cardGrid.TabIndex = 2;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.dataGridView1);
            this.panel1.Dock = DockStyle.Fill;
            this.panel1.Font = new Font("Cairo", 9.818181F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.panel1.Location = new Point(12, 12);
            this.panel1.Margin = new Padding(0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new Size(897, 430);
            this.panel1.TabIndex = 1;
            // 
            // dataGridView1
            // 
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            alternatingStyle.BackColor = Color.White;
            alternatingStyle.Font = new Font("Cairo", 9.818181F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.dataGridView1.AlternatingRowsDefaultCellStyle = alternatingStyle;
            this.dataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridView1.BackgroundColor = Color.WhiteSmoke;
            this.dataGridView1.BorderStyle = BorderStyle.None;
            this.dataGridView1.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None;
            headerStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            headerStyle.BackColor = Color.Teal;
            headerStyle.Font = new Font("Cairo", 9.818181F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            headerStyle.ForeColor = Color.White;
            headerStyle.SelectionBackColor = Color.LightSeaGreen;
            headerStyle.SelectionForeColor = SystemColors.HighlightText;
            headerStyle.WrapMode = DataGridViewTriState.True;
            this.dataGridView1.ColumnHeadersDefaultCellStyle = headerStyle;
            this.dataGridView1.ColumnHeadersHeight = 40;
            this.dataGridView1.Columns.AddRange(new DataGridViewColumn[] {
            this.post_id_cell,
            this.acceptance_channel,
            this.student_name,
            this.department,
            this.student_id,
            this.stage});
            cellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            cellStyle.BackColor = Color.White;
            cellStyle.Font = new Font("Cairo", 9.818181F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            cellStyle.ForeColor = Color.FromArgb(64, 64, 64);
            cellStyle.SelectionBackColor = Color.SkyBlue;
            cellStyle.SelectionForeColor = Color.FromArgb(64, 64, 64);
            cellStyle.WrapMode = DataGridViewTriState.False;
            this.dataGridView1.DefaultCellStyle = cellStyle;
            this.dataGridView1.Dock = DockStyle.Fill;
            this.dataGridView1.DoubleBuffered = true;
            this.dataGridView1.EnableHeadersVisualStyles = false;
            this.dataGridView1.GridColor = SystemColors.Control;
            this.dataGridView1.HeaderBgColor = Color.Teal;
            this.dataGridView1.HeaderForeColor = Color.White;
            this.dataGridView1.ImeMode = ImeMode.Katakana;
            this.dataGridView1.Location = new Point(0, 0);
            this.dataGridView1.Margin = new Padding(5, 6, 5, 6);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.ReadOnly = true;
            this.dataGridView1.RightToLeft = RightToLeft.Yes;
            this.dataGridView1.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken;
            rowHeaderStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            rowHeaderStyle.BackColor = Color.White;
            rowHeaderStyle.Font = new Font("Cairo", 9.818181F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            rowHeaderStyle.ForeColor = SystemColors.WindowText;
            rowHeaderStyle.SelectionBackColor = Color.SkyBlue;
            rowHeaderStyle.SelectionForeColor = SystemColors.HighlightText;
            rowHeaderStyle.WrapMode = DataGridViewTriState.True;
            this.dataGridView1.RowHeadersDefaultCellStyle = rowHeaderStyle;
            this.dataGridView1.RowHeadersVisible = false;
            this.dataGridView1.RowTemplate.DividerHeight = 1;
            this.dataGridView1.RowTemplate.Height = 30;
            this.dataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect;
            this.dataGridView1.Size = new Size(897, 430);
            this.dataGridView1.TabIndex = 2;
            this.dataGridView1.CellContentClick += new DataGridViewCellEventHandler(this.dataGridView1_CellContentClick);
            // 
            // post_id_cell
            // 
            this.post_id_cell.FillWeight = 50F;
            this.post_id_cell.HeaderText = "ت";
            this.post_id_cell.MaxInputLength = 0;
            this.post_id_cell.MinimumWidth = 10;
            this.post_id_cell.Name = "post_id_cell";
            this.post_id_cell.ReadOnly = true;
            // 
            // acceptance_channel
            // 
            this.acceptance_channel.HeaderText = "قناة القبول";
            this.acceptance_channel.Name = "acceptance_channel";
            this.acceptance_channel.ReadOnly = true;
            // 
            // student_name
            // 
            this.student_name.FillWeight = 165.8206F;
            this.student_name.HeaderText = "القسم";
            this.student_name.MinimumWidth = 10;
            this.student_name.Name = "student_name";
            this.student_name.ReadOnly = true;
            // 
            // department
            // 
            this.department.FillWeight = 82.91032F;
            this.department.HeaderText = "نوع الدراسة";
            this.department.Name = "department";
            this.department.ReadOnly = true;
            // 
            // student_id
            // 
            this.student_id.HeaderText = "الفرع";
            this.student_id.Name = "student_id";
            this.student_id.ReadOnly = true;
            // 
            // stage
            // 
            this.stage.FillWeight = 82.91032F;
            this.stage.HeaderText = "عدد المقاعد";
            this.stage.Name = "stage";
            this.stage.ReadOnly = true;
            // 
            // bunifuFlatButton1
            // 
            this.bunifuFlatButton1.Activecolor = Color.FromArgb(64, 64, 64);
            this.bunifuFlatButton1.BackColor = Color.Navy;
            this.bunifuFlatButton1.BackgroundImageLayout = ImageLayout.Stretch;
            this.bunifuFlatButton1.BorderRadius = 0;
            this.bunifuFlatButton1.ButtonText = "جميع المقاعد";
            this.bunifuFlatButton1.Cursor = Cursors.Hand;
            this.bunifuFlatButton1.DisabledColor = Color.Gray;
            this.bunifuFlatButton1.Dock = DockStyle.Fill;
            this.bunifuFlatButton1.Font = new Font("Cairo SemiBold", 11.12727F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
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
            this.bunifuFlatButton1.Location = new Point(6, 30);
            this.bunifuFlatButton1.Margin = new Padding(6, 0, 6, 6);
            this.bunifuFlatButton1.Name = "bunifuFlatButton1";
            this.bunifuFlatButton1.Normalcolor = Color.Navy;
            this.bunifuFlatButton1.OnHovercolor = Color.Navy;
            this.bunifuFlatButton1.OnHoverTextColor = Color.White;
            this.bunifuFlatButton1.selected = false;
            this.bunifuFlatButton1.Size = new Size(150, 38);
            this.bunifuFlatButton1.TabIndex = 48;
            this.bunifuFlatButton1.Text = "جميع المقاعد";
            this.bunifuFlatButton1.TextAlign = ContentAlignment.MiddleCenter;
            this.bunifuFlatButton1.Textcolor = Color.White;
            this.bunifuFlatButton1.TextFont = new Font("Cairo SemiBold", 9.818181F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton1.Click += new EventHandler(this.bunifuFlatButton1_Click);
            // 
            // bunifuImageButton4
            // 
            this.bunifuImageButton4.BackColor = Color.Transparent;
            this.bunifuImageButton4.Image = ((Image)(resources.GetObject("bunifuImageButton4.Image")));
            this.bunifuImageButton4.ImageActive = null;
            this.bunifuImageButton4.Location = new Point(11, 11);
            this.bunifuImageButton4.Margin = new Padding(2);
            this.bunifuImageButton4.Name = "bunifuImageButton4";
            this.bunifuImageButton4.Size = new Size(27, 25);
            this.bunifuImageButton4.SizeMode = PictureBoxSizeMode.Zoom;
            this.bunifuImageButton4.TabIndex = 49;
            this.bunifuImageButton4.TabStop = false;
            this.bunifuImageButton4.Visible = false;
            this.bunifuImageButton4.Zoom = 10;
            this.bunifuImageButton4.Click += new EventHandler(this.bunifuImageButton4_Click);
            // 
            // combo_dep
            // 
            this.combo_dep.AutoCompleteMode = AutoCompleteMode.Suggest;
            this.combo_dep.AutoCompleteSource = AutoCompleteSource.ListItems;
            this.combo_dep.Dock = DockStyle.Fill;
            this.combo_dep.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo_dep.Font = new Font("Cairo", 9.818181F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.combo_dep.FormattingEnabled = true;
            this.combo_dep.ItemHeight = 29;
            this.combo_dep.Location = new Point(412, 32);
            this.combo_dep.Margin = new Padding(6, 2, 6, 0);
            this.combo_dep.Name = "combo_dep";
            this.combo_dep.RightToLeft = RightToLeft.Yes;
            this.combo_dep.Size = new Size(234, 37);
            this.combo_dep.TabIndex = 1;
            this.combo_dep.SelectedIndexChanged += new EventHandler(this.combo_dep_SelectedIndexChanged);
            // 
            // combo_branch
            // 
            this.combo_branch.AutoCompleteMode = AutoCompleteMode.Suggest;
            this.combo_branch.AutoCompleteSource = AutoCompleteSource.ListItems;
            this.combo_branch.Dock = DockStyle.Fill;
            this.combo_branch.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo_branch.Font = new Font("Cairo", 9.818181F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.combo_branch.FormattingEnabled = true;
            this.combo_branch.ItemHeight = 29;
            this.combo_branch.Location = new Point(168, 32);
            this.combo_branch.Margin = new Padding(6, 2, 6, 0);
            this.combo_branch.Name = "combo_branch";
            this.combo_branch.RightToLeft = RightToLeft.Yes;
            this.combo_branch.Size = new Size(234, 37);
            this.combo_branch.TabIndex = 2;
            this.combo_branch.SelectedIndexChanged += new EventHandler(this.combo_branch_SelectedIndexChanged);
            // 
            // bunifuCustomLabel3
            // 
            this.bunifuCustomLabel3.Dock = DockStyle.Fill;
            this.bunifuCustomLabel3.Font = new Font("Cairo SemiBold", 11.12727F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel3.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel3.Location = new Point(412, 0);
            this.bunifuCustomLabel3.Margin = new Padding(6, 0, 6, 0);
            this.bunifuCustomLabel3.Name = "bunifuCustomLabel3";
            this.bunifuCustomLabel3.Size = new Size(234, 30);
            this.bunifuCustomLabel3.TabIndex = 52;
            this.bunifuCustomLabel3.Text = "القسم";
            this.bunifuCustomLabel3.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // bunifuCustomLabel8
            // 
            this.bunifuCustomLabel8.Dock = DockStyle.Fill;
            this.bunifuCustomLabel8.Font = new Font("Cairo SemiBold", 11.12727F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel8.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel8.Location = new Point(168, 0);
            this.bunifuCustomLabel8.Margin = new Padding(6, 0, 6, 0);
            this.bunifuCustomLabel8.Name = "bunifuCustomLabel8";
            this.bunifuCustomLabel8.Size = new Size(234, 30);
            this.bunifuCustomLabel8.TabIndex = 55;
            this.bunifuCustomLabel8.Text = "الفرع";
            this.bunifuCustomLabel8.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // bunifuFlatButton2
            // 
            this.bunifuFlatButton2.Activecolor = Color.FromArgb(64, 64, 64);
            this.bunifuFlatButton2.Anchor = AnchorStyles.Top | AnchorStyles.Left;
            this.bunifuFlatButton2.BackColor = Color.FromArgb(46, 139, 87);
            this.bunifuFlatButton2.BackgroundImageLayout = ImageLayout.Stretch;
            this.bunifuFlatButton2.BorderRadius = 0;
            this.bunifuFlatButton2.ButtonText = "اضافة جديد";
            this.bunifuFlatButton2.Cursor = Cursors.Hand;
            this.bunifuFlatButton2.DisabledColor = Color.Gray;
            this.bunifuFlatButton2.Font = new Font("Cairo SemiBold", 9.818181F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton2.Iconcolor = Color.Transparent;
            this.bunifuFlatButton2.Iconimage = null;
            this.bunifuFlatButton2.Iconimage_right = null;
            this.bunifuFlatButton2.Iconimage_right_Selected = null;
            this.bunifuFlatButton2.Iconimage_Selected = null;
            this.bunifuFlatButton2.IconMarginLeft = 0;
            this.bunifuFlatButton2.IconMarginRight = 0;
            this.bunifuFlatButton2.IconRightVisible = true;
            this.bunifuFlatButton2.IconRightZoom = 0D;
            this.bunifuFlatButton2.IconVisible = true;
            this.bunifuFlatButton2.IconZoom = 90D;
            this.bunifuFlatButton2.IsTab = false;
            this.bunifuFlatButton2.Location = new Point(20, 14);
            this.bunifuFlatButton2.Margin = new Padding(0);
            this.bunifuFlatButton2.Name = "bunifuFlatButton2";
            this.bunifuFlatButton2.Normalcolor = Color.FromArgb(46, 139, 87);
            this.bunifuFlatButton2.OnHovercolor = Color.FromArgb(36, 129, 77);
            this.bunifuFlatButton2.OnHoverTextColor = Color.White;
            this.bunifuFlatButton2.selected = false;
            this.bunifuFlatButton2.Size = new Size(150, 40);
            this.bunifuFlatButton2.TabIndex = 56;
            this.bunifuFlatButton2.Text = "اضافة جديد";
            this.bunifuFlatButton2.TextAlign = ContentAlignment.MiddleCenter;
            this.bunifuFlatButton2.Textcolor = Color.White;
            this.bunifuFlatButton2.TextFont = new Font("Cairo SemiBold", 9.818181F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuFlatButton2.Click += new EventHandler(this.bunifuFlatButton2_Click);
            // 
            // bunifuCustomLabel1
            // 
            this.bunifuCustomLabel1.Dock = DockStyle.Fill;
            this.bunifuCustomLabel1.Font = new Font("Cairo SemiBold", 11.12727F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.bunifuCustomLabel1.ForeColor = Color.FromArgb(0, 64, 64);
            this.bunifuCustomLabel1.Location = new Point(656, 0);
            this.bunifuCustomLabel1.Margin = new Padding(6, 0, 6, 0);
            this.bunifuCustomLabel1.Name = "bunifuCustomLabel1";
            this.bunifuCustomLabel1.Size = new Size(239, 30);
            this.bunifuCustomLabel1.TabIndex = 57;
            this.bunifuCustomLabel1.Text = "القناة";
            this.bunifuCustomLabel1.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // combo_channel
            // 
            this.combo_channel.AutoCompleteMode = AutoCompleteMode.Suggest;
            this.combo_channel.AutoCompleteSource = AutoCompleteSource.ListItems;
            this.combo_channel.Dock = DockStyle.Fill;
            this.combo_channel.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo_channel.Font = new Font("Cairo", 9.818181F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.combo_channel.FormattingEnabled = true;
            this.combo_channel.ItemHeight = 29;
            this.combo_channel.Location = new Point(656, 32);
            this.combo_channel.Margin = new Padding(6, 2, 6, 0);
            this.combo_channel.Name = "combo_channel";
            this.combo_channel.RightToLeft = RightToLeft.Yes;
            this.combo_channel.Size = new Size(239, 37);
            this.combo_channel.TabIndex = 0;
            this.combo_channel.SelectedIndexChanged += new EventHandler(this.combo_channel_SelectedIndexChanged);
            // 
            // Seats
            // 
            this.AutoScaleDimensions = new SizeF(10F, 34F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoScroll = true;
            this.AutoScrollMinSize = new Size(740, 440);
            this.BackColor = Color.White;
            this.ClientSize = new Size(953, 664);
            this.Controls.Add(this.cardGrid);
            this.Controls.Add(this.cardFilters);
            this.Controls.Add(this.bunifuImageButton4);
            this.Controls.Add(this.pageHeader1);
            this.Font = new Font("Cairo", 12F, FontStyle.Bold);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Margin = new Padding(5, 7, 5, 7);
            this.Name = "Seats";
            this.RightToLeft = RightToLeft.Yes;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Seats";
            this.Load += new EventHandler(this.Seats_Load);
            this.panel1.ResumeLayout(false);
            ((ISupportInitialize)(this.dataGridView1)).EndInit();
            ((ISupportInitialize)(this.bunifuImageButton4)).EndInit();
            this.pageHeader1.ResumeLayout(false);
            this.cardFilters.ResumeLayout(false);
            this.tableFilters.ResumeLayout(false);
            this.cardGrid.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
    }
