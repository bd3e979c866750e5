/*
 * Builds the main window: a dark menu docked on the right and a content area where one screen is
 * shown at a time. Each AddScreen or AddDialog call checks the session permission against its
 * roles and, if allowed, appends a menu button 48 pixels below the last one. The first allowed
 * entry is remembered and opened when the window loads. Opening a screen puts it in a fresh panel
 * and disposes the previous panel along with the screen inside it.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace OBDAREN
{
    // النافذة الرئيسية: الشاشات التي تسمح بها صلاحية المستخدم، وكل شاشة في حاوية جديدة
    public class MainWindow : Form
    {
        readonly Panel menu = new Panel { Dock = DockStyle.Right, Width = 220, BackColor = Color.FromArgb(30, 41, 59) };
        readonly Panel content = new Panel { Dock = DockStyle.Fill };
        /// <summary>
        /// Holds the container panel, not the screen itself, so disposing it also disposes the
        /// screen.
        /// </summary>
        Control current;
        /// <summary>
        /// The open action of the first entry that passed the permission check, or null if none
        /// did.
        /// </summary>
        Action first;
        /// <summary>
        /// The y position of the next menu button. It starts below the name label, which spans 24
        /// to 68.
        /// </summary>
        int nextTop = 90;

        public MainWindow()
        {
            Text = "OBDAREN - " + Session.FullName;
            RightToLeft = RightToLeft.Yes;
            ClientSize = new Size(1200, 760);
            StartPosition = FormStartPosition.CenterScreen;
            WindowState = FormWindowState.Maximized;
            BackColor = Theme.SurfaceAlt;
            Font = Theme.Font(10);
            // Content is added before the menu so the right-docked menu is placed first and
            // content fills the remaining width.
            Controls.Add(content);
            Controls.Add(menu);
            menu.Controls.Add(new Label
            {
                Text = Session.FullName,
                ForeColor = Color.White,
                Font = Theme.SemiBold(11),
                TextAlign = ContentAlignment.MiddleCenter,
                Location = new Point(10, 24),
                Size = new Size(200, 44)
            });

            // Session values are copied once here, and the screen factories below close over these
            // copies.
            string id = Session.UserId, permission = Session.Permission;
            // Example: a user with permission "4" gets only this entry and the data-completion
            // entry, and this one opens on load.
            AddScreen("الرئيسية", () => new Dashboard(id), "1", "2", "3", "4");
            AddScreen("اضافة طالب", () => new AddNew(id, permission), "1");
            AddScreen("الطلبة", () => new All_Students(id, permission), "1", "2", "4", "5");
            AddScreen("المنسحبين", () => new withdrawstudents(id), "1", "5");
            AddScreen("اكمال البيانات", () => new CompleteData2(id), "4");
            AddScreen("المقاعد", () => new Seats());
            AddScreen("الاعدادات", () => new Setting());
            AddDialog("اضافة مستخدم", () => new AddNewUser());
            // الشاشة الاولى تفتح مع النافذة
            Load += (s, e) => { if (first != null) first(); };
        }

        // المدير يرى كل الشاشات، وبدون صلاحيات تعني المدير فقط
        static bool Allowed(string[] roles)
        {
            // Example: permission "5" passes for roles {"1","2","4","5"} but not for {"1"}.
            // Permission "0" passes even when no roles are given.
            return Session.Permission == "0" || roles.Contains(Session.Permission);
        }

        void AddScreen(string text, Func<Control> make, params string[] roles)
        {
            // make() runs on every click, so each click builds a new screen instance instead of
            // reusing one.
            if (Allowed(roles)) AddEntry(text, () => Open(make()));
        }

        void AddDialog(string text, Func<Form> make, params string[] roles)
        {
            // The dialog is modal and owned by this window. A new one is built per click and
            // disposed when it closes.
            if (Allowed(roles)) AddEntry(text, () => { using (Form dialog = make()) dialog.ShowDialog(this); });
        }

        void AddEntry(string text, Action open)
        {
            Button entry = new Button
            {
                Text = text,
                Location = new Point(10, nextTop),
                Size = new Size(200, 42),
                FlatStyle = FlatStyle.Flat,
                ForeColor = Color.White,
                Font = Theme.SemiBold(10.5f),
                TextAlign = ContentAlignment.MiddleRight,
                Cursor = Cursors.Hand
            };
            entry.FlatAppearance.BorderSize = 0;
            entry.Click += (s, e) => open();
            menu.Controls.Add(entry);
            // Only the first allowed entry is kept, in menu order.
            if (first == null) first = open;
            // Each step is the 42-pixel button height plus a 6-pixel gap.
            nextTop += 48;
        }

        // تضع الشاشة في حاوية جديدة وتتخلص من حاوية الشاشة السابقة
        internal void Open(Control screen)
        {
            Panel container = new Panel { Dock = DockStyle.Fill };
            Form form = screen as Form;
            if (form != null)
            {
                // A Form has to stop being top-level before it can be placed inside a panel;
                // otherwise adding it as a child control throws.
                form.TopLevel = false;
                form.FormBorderStyle = FormBorderStyle.None;
            }
            screen.Dock = DockStyle.Fill;
            container.Controls.Add(screen);
            // The new container is added and shown before the old one is disposed, so the content
            // area is never left empty during the switch.
            Control old = current;
            current = container;
            content.Controls.Add(container);
            screen.Show();
            if (old != null && !old.IsDisposed) old.Dispose();
        }
    }
}
