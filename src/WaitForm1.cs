using System.Drawing;
using System.Windows.Forms;

namespace OBDAREN
{
    // نافذة الانتظار، تعمل على خيطها الخاص فوق الشاشة المشغولة
    public class WaitForm1 : DevExpress.XtraWaitForm.WaitForm
    {
        // النافذة الظاهرة حاليا، ان وجدت
        static WaitForm1 live;

        public WaitForm1()
        {
            Size = new Size(260, 80);
            BackColor = Theme.Surface;
            RightToLeft = RightToLeft.Yes;
            Controls.Add(new Label
            {
                Text = "يرجى الانتظار ...",
                Dock = DockStyle.Fill,
                Font = Theme.SemiBold(11),
                ForeColor = Theme.Text,
                TextAlign = ContentAlignment.MiddleCenter
            });
            HandleCreated += (s, e) => live = this;
            FormClosed += (s, e) => { if (live == this) live = null; };
        }

        // تتنحى نافذة الانتظار ما دامت نافذة الطباعة ظاهرة، ثم تعود
        public static void StepAside(bool aside)
        {
            WaitForm1 form = live;
            if (form == null || form.IsDisposed) return;
            try { form.BeginInvoke((MethodInvoker)(() => form.Visible = !aside)); }
            catch (System.InvalidOperationException) { }
        }
    }
}
