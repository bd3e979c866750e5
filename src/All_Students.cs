/*
 * Shows a searchable, paged grid of student records filled from a background query, and routes
 * button clicks in each row to view, edit, delete, extend or withdraw actions according to the
 * user's permission string. Typing restarts a 400 ms timer, and only a pause with three or more
 * characters reaches load_data; clearing the box reloads the default list at once. load_data and
 * the allinsertedByMe button both take a new searchRequest token before awaiting, and each
 * discards its result if a newer request started meanwhile. pageLimit, lastKeyword and listingMine
 * record which listing is shown, so LoadMore can rerun it with fifty more rows.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using OBDAREN.Modeller;
using OBDAREN;
using System.Data;
using System.Data.SqlClient;

namespace OBDAREN
{
    public partial class All_Students : Form
    {

        /// <summary>
        /// Debounce timer for the search box. The constructor gives it a 400 ms interval, and
        /// SearchTimer_Tick stops it on its first tick, so it fires at most once per pause in
        /// typing.
        /// </summary>
        private readonly Timer searchTimer;
        /// <summary>
        /// Keyword of the last search actually sent. Keystrokes and ticks compare against it so the
        /// same text is not queried twice, and it is set back to "" whenever the default list is
        /// reloaded from the box.
        /// </summary>
        private string lastSearchText = "";
        /// <summary>
        /// Request token shared by load_data and bunifuFlatButton1_Click. Each call increments it
        /// and keeps its own copy, then paints the grid only if the field still holds that copy
        /// after its await.
        /// </summary>
        private int searchRequest = 0;
        /// <summary>
        /// students_modeller objects behind the rows now painted. Element i fills grid row i, and
        /// UpdateRowCountDisplay reports its Count.
        /// </summary>
        ArrayList all_students = new ArrayList();
        string user_id = "";
        /// <summary>
        /// Compared as the strings "0", "1", "2", "4" and "5" in All_Students_Load and
        /// dataGridView1_CellContentClick to decide which buttons show and which actions run.
        /// </summary>
        string user_permission = "";
        /// <summary>
        /// Growth per LoadMore call. pageLimit goes from 30 to 80, then 130, and so on, until the
        /// listing or keyword changes and it drops back to 30.
        /// </summary>
        const int PageStep = 50;
        int pageLimit = 30;
        /// <summary>
        /// Keyword that load_data last ran, "" included. Unlike lastSearchText, it is kept so
        /// LoadMore can repeat exactly that query with a larger limit.
        /// </summary>
        string lastKeyword = "";
        /// <summary>
        /// True while the grid shows the allinsertedByMe result rather than a live_search result.
        /// It is set by the button handler and cleared by load_data.
        /// </summary>
        bool listingMine = false;

        /// <summary>
        /// Stores the user identity before building controls, then themes the form and attaches a
        /// footer to cardGrid. The footer has two legend entries matching the row tones painted in
        /// load_data, plus actions for LoadMore and an Excel export of the grid.
        /// </summary>
        public All_Students(string user_id, string user_permission)
        {
            this.user_id = user_id;
            this.user_permission = user_permission;
            InitializeComponent();
            Theme.Apply(this);
            GridFooter.Attach(cardGrid, dataGridView1)
                .AddLegend(RowTone.Success, "مدقق من قبل التسجيل")
                .AddLegend(RowTone.Info, "مفعل")
                .AddAction("عرض المزيد", LoadMore)
                .AddAction("تصدير Excel", () => Export.GridToExcel(dataGridView1, "الطلبة"));
            Theme.StyleButton(bunifuFlatButton1, ButtonKind.Primary);
            // The timer is created here, after InitializeComponent, and its Tick handler is wired
            // once for the life of the form.
            searchTimer = new Timer();
            searchTimer.Interval = 400;
            searchTimer.Tick += SearchTimer_Tick;
        }

        /// <summary>
        /// Decides per keystroke among three cases. Typing "Ali" (length 3) shows a searching
        /// status and restarts the timer, and 400 ms later the tick runs load_data("Ali").
        /// Backspacing to "Al" shows a minimum-length hint and, because lastSearchText was "Ali",
        /// reloads the default list. An empty box reloads the default list immediately.
        /// </summary>
        private void text_search_TextChanged(object sender, EventArgs e)
        {
            string keyword = text_search.Text.Trim();
            if (keyword == lastSearchText) return;       // no real change (e.g. focus/caret)

            // Stops any pending tick first, so a tick scheduled for earlier text cannot fire after
            // the text changed.
            searchTimer.Stop();
            if (keyword.Length >= 3)
            {
                lblSearchStatus.Text = "🔍 جاري البحث...";
                lblSearchStatus.ForeColor = System.Drawing.Color.Blue;
                lblSearchStatus.Visible = true;
                searchTimer.Start();
            }
            else if (keyword.Length == 0)
            {
                lblSearchStatus.Visible = false;
                lastSearchText = "";
                load_data("");                           // empty box → default list
            }
            else
            {
                lblSearchStatus.Text = "ⓘ اكتب 3 أحرف على الأقل للبحث";
                lblSearchStatus.ForeColor = System.Drawing.Color.Gray;
                lblSearchStatus.Visible = true;
                // Reloads only if a search had actually been run. Clearing lastSearchText means
                // the next backspace finds it empty and does not query again.
                if (keyword.Length < 3 && lastSearchText != "")
                {
                    lastSearchText = "";                 // prevent re-request when backspacing
                    load_data("");
                }
            }
        }

        /// <summary>
        /// Re-reads the box when the timer fires instead of using a value captured at the
        /// keystroke, and runs a search only for three or more characters that differ from the last
        /// search sent.
        /// </summary>
        private void SearchTimer_Tick(object sender, EventArgs e)
        {
            searchTimer.Stop();
            string keyword = text_search.Text.Trim();
            if (keyword.Length >= 3 && keyword != lastSearchText)
            {
                lastSearchText = keyword;
                load_data(keyword);
            }
        }

        /// <summary>
        /// Grows pageLimit first, then repeats whichever listing is on screen. For the button
        /// listing it simulates a click, and the handler's !listingMine test keeps the larger
        /// limit. For a search it calls load_data with the same keyword, which also keeps the
        /// limit.
        /// </summary>
        void LoadMore()
        {
            pageLimit += PageStep;
            if (listingMine)
                Input.Click(bunifuFlatButton1);
            else
                load_data(lastKeyword);
        }

        /// <summary>
        /// Runs live_search in the background and repaints the grid only if this is still the
        /// newest request. async void means callers do not wait for it, and several calls may
        /// overlap.
        /// </summary>
        public async void load_data(string keyword)
        {
            // Only the newest request may paint. A stale query that finishes late
            // cannot overwrite what the user is currently searching.
            int request = ++searchRequest;

            // Resets the page size when switching away from the button listing or to a different
            // keyword. For example, after LoadMore raised it to 80 with keyword "Ali", a repeat of
            // "Ali" keeps 80, while "Omar" drops it to 30.
            if (listingMine || keyword != lastKeyword) pageLimit = 30;
            listingMine = false;
            lastKeyword = keyword;
            // Copied into a local so the background lambda uses this call's limit even if
            // pageLimit changes before it runs.
            int limit = pageLimit;

            // Starts empty, so a failed query leaves zero rows, and if this request is still the
            // newest the grid is cleared and the count shows 0.
            ArrayList found = new ArrayList();
            try
            {
                found = await Background.Run(() => new students_modeller().live_search(keyword, limit));
            }
            catch (Exception ex)
            {
                MessageDialog.Show("هناك مشكلة في الاتصال مع السيرفر" + ex.Message);
            }
            // A newer search or button listing has started, or the form was disposed during the
            // await. In either case this call leaves the grid and all_students untouched.
            if (request != searchRequest || IsDisposed) return;

            dataGridView1.Rows.Clear();
            all_students = found;

            for (int i = 0; i < all_students.Count; i++)
            {
                // Values must follow the designer's column order, indexes 0 to 14. Hidden columns
                // still get their values, because dataGridView1_CellContentClick reads them back
                // by index.
                dataGridView1.Rows.Add(((students_modeller)all_students[i]).s_id,
                                        ((students_modeller)all_students[i]).channel_name,
                                       ((students_modeller)all_students[i]).student_id,
                                       ((students_modeller)all_students[i]).full_name,
                                       ((students_modeller)all_students[i]).college_name,
                                       ((students_modeller)all_students[i]).department_name,
                                       ((students_modeller)all_students[i]).gender,
                                       ((students_modeller)all_students[i]).study_type,
                                       ((students_modeller)all_students[i]).exam_no,
                                       ((students_modeller)all_students[i]).branch,
                                       ((students_modeller)all_students[i]).phone,
                                       ((students_modeller)all_students[i]).activation_code,
                                       ((students_modeller)all_students[i]).id_card,
                                       ((students_modeller)all_students[i]).date,
                                       ((students_modeller)all_students[i]).user_name
                    );
                // Sets the height row by row because the rows are added one at a time. Without it,
                // rows keep the template height of 30.
                dataGridView1.Rows[i].Height = 38;
                // State colours.
                if (((students_modeller)all_students[i]).tasgeel_check == "1")
                    Theme.ToneRow(dataGridView1.Rows[i], RowTone.Success);
                else if (((students_modeller)all_students[i]).activation == "1")
                    Theme.ToneRow(dataGridView1.Rows[i], RowTone.Info);
            }
            // Replaces the searching or hint text in lblSearchStatus with the result count.
            UpdateRowCountDisplay();
        }

        /// <summary>
        /// Shows the number of students in all_students, not the number of visible grid rows, in
        /// the header label.
        /// </summary>
        private void UpdateRowCountDisplay()
        {
            if (lblSearchStatus != null)
            {
                lblSearchStatus.Text = $"عدد النتائج: {all_students.Count}";
                lblSearchStatus.Visible = true;
            }
        }

        /// <summary>
        /// For permission "5", hides edit, delete and extend and shows the withdraw column, which
        /// the designer hides, leaving view and withdraw. Every other permission keeps the
        /// designer's defaults: view, edit, delete and extend visible, withdraw hidden.
        /// </summary>
        private void All_Students_Load(object sender, EventArgs e)
        {
            ApplyDataGridViewStyles();

            if (user_permission == "5") // موظف ادخال
            {
                ColumnEdit.Visible = false;
                ColumnDelete.Visible = false;
                ColumnExtend.Visible = false;
                ColumnInsehab.Visible = true;

                return;
            }


        }

        private void ApplyDataGridViewStyles()
        {
            dataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            dataGridView1.RowHeadersVisible = false;

            // DoubleBuffered is a non-public property on DataGridView, so it is set through
            // reflection on the base type.
            typeof(DataGridView)
                .InvokeMember("DoubleBuffered",
                    System.Reflection.BindingFlags.SetProperty
                    | System.Reflection.BindingFlags.Instance
                    | System.Reflection.BindingFlags.NonPublic,
                    null, dataGridView1, new object[] { true });

            dataGridView1.RightToLeft = RightToLeft.Yes;
            // Runs after the direct settings above, so anything Theme.StyleGrid sets wins over
            // them.
            Theme.StyleGrid(dataGridView1);
        }

        /// <summary>
        /// Loads the allinsertedByMe listing into the same grid, behind a wait form that is closed
        /// on every path.
        /// </summary>
        private async void bunifuFlatButton1_Click(object sender, EventArgs e)
        {
            splashScreenManager1.ShowWaitForm();
            // Clears the grid and the list before querying. If the query throws, the loop below
            // adds nothing and the count shows 0.
            dataGridView1.Rows.Clear();
            dataGridView1.Refresh();
            all_students.Clear();
            students_modeller smm = new students_modeller();
            try
            {
                // This button shares the grid. Mark it as the newest request so a
                // still-running search can never repaint over the main list afterwards.
                int request = ++searchRequest;
                // Keeps an enlarged limit only when this listing is already shown, which happens
                // when LoadMore repeats it. Coming from a search resets it to 30.
                if (!listingMine) pageLimit = 30;
                listingMine = true;
                int limit = pageLimit;

                ArrayList found = await Background.Run(() => smm.allinsertedByMe(limit));

                // A newer request superseded this one, or the form is gone. The wait form is
                // closed only if the form still exists and it is showing, and nothing is painted.
                if (request != searchRequest || IsDisposed)
                {
                    if (!IsDisposed && splashScreenManager1.IsSplashFormVisible)
                        splashScreenManager1.CloseWaitForm();
                    return;
                }

                dataGridView1.Rows.Clear();
                all_students = found;
            }
            catch (Exception)
            {
                // Execution continues to the loop with the list cleared at the start, so the grid
                // stays empty and the wait form is still closed below.
                MessageDialog.Show("هناك مشكلة في الاتصال مع السيرفر");
                
            }

            // Uses the same column order and row tones as load_data, but does not set row height.
            for (int i = 0; i < all_students.Count; i++)
            {
                dataGridView1.Rows.Add(((students_modeller)all_students[i]).s_id,
                                        ((students_modeller)all_students[i]).channel_name,
                                       ((students_modeller)all_students[i]).student_id,
                                       ((students_modeller)all_students[i]).full_name,
                                       ((students_modeller)all_students[i]).college_name,
                                       ((students_modeller)all_students[i]).department_name,
                                       ((students_modeller)all_students[i]).gender,
                                       ((students_modeller)all_students[i]).study_type,
                                       ((students_modeller)all_students[i]).exam_no,
                                       ((students_modeller)all_students[i]).branch,
                                       ((students_modeller)all_students[i]).phone,
                                       ((students_modeller)all_students[i]).activation_code,
                                       ((students_modeller)all_students[i]).id_card,
                                       ((students_modeller)all_students[i]).date,
                                       ((students_modeller)all_students[i]).user_name
                    );
                // State colours.
                if (((students_modeller)all_students[i]).tasgeel_check == "1")
                    Theme.ToneRow(dataGridView1.Rows[i], RowTone.Success);
                else if (((students_modeller)all_students[i]).activation == "1")
                    Theme.ToneRow(dataGridView1.Rows[i], RowTone.Info);
            }
            UpdateRowCountDisplay();
            splashScreenManager1.CloseWaitForm();

        }

        /// <summary>
        /// Dispatches by permission, then by column index, using the designer's column order: 15
        /// view, 16 edit, 17 delete, 18 extend, 19 withdraw. Each check also requires a button
        /// column and a non-negative row index, so header clicks do nothing. The student fields are
        /// read by cell index from CurrentRow.
        /// </summary>
        private void dataGridView1_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            var senderGrid = (DataGridView)sender;
            if (user_permission == "5") // موظف ادخال
            {

                // Column 15 is ColumnView. It opens StudentsDetails with the fields from cells 0
                // to 11.
                if (senderGrid.Columns[e.ColumnIndex] is DataGridViewButtonColumn && e.RowIndex >= 0 && e.ColumnIndex == 15)
                {
                    string s_id = dataGridView1.CurrentRow.Cells[0].Value.ToString();
                    string std_channel = dataGridView1.CurrentRow.Cells[1].Value.ToString();
                    string std_name = dataGridView1.CurrentRow.Cells[3].Value.ToString();
                    string std_student_id = dataGridView1.CurrentRow.Cells[2].Value.ToString();
                    string std_college = dataGridView1.CurrentRow.Cells[4].Value.ToString();
                    string std_major = dataGridView1.CurrentRow.Cells[5].Value.ToString();
                    string std_gender = dataGridView1.CurrentRow.Cells[6].Value.ToString();
                    string std_study_type = dataGridView1.CurrentRow.Cells[7].Value.ToString();
                    string std_exam_no = dataGridView1.CurrentRow.Cells[8].Value.ToString();
                    string std_branch = dataGridView1.CurrentRow.Cells[9].Value.ToString();
                    string std_phone = dataGridView1.CurrentRow.Cells[10].Value.ToString();
                    string std_activation_code = dataGridView1.CurrentRow.Cells[11].Value.ToString();
                    string std_id_card = dataGridView1.CurrentRow.Cells[12].Value.ToString();
                  


                    // The fourteenth argument is the fixed string "college" rather than a value
                    // from the row.
                    StudentsDetails st_det = new StudentsDetails(std_student_id, s_id, std_name, std_college, std_major, std_study_type, std_exam_no, std_branch, std_phone, std_channel, user_id, user_permission, std_gender, "college", std_activation_code);
                    st_det.Show();
                }


                // Column 19 is ColumnInsehab, which All_Students_Load makes visible only for
                // permission "5".
                if (senderGrid.Columns[e.ColumnIndex] is DataGridViewButtonColumn && e.RowIndex >= 0 && e.ColumnIndex == 19)
                {
                    string s_id = dataGridView1.CurrentRow.Cells[0].Value.ToString();
                    string student_id = dataGridView1.CurrentRow.Cells[2].Value.ToString();
                    string name = dataGridView1.CurrentRow.Cells[3].Value.ToString();



                    var confirmResult = MessageDialog.Show("ملاحظة : سيتم الغاء تفعيل الطالب في حال تم الموافقة على الانسحاب \n  هل انت متاكد من انسحاب الطالب : " + name, "!!! انتباه", MessageBoxButtons.YesNo);
                    if (confirmResult == DialogResult.Yes)
                    {
                        int n = 0;
                        students_modeller sm = new students_modeller();

                        // A result of 0 shows an error, and 2 reports success and reloads the
                        // default list. Any other value shows nothing and leaves the grid as it
                        // is.
                        n = sm.remove_insehab_student(s_id, 1, user_id);
                        if (n == 0)
                            MessageDialog.Show("حدث خطا يرجى الاتصال بتكنولوجيا المعلومات");
                        else if (n == 2)
                        {
                            Toast.Success("تم الانسحاب");
                            load_data("");
                        }

                    }
                    else if (confirmResult == DialogResult.No)
                        Toast.Warning("تم الغاء العملية");
                }



            }
            else if (user_permission == "2")
            {

                // Permission "2" handles only the view button. Clicks on the other columns do
                // nothing.
                if (senderGrid.Columns[e.ColumnIndex] is DataGridViewButtonColumn && e.RowIndex >= 0 && e.ColumnIndex == 15)
                {
                    string s_id = dataGridView1.CurrentRow.Cells[0].Value.ToString();
                    string std_channel = dataGridView1.CurrentRow.Cells[1].Value.ToString();
                    string std_name = dataGridView1.CurrentRow.Cells[3].Value.ToString();
                    string std_student_id = dataGridView1.CurrentRow.Cells[2].Value.ToString();
                    string std_college = dataGridView1.CurrentRow.Cells[4].Value.ToString();
                    string std_major = dataGridView1.CurrentRow.Cells[5].Value.ToString();
                    string std_gender = dataGridView1.CurrentRow.Cells[6].Value.ToString();
                    string std_study_type = dataGridView1.CurrentRow.Cells[7].Value.ToString();
                    string std_exam_no = dataGridView1.CurrentRow.Cells[8].Value.ToString();
                    string std_branch = dataGridView1.CurrentRow.Cells[9].Value.ToString();
                    string std_phone = dataGridView1.CurrentRow.Cells[10].Value.ToString();
                    string std_activation_code = dataGridView1.CurrentRow.Cells[11].Value.ToString();
                    string std_id_card = dataGridView1.CurrentRow.Cells[12].Value.ToString();
                  


                    StudentsDetails st_det = new StudentsDetails(std_student_id, s_id, std_name, std_college, std_major, std_study_type, std_exam_no, std_branch, std_phone, std_channel, user_id, user_permission, std_gender, "college", std_activation_code);
                    st_det.Show();
                }
            }
            else if (user_permission == "1" || user_permission == "0" || user_permission == "4")
            {
                // Permissions "1", "0" and "4" get view, edit, delete and extend.
                if (senderGrid.Columns[e.ColumnIndex] is DataGridViewButtonColumn && e.RowIndex >= 0 && e.ColumnIndex == 15)
                {
                    string s_id = dataGridView1.CurrentRow.Cells[0].Value.ToString();
                    string std_channel = dataGridView1.CurrentRow.Cells[1].Value.ToString();
                    string std_name = dataGridView1.CurrentRow.Cells[3].Value.ToString();
                    string std_student_id = dataGridView1.CurrentRow.Cells[2].Value.ToString();
                    string std_college = dataGridView1.CurrentRow.Cells[4].Value.ToString();
                    string std_major = dataGridView1.CurrentRow.Cells[5].Value.ToString();
                    string std_gender = dataGridView1.CurrentRow.Cells[6].Value.ToString();
                    string std_study_type = dataGridView1.CurrentRow.Cells[7].Value.ToString();
                    string std_exam_no = dataGridView1.CurrentRow.Cells[8].Value.ToString();
                    string std_branch = dataGridView1.CurrentRow.Cells[9].Value.ToString();
                    string std_phone = dataGridView1.CurrentRow.Cells[10].Value.ToString();
                    string std_activation_code = dataGridView1.CurrentRow.Cells[11].Value.ToString();
                    string std_id_card = dataGridView1.CurrentRow.Cells[12].Value.ToString();
                  


                    StudentsDetails st_det = new StudentsDetails(std_student_id, s_id, std_name, std_college, std_major, std_study_type, std_exam_no, std_branch, std_phone, std_channel, user_id, user_permission, std_gender, "college", std_activation_code);
                    st_det.Show();
                }


                // Column 16 is ColumnEdit. Unlike the view action, UpdateStudentInfo also receives
                // id_card from cell 12.
                if (senderGrid.Columns[e.ColumnIndex] is DataGridViewButtonColumn && e.RowIndex >= 0 && e.ColumnIndex == 16)
                {
                    string s_id = dataGridView1.CurrentRow.Cells[0].Value.ToString();
                    string std_channel = dataGridView1.CurrentRow.Cells[1].Value.ToString();
                    string std_name = dataGridView1.CurrentRow.Cells[3].Value.ToString();
                    string std_student_id = dataGridView1.CurrentRow.Cells[2].Value.ToString();
                    string std_college = dataGridView1.CurrentRow.Cells[4].Value.ToString();
                    string std_major = dataGridView1.CurrentRow.Cells[5].Value.ToString();
                    string std_gender = dataGridView1.CurrentRow.Cells[6].Value.ToString();
                    string std_study_type = dataGridView1.CurrentRow.Cells[7].Value.ToString();
                    string std_exam_no = dataGridView1.CurrentRow.Cells[8].Value.ToString();
                    string std_branch = dataGridView1.CurrentRow.Cells[9].Value.ToString();
                    string std_phone = dataGridView1.CurrentRow.Cells[10].Value.ToString();
                    string std_activation_code = dataGridView1.CurrentRow.Cells[11].Value.ToString();
                    string std_id_card = dataGridView1.CurrentRow.Cells[12].Value.ToString();
                  

                    UpdateStudentInfo st_det = new UpdateStudentInfo(std_student_id, s_id, std_name, std_college, std_major, std_study_type, std_exam_no, std_branch, std_phone, std_channel, user_id, user_permission, std_gender, std_activation_code, std_id_card);
                    st_det.Show();
                }



                // Column 17 is ColumnDelete. It sends both s_id from cell 0 and the student number
                // from cell 2.
                if (senderGrid.Columns[e.ColumnIndex] is DataGridViewButtonColumn && e.RowIndex >= 0 && e.ColumnIndex == 17)
                {
                    string s_id = dataGridView1.CurrentRow.Cells[0].Value.ToString();
                    string student_id = dataGridView1.CurrentRow.Cells[2].Value.ToString();
                    string name = dataGridView1.CurrentRow.Cells[3].Value.ToString();



                    var confirmResult = MessageDialog.Show("هل انت متاكد من حذف الطالب : " + name, "!!! انتباه", MessageBoxButtons.YesNo);
                    if (confirmResult == DialogResult.Yes)
                    {
                        int n = 0;
                        students_modeller sm = new students_modeller();

                        // Only 4 counts as deleted. Results 0 to 3 each show a message explaining
                        // why the student was not deleted, and the grid is left as it was.
                        n = sm.delete_student(s_id, student_id, 1, user_id);
                        if (n == 0)
                            MessageDialog.Show("حدث خطا يرجى الاتصال بتكنولوجيا المعلومات");
                        else if (n == 1)
                            MessageDialog.Show(" الطالب مفعل ولا يمكن حذفة الا عن طريق الانسحاب");
                        else if (n == 2)
                            MessageDialog.Show(" الطالب مدقق من قبل التسجيل ولا يمكن حذفة");
                        else if (n == 3)
                            MessageDialog.Show("هناك وصل باسم الطالب لا يمكن حذفة الا من قبل الادمن");
                        else if (n == 4)
                        { 
                            Toast.Success("تمت عملية الحذف بنجاح");
                            // Refreshes with the current box text if it is longer than two
                            // characters, otherwise with the default list. The text is passed
                            // untrimmed, unlike in text_search_TextChanged.
                            if (text_search.Text.Length > 2)
                            {
                                load_data(text_search.Text);
                            }
                            else
                            {
                                load_data("");
                            }
                        }

                    }
                    else if (confirmResult == DialogResult.No)
                        Toast.Warning("تم الغاء العملية");
                }



                // Column 18 is ColumnExtend. It records an expiration row for the student and
                // prints a receipt.
                if (senderGrid.Columns[e.ColumnIndex] is DataGridViewButtonColumn && e.RowIndex >= 0 && e.ColumnIndex == 18)
                {
                    string s_id = dataGridView1.CurrentRow.Cells[0].Value.ToString();
                    string student_id = dataGridView1.CurrentRow.Cells[2].Value.ToString();
                    ArrayList student_info = new ArrayList();
                    FullChecking fc = new FullChecking();

                    // When is_restricted returns "0", the insert happens directly. Any other value
                    // runs the seat check below first.
                    if (fc.is_restricted() == "0")
                    {

                        using (Connection con = new Connection())
                        {
                            con.connection();
                            // Inserts the student number from cell 2 with the database server's
                            // current timestamp as added_date.
                            String query = "insert into expiration (student_id,added_date) " +
                                "values(@p18,CURRENT_TIMESTAMP);";

                            con.cmd = new SqlCommand(query, con.con);

                            con.cmd.Parameters.AddWithValue("@p18", student_id);

                            con.cmd.CommandType = CommandType.Text;
                            // Prints only when exactly one row was inserted. The receipt data is
                            // fetched by s_id, not by the student number.
                            if (con.cmd.ExecuteNonQuery() == 1)
                            {
                                ArrayList current_student = new ArrayList();
                                students_modeller ss = new students_modeller();

                                // int.Parse throws if cell 0 does not hold an integer string.
                                int ss_id = int.Parse(s_id);
                                current_student = ss.current_student_extension(ss_id);
                                Print_rec p_rec = new Print_rec();
                                p_rec.print_rec(current_student);

                            }
                        }
                    }
                    else
                    {
                        student_info = fc.get_student_info(student_id);

                        int iscomplete = 0;
                        // An empty string from setting() matches neither method, so iscomplete
                        // stays 0 and the insert goes ahead without a seat check.
                        string meth = setting();
                        if (meth == "added_paid")
                        {

                            iscomplete = fc.add_upon_payment(student_info);
                        }
                        else if (meth == "added_activate")
                        {
                            iscomplete = fc.add_upon_activication(student_info);
                        }
                        // A result of 1 means no seat is left, and the handler returns before
                        // inserting anything.
                        if (iscomplete == 1)
                        {
                            MessageDialog.Show("جميع المقاعد ممتلئة لايمكن اضافة الطالب");
                            return;
                        }

                        using (Connection con = new Connection())
                        {
                            con.connection();
                            String query = "insert into expiration (student_id,added_date) " +
                                "values(@p18,CURRENT_TIMESTAMP);";

                            con.cmd = new SqlCommand(query, con.con);

                            con.cmd.Parameters.AddWithValue("@p18", student_id);

                            con.cmd.CommandType = CommandType.Text;
                            if (con.cmd.ExecuteNonQuery() == 1)
                            {
                                ArrayList current_student = new ArrayList();
                                students_modeller ss = new students_modeller();

                                int ss_id = int.Parse(s_id);
                                current_student = ss.current_student_extension(ss_id);
                                Print_rec p_rec = new Print_rec();
                                p_rec.print_rec(current_student);

                            }
                        }
                    }
                }
            }


        }

        private void bunifuImageButton4_Click(object sender, EventArgs e)
        {
            // Walks three parents up from the clicked button, past panel2 and this form, to the
            // container hosting the form, then hides and disposes that container.
            Control parentControl = ((Control)sender).Parent.Parent.Parent;
            parentControl.Visible = false;
            parentControl.Dispose();
        }

        /// <summary>
        /// Reads every row of the setting table and returns "added_paid" or "added_activate" for
        /// the first row that names one of them with is_active "1". Row order decides which wins if
        /// both are active. It returns "" when neither is active, when connection() returns false,
        /// or after an error.
        /// </summary>
        public string setting()
        {
            using (Connection con = new Connection())
            {
                if (con.connection())
                {
                    try
                    {
                        SqlCommand cmd = new SqlCommand("SELECT * from setting", con.con);

                        using (var reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                if (reader["indc_name"].ToString() == "added_paid" && reader["is_active"].ToString() == "1")
                                {
                                    return "added_paid";
                                }
                                else if (reader["indc_name"].ToString() == "added_activate" && reader["is_active"].ToString() == "1")
                                {
                                    return "added_activate";
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageDialog.Show("حدث خطأ يرجى التواصل مع وحدة تكنولوجيا المعلومات"+"  : " + ex.Message);
                    }
                    // Reached only when no active row was found or an exception was caught, since
                    // a match returns from inside the reader loop.
                    con.con.Close();
                }
                return "";
            }
        }

        private void panel2_Paint(object sender, PaintEventArgs e)
        {

        }
    }
}
