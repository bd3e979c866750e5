using System.Windows.Forms;

namespace OBDAREN
{
    /// <summary>
    /// الطباعة من جهاز العميل، بشريط تقدم وتحذير حقيقي للموظف
    ///
    /// تطبع عبر تطبيق التقارير نفسه، فيظهر مربع تقدم الطباعة (شريط تقدم، او
    /// تحذير من الطابعة غير الموجودة او غير الجاهزة)
    /// </summary>
    public static class Printing
    {
        /// <summary>طباعة وصل بالطابعة الافتراضية</summary>
        public static bool Print(DevExpress.XtraReports.UI.XtraReport report, string title = "الوصل")
        {
            // Passing null paper makes the full overload load the saved setup for this printer.
            return Print(report, title, LocalSettings.Printer, null);
        }

        /// <summary>
        /// يطبع ويعيد ان كان الوصل وصل الى الطابعة فعلاً
        ///
        /// الطباعة تجري من جهاز الموظف عبر تطبيق التقارير نفسه، فيظهر مربع تقدم الطباعة
        /// (شريط تقدم، او تحذير من طابعة غير موجودة او غير جاهزة)
        /// </summary>
        public static bool Print(DevExpress.XtraReports.UI.XtraReport report, string title,
            string printer, PaperSetup paper)
        {
            // With no printer chosen, a warning is shown and the progress dialog is never opened.
            if (string.IsNullOrWhiteSpace(printer))
            {
                MessageDialog.Show("لم يتم اختيار طابعة، اختر الطابعة من صفحة الاعدادات",
                    "الطباعة", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            // StepAside(false) runs in finally, so it is undone even if the dialog throws.
            WaitForm1.StepAside(true);
            PrintOutcome outcome;
            try
            {
                using (PrintProgressDialog progress = new PrintProgressDialog(report, printer, title,
                    paper ?? PaperSetup.Load(printer)))
                {
                    // تظهر النافذة فوق النافذة النشطة ان وجدت
                    Form owner = Form.ActiveForm;
                    // With an owner the dialog stays above the active window; otherwise it is
                    // shown unowned.
                    if (owner != null) progress.ShowDialog(owner);
                    else progress.ShowDialog();
                    outcome = progress.Outcome;
                }
            }
            finally
            {
                WaitForm1.StepAside(false);
            }

            // Printed, Sent, StillPrinting and LeftInQueue return true. Cancelled and Failed
            // return false. Failed shows no toast here because the dialog has already shown the
            // error.
            switch (outcome)
            {
                case PrintOutcome.Printed:
                    Toast.Success("اكتملت طباعة " + title);
                    return true;
                case PrintOutcome.Sent:
                    Toast.Success("تم ارسال " + title + " الى الطابعة");
                    return true;
                case PrintOutcome.StillPrinting:
                    Toast.Info("تم ارسال " + title + "، الطابعة ما زالت تعمل");
                    return true;
                // Counted as success, since the job stays queued and prints once the printer
                // recovers.
                case PrintOutcome.LeftInQueue:
                    Toast.Warning("بقي " + title + " في قائمة انتظار الطابعة");
                    return true;
                case PrintOutcome.Cancelled:
                    Toast.Warning("تم الغاء طباعة " + title);
                    return false;
                default:
                    return false;
            }
        }
    }
}
