// Stand-in for DevExpress splash screens (DevExpress.XtraSplashScreen, DevExpress.XtraWaitForm) (not served
// by NuGet here): only the members OBDAREN calls.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;

namespace DevExpress.XtraWaitForm
{
    /// <summary>Base of the program's wait form: a borderless form kept out of the taskbar.</summary>
    public class WaitForm : Form
    {
        public WaitForm()
        {
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
        }
    }
}

namespace DevExpress.XtraSplashScreen
{
    /// <summary>
    /// Shows a wait form over its parent form. The wait form runs on its own STA thread with its own
    /// message loop, so it keeps painting while the caller's thread is busy; code that talks to it
    /// must Invoke onto it. Showing while shown and closing while closed do nothing.
    /// </summary>
    public class SplashScreenManager : Component
    {
        private readonly Form parentForm;
        private readonly Type formType;
        private readonly object gate = new object();
        private Form waitForm;
        private Thread thread;

        public SplashScreenManager(Form parentForm, Type splashFormType, bool useFadeIn, bool useFadeOut)
        {
            this.parentForm = parentForm;
            formType = splashFormType;
        }

        /// <summary>Milliseconds; the wait form closes without a delay here.</summary>
        public int ClosingDelay { get; set; }

        public bool IsSplashFormVisible
        {
            get
            {
                lock (gate) return waitForm != null && !waitForm.IsDisposed && thread != null && thread.IsAlive;
            }
        }

        /// <summary>Shows the wait form and returns once it is on screen.</summary>
        public void ShowWaitForm()
        {
            lock (gate)
            {
                if (waitForm != null && !waitForm.IsDisposed && thread != null && thread.IsAlive) return;
                waitForm = null;
                thread = null;
            }

            Rectangle over = ParentArea();
            Form created = null;
            Exception failure = null;
            // Not disposed here: the wait form's thread may still set it when the form closes later.
            ManualResetEvent shown = new ManualResetEvent(false);
            Thread t = new Thread(() =>
            {
                try
                {
                    created = (Form)Activator.CreateInstance(formType);
                    created.StartPosition = FormStartPosition.Manual;
                    created.ShowInTaskbar = false;
                    created.TopMost = true;
                    created.Location = new Point(over.X + (over.Width - created.Width) / 2,
                                                 over.Y + (over.Height - created.Height) / 2);
                    created.Shown += (s, e) => shown.Set();
                }
                catch (Exception ex)
                {
                    failure = ex;
                    shown.Set();
                    return;
                }
                try
                {
                    Application.Run(created);
                }
                finally
                {
                    created.Dispose();
                    shown.Set();
                }
            });
            t.IsBackground = true;
            t.SetApartmentState(ApartmentState.STA);
            t.Name = "Wait form";
            t.Start();
            shown.WaitOne(TimeSpan.FromSeconds(10));
            if (failure != null)
                throw new InvalidOperationException("The wait form could not be created: " + failure.Message, failure);
            lock (gate)
            {
                waitForm = created;
                thread = t;
            }
        }

        /// <summary>Closes the wait form on its own thread and waits for that thread to end.</summary>
        public void CloseWaitForm()
        {
            Form form;
            Thread t;
            lock (gate)
            {
                form = waitForm;
                t = thread;
                waitForm = null;
                thread = null;
            }
            if (form == null || t == null) return;
            if (t.IsAlive)
            {
                try
                {
                    if (form.IsHandleCreated && !form.IsDisposed) form.Invoke(new Action(form.Close));
                }
                catch (ObjectDisposedException) { }
                catch (InvalidOperationException) { }
                if (Thread.CurrentThread != t) t.Join(TimeSpan.FromSeconds(10));
            }
        }

        /// <summary>The parent form's area on screen, or the primary screen's working area.</summary>
        private Rectangle ParentArea()
        {
            try
            {
                if (parentForm != null && !parentForm.IsDisposed && parentForm.IsHandleCreated && parentForm.Visible)
                    return parentForm.RectangleToScreen(parentForm.ClientRectangle);
            }
            catch (InvalidOperationException) { }
            return Screen.PrimaryScreen.WorkingArea;
        }
    }
}
