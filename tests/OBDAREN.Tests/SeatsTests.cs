/*
 * Drives the seats screen through the main window as a user would, and checks each step against
 * the seats table for branch 79 and channel 79, which the constructor seeds once. The click that
 * opens Add_Seat does not return until that form closes, so FillAddSeat's timer fills and saves it
 * from inside the message loop. Ui.Answer, held around steps that show a message box, presses the
 * given button and collects what was said. Grid actions go through ClickCell, which raises the
 * grid's cell-content event directly, so a handler's exception arrives wrapped in
 * TargetInvocationException. Rows are found by their department and channel text, and results are
 * read back with Quota and Toasted.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace OBDAREN.Tests
{
    [Collection("app")]
    public class SeatsTests
    {
        const string Dep = "قسم مقاعد تسعة", OtherDep = "قسم مقاعد تسعة ب", Branch = "فرع تسعة", Channel = "قناة تسعة";
        readonly Db db;

        public SeatsTests(Db db)
        {
            this.db = db;
            // Each test builds a new instance over the collection's shared database, so seeding is
            // skipped once department 7901 exists; inserting again would repeat the explicit ids.
            if (Convert.ToInt32(db.Scalar("select count(*) from department where id = 7901")) > 0) return;
            db.Exec("insert into department (id, name) values (7901, @p0), (7902, @p1)", Dep, OtherDep);
            db.Exec("insert into branches (id, branch) values (79, @p0)", Branch);
            db.Exec("insert into acceptance_channels (id, name) values (79, @p0)", Channel);
        }

        /// <summary>
        /// Reads one column of the quota for a department and study type within the seeded branch
        /// and channel. The column name is pasted into the SQL text, and when no row matches the
        /// result is null, which the delete checks rely on.
        /// </summary>
        object Quota(string column, int department, int studyType)
        {
            return db.Scalar("select " + column + " from seats where department_id = @p0 and study_type = @p1 and branch_id = 79 and acceptance_channel = 79", department, studyType);
        }

        /// <summary>
        /// The window is shown first so its menu buttons can be found; Single makes the helper fail
        /// if the seats button or the screen is missing or repeated.
        /// </summary>
        static Seats Open(MainWindow main)
        {
            main.Show();
            Input.Descendants(main).OfType<Button>().Single(b => b.Text == "المقاعد").PerformClick();
            return Input.Descendants(main).OfType<Seats>().Single();
        }

        static void Choose(ComboBox combo, string text)
        {
            // Matches on the displayed text through GetItemText, so bound items are chosen as the
            // user sees them; Single throws when the text is absent or appears twice.
            combo.SelectedIndex = Enumerable.Range(0, combo.Items.Count).Single(i => combo.GetItemText(combo.Items[i]) == text);
        }

        // Fills Add_Seat when it opens, saves, and closes it.
        static Timer FillAddSeat(string dep, string seats)
        {
            // Polls every 50 ms on the UI thread while the caller's click is blocked; the caller
            // disposes the returned timer once that click returns.
            Timer timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                foreach (Add_Seat form in Application.OpenForms.OfType<Add_Seat>().Where(f => f.Visible).ToList())
                {
                    // Stopped before filling so the form is handled once, even if a tick comes
                    // while saving shows a message box.
                    timer.Stop();
                    Choose(Ui.Find<ComboBox>(form, "combo_channel"), Channel);
                    Choose(Ui.Find<ComboBox>(form, "combo_dep"), dep);
                    // The morning type is stored as study_type 1, which is what the callers later
                    // read back through Quota.
                    Choose(Ui.Find<ComboBox>(form, "combo_study_type"), "صباحي");
                    Choose(Ui.Find<ComboBox>(form, "combo_branch"), Branch);
                    Ui.Find<TextBox>(form, "text_seats_no").Text = seats;
                    Input.Click(Ui.Find<Control>(form, "bunifuFlatButton1"));
                    // Closing the form lets the blocked click in the caller return.
                    form.Close();
                }
            };
            timer.Start();
            return timer;
        }

        static int Row(DataGridView grid, string dep)
        {
            // Column 1 holds the channel name and column 2 the department name; Single requires
            // exactly one such row, so two quotas with the same department and channel would make
            // the lookup fail.
            return grid.Rows.Cast<DataGridViewRow>().Single(r => Convert.ToString(r.Cells[2].Value) == dep && Convert.ToString(r.Cells[1].Value) == Channel).Index;
        }

        static void ClickCell(DataGridView grid, int column, int row)
        {
            // The current cell is set first so the handler sees the clicked row selected, as a
            // real click would leave it.
            grid.CurrentCell = grid.Rows[row].Cells[0];
            // OnCellContentClick is protected, so it is raised by reflection; any exception from
            // the handler comes out as TargetInvocationException.
            typeof(DataGridView).GetMethod("OnCellContentClick", BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(grid, new object[] { new DataGridViewCellEventArgs(column, row) });
        }

        static bool Toasted(string text)
        {
            // Looks through the labels of every open form for one with exactly this text.
            return Application.OpenForms.Cast<Form>().Any(f => Input.Descendants(f).OfType<Label>().Any(l => l.Text == text));
        }

        static T Opened<T>() where T : Form
        {
            // The edit forms opened from a cell do not block ClickCell, so they are picked up here
            // from the open forms; exactly one visible form of the type must be open.
            return Application.OpenForms.OfType<T>().Single(f => f.Visible);
        }

        [Fact]
        public void Admin_adds_lists_filters_edits_and_deletes_a_quota()
        {
            // Permission "0" starts an admin session, which is what shows the seats entry in the
            // menu.
            Session.Start("1", "مدير النظام", "0");
            Ui.Run(() =>
            {
                using (MainWindow main = new MainWindow())
                {
                    Seats screen = Open(main);
                    DataGridView grid = Ui.Find<DataGridView>(screen, "dataGridView1");
                    // The message after saving is dismissed, and the timer saves 25 seats for the
                    // morning type of Dep.
                    using (Ui.Answer("موافق"))
                    using (FillAddSeat(Dep, "25"))
                        Input.Click(Ui.Find<Control>(screen, "bunifuFlatButton2"));
                    Assert.True(Toasted("تمت اضافة المقاعد بنجاح"));
                    Assert.Equal(25, Convert.ToInt32(Quota("seats_no", 7901, 1)));

                    // One activated student in the same department, type, branch and channel
                    // should count against the 25.
                    db.Exec("insert into students (student_id, full_name, department_id, study_type, user_id, branch_id, acceptance_channel_id, activation) values (7901000001, N'طالب مقاعد تسعة', 7901, 1, 1, 79, 79, 1)");
                    Input.Click(Ui.Find<Control>(screen, "bunifuFlatButton1"));
                    // The refresh button rebuilds the grid with a usage column of activated
                    // students over seats, here "1 / 25".
                    Ui.WaitFor(() => grid.Columns.Contains("usage") && Convert.ToString(grid.Rows[Row(grid, Dep)].Cells["usage"].Value) == "1 / 25");
                    Assert.Equal("المفعلين / المقاعد", grid.Columns["usage"].HeaderText);

                    Choose(Ui.Find<ComboBox>(screen, "combo_channel"), Channel);
                    Ui.WaitFor(() => grid.Rows.Count > 0);
                    // Choosing the channel filters the grid, so every remaining row carries that
                    // channel name.
                    Assert.All(grid.Rows.Cast<DataGridViewRow>(), r => Assert.Equal(Channel, r.Cells[1].Value));

                    // Column 7 opens the form that edits only the seat count.
                    ClickCell(grid, 7, Row(grid, Dep));
                    using (update_seats_no form = Opened<update_seats_no>())
                    {
                        // the database refuses a count that is no number, as SQL Server does, and the row stays
                        using (var told = Ui.Answer("موافق"))
                        {
                            Ui.Find<TextBox>(form, "text_seats_no").Text = "abc";
                            Input.Click(Ui.Find<Control>(form, "bunifuFlatButton1"));
                            // The text reaches the database unchecked, so the refusal comes back
                            // as SQL Server's conversion error.
                            Assert.Contains(told.Said, t => t.Contains("Conversion failed when converting the nvarchar value 'abc' to data type int."));
                        }
                        Assert.Equal(25, Quota("seats_no", 7901, 1));
                        Ui.Find<TextBox>(form, "text_seats_no").Text = "30";
                        Input.Click(Ui.Find<Control>(form, "bunifuFlatButton1"));
                    }
                    Assert.Equal(30, Quota("seats_no", 7901, 1));

                    // Column 6 opens the full edit form, which comes preloaded with the row's
                    // department.
                    ClickCell(grid, 6, Row(grid, Dep));
                    using (UpdateSeats form = Opened<UpdateSeats>())
                    {
                        Assert.Equal(Dep, Ui.Find<ComboBox>(form, "combo_dep").Text);
                        Choose(Ui.Find<ComboBox>(form, "combo_study_type"), "مسائي");
                        Input.Click(Ui.Find<Control>(form, "bunifuFlatButton1"));
                    }
                    Assert.True(Toasted("تمت التحديث بنجاح"));
                    // Switching to the evening type moves the quota to study_type 2 and keeps its
                    // 30 seats.
                    Assert.Equal(30, Convert.ToInt32(Quota("seats_no", 7901, 2)));

                    // The grid is reloaded and waited on so that Row finds the edited quota again.
                    Input.Click(Ui.Find<Control>(screen, "bunifuFlatButton1"));
                    Ui.WaitFor(() => grid.Rows.Count > 0);
                    // Column 8 deletes the quota after the yes confirmation; with no row left at
                    // study_type 2, Quota returns null.
                    using (Ui.Answer("نعم"))
                        ClickCell(grid, 8, Row(grid, Dep));
                    Assert.Null(Quota("id", 7901, 2));
                }
            });
        }

        [Fact]
        public void Saving_a_quota_with_a_list_left_unchosen_asks_for_every_field()
        {
            // The row count taken before the save shows that a refused save inserts nothing.
            int before = Convert.ToInt32(db.Scalar("select count(*) from seats"));
            Session.Start("1", "مدير النظام", "0");
            Ui.Run(() =>
            {
                using (var told = Ui.Answer("موافق"))
                using (Add_Seat form = new Add_Seat())
                {
                    form.Show();
                    // Study type and branch are left unchosen, while the channel, department and
                    // count are filled.
                    Choose(Ui.Find<ComboBox>(form, "combo_channel"), Channel);
                    Choose(Ui.Find<ComboBox>(form, "combo_dep"), Dep);
                    Ui.Find<TextBox>(form, "text_seats_no").Text = "12";
                    Input.Click(Ui.Find<Control>(form, "bunifuFlatButton1"));
                    Assert.Contains(told.Said, s => s.Contains("يجب ملئ الحقول كافة"));
                }
            });
            Assert.Equal(before, Convert.ToInt32(db.Scalar("select count(*) from seats")));
        }

        [Fact]
        public void A_deleted_quota_leaves_the_grid_and_one_already_gone_is_reported()
        {
            // Two quotas of the same department, types 1 and 2 with 3 and 4 seats; the finally
            // block removes every quota of 7901 so that later tests start without them.
            db.Exec("insert into seats (department_id, study_type, branch_id, acceptance_channel, seats_no) values (7901, 1, 79, 79, 3), (7901, 2, 79, 79, 4)");
            string first = Convert.ToString(Quota("id", 7901, 1)), second = Convert.ToString(Quota("id", 7901, 2));
            try
            {
                Session.Start("1", "مدير النظام", "0");
                Ui.Run(() =>
                {
                    using (MainWindow main = new MainWindow())
                    {
                        Seats screen = Open(main);
                        DataGridView grid = Ui.Find<DataGridView>(screen, "dataGridView1");
                        Input.Click(Ui.Find<Control>(screen, "bunifuFlatButton1"));
                        // Column 0 holds the quota id, so rows are found by the ids read above
                        // rather than by department, which both rows share.
                        Func<string, int> row = id => grid.Rows.Cast<DataGridViewRow>().Single(r => Convert.ToString(r.Cells[0].Value) == id).Index;
                        Ui.WaitFor(() => grid.Rows.Count > 0);
                        using (Ui.Answer("نعم"))
                            ClickCell(grid, 8, row(first));
                        Assert.Null(Quota("id", 7901, 1));
                        Assert.DoesNotContain(grid.Rows.Cast<DataGridViewRow>(), r => Convert.ToString(r.Cells[0].Value) == first);

                        // another desk deletes the second quota while this grid still lists it
                        db.Exec("delete from seats where id = @p0", second);
                        using (Ui.Answer("نعم"))
                        using (var told = Ui.Answer("موافق"))
                        {
                            // The grid still lists the removed row, and deleting it must end in
                            // the refusal message rather than an exception.
                            ClickCell(grid, 8, row(second));
                            Assert.Contains(told.Said, s => s.Contains("لا يمكن الحذف"));
                        }
                    }
                });
            }
            finally { db.Exec("delete from seats where department_id = 7901"); }
        }

        [Fact]
        public void A_repeated_combination_is_refused_on_add_and_on_edit()
        {
            // Quotas for OtherDep at types 1 and 2 with 5 and 6 seats, so both the add for type 1
            // and moving type 2 onto type 1 collide with an existing row.
            db.Exec("insert into seats (department_id, study_type, branch_id, acceptance_channel, seats_no) values (7902, 1, 79, 79, 5), (7902, 2, 79, 79, 6)");
            Session.Start("1", "مدير النظام", "0");
            Ui.Run(() =>
            {
                using (MainWindow main = new MainWindow())
                {
                    Seats screen = Open(main);
                    DataGridView grid = Ui.Find<DataGridView>(screen, "dataGridView1");
                    using (var told = Ui.Answer("موافق"))
                    {
                        // FillAddSeat always picks the morning type, so this add repeats the
                        // existing type 1 quota.
                        using (FillAddSeat(OtherDep, "9"))
                            Input.Click(Ui.Find<Control>(screen, "bunifuFlatButton2"));
                        Assert.Contains(told.Said, s => s.Contains("لا يمكن الاضافة"));

                        Choose(Ui.Find<ComboBox>(screen, "combo_channel"), Channel);
                        Ui.WaitFor(() => grid.Rows.Count > 0);
                        // Column 5 holds the seat count, and the row with 6 is the type 2 quota.
                        int row = grid.Rows.Cast<DataGridViewRow>().Single(r => Convert.ToString(r.Cells[2].Value) == OtherDep && Convert.ToString(r.Cells[5].Value) == "6").Index;
                        ClickCell(grid, 6, row);
                        using (UpdateSeats form = Opened<UpdateSeats>())
                        {
                            // Moving it to morning would duplicate the type 1 row, so the update
                            // is refused.
                            Choose(Ui.Find<ComboBox>(form, "combo_study_type"), "صباحي");
                            Input.Click(Ui.Find<Control>(form, "bunifuFlatButton1"));
                        }
                        Assert.Contains(told.Said, s => s.Contains("يوجد قيد بنفس معلومات التحديث الحالي"));
                    }
                }
            });
            // After both refusals, the original counts of 5 and 6 are still in place.
            Assert.Equal(5, Convert.ToInt32(Quota("seats_no", 7902, 1)));
            Assert.Equal(6, Convert.ToInt32(Quota("seats_no", 7902, 2)));
        }

        [Fact]
        public void A_non_admin_has_no_seats_entry_and_is_refused_by_the_data_layer()
        {
            // A quota of 7 seats for the non-admin to try to delete.
            db.Exec("insert into seats (department_id, study_type, branch_id, acceptance_channel, seats_no) values (7901, 1, 79, 79, 7)");
            // Permission "1" is not admin, so the menu hides the seats entry.
            Session.Start("1", "موظف", "1");
            Ui.Run(() =>
            {
                using (MainWindow main = new MainWindow())
                {
                    main.Show();
                    Assert.DoesNotContain(Input.Descendants(main).OfType<Button>(), b => b.Text == "المقاعد");
                    // The screen is opened directly through main.Open to reach the delete that the
                    // menu does not offer.
                    Seats screen = new Seats();
                    main.Open(screen);
                    DataGridView grid = Ui.Find<DataGridView>(screen, "dataGridView1");
                    Input.Click(Ui.Find<Control>(screen, "bunifuFlatButton1"));
                    Ui.WaitFor(() => grid.Rows.Count > 0);
                    using (Ui.Answer("نعم"))
                    {
                        // The refusal is thrown by the data layer inside the cell handler, so it
                        // comes out wrapped by the reflection call in ClickCell.
                        var refused = Assert.Throws<TargetInvocationException>(() => ClickCell(grid, 8, Row(grid, Dep)));
                        Assert.IsType<UnauthorizedAccessException>(refused.InnerException);
                        Assert.Equal("ليس لديك صلاحية للقيام بهذه العملية", refused.InnerException.Message);
                    }
                }
            });
            // A count that is still 7 shows the row survived; the row is then removed so that
            // department 7901 holds no quota.
            Assert.Equal(7, Convert.ToInt32(Quota("seats_no", 7901, 1)));
            db.Exec("delete from seats where department_id = 7901");
        }
    }
}
