using System;
using System.Collections.Generic;
using System.Drawing;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace OBDAREN
{
    /// <summary>
    /// شريط تقدم الطباعة، وهو الذي يُري الموظف ان كانت الطابعة موجودة وجاهزة
    ///
    /// 1) تحقق من الطابعة قبل الارسال: غير موجودة او غير جاهزة فيظهر تنبيه واضح،
    ///    مع اعادة المحاولة او الارسال على اي حال
    /// 2) بعد الارسال تراقب قائمة انتظار الطابعة الى ان تطبع الوصل، وتنبه الى اي
    ///    خلل في المهمة او الطابعة مع امكانية ابقائها في القائمة او الغائها
    /// 3) ان لم تظهر المهمة في القائمة او طالت الطباعة يُعد الوصل مرسلاً الى الطابعة
    /// </summary>
    public class PrintProgressDialog : AppDialog
    {
        /// <summary>ان لم تظهر المهمة في القائمة هذه المدة بعد التسليم يُعد الوصل مرسلاً</summary>
        private const int AppearSeconds = 4;

        /// <summary>بعد تسليم الوصل، ان بقيت الطابعة تعمل هذه المدة يُعتبر الوصل ارسل لها فنحرر الموظف ونسمح له ان يكمل عمله.</summary>
        private const int WaitSeconds = 30;

        /// <summary>
        /// بعد هذه المدة من دون اكتمال التسليم يعرض تنبيه ان الطابعة لا ترد
        /// </summary>
        private const int StuckSeconds = 8;

        private readonly DevExpress.XtraReports.UI.XtraReport report;
        private readonly string printer;
        private readonly PaperSetup paper;
        private readonly string title;
        private readonly string documentName;
        private readonly PrintStatusIcon icon;
        private readonly Label headline, detail;
        private readonly Panel buttons;
        /// <summary>
        /// The 800 ms delay lets the success message stay visible briefly before the dialog closes.
        /// </summary>
        private readonly System.Windows.Forms.Timer closeTimer = new System.Windows.Forms.Timer { Interval = 800 };

        /// <summary>
        /// sendStarted means the report was prepared and handed to the send thread. sent means that
        /// thread finished. jobTrouble means a problem is on screen. OnFormClosing derives the
        /// outcome from these three.
        /// </summary>
        private bool finished, sendStarted, sent, jobTrouble;
        /// <summary>
        /// watchRun increases to stop older Watch loops, each of which exits once its number is no
        /// longer current.
        /// </summary>
        private int jobId, watchRun;

        /// <summary>ما انتهت اليه الطباعة</summary>
        public PrintOutcome Outcome { get; private set; }

        public PrintProgressDialog(DevExpress.XtraReports.UI.XtraReport report, string printer, string title, PaperSetup paper)
            : base("الطباعة", 460, 214)
        {
            this.report = report;
            // A null setup becomes a default, disabled PaperSetup, so ApplyTo returns 1 and
            // changes nothing.
            this.paper = paper ?? new PaperSetup();
            this.printer = printer;
            this.title = title;
            // اسم يميز مهمة هذا الوصل في قائمة انتظار الطابعة
            this.documentName = "OBDAREN " + title + " " + DateTime.Now.ToString("HHmmss");
            Outcome = PrintOutcome.Cancelled;

            icon = new PrintStatusIcon { Location = new Point(ClientSize.Width - 20 - 48, 24) };
            Controls.Add(icon);

            headline = AddLabel("", 22, 28, false);
            detail = AddLabel("", 54, 66, true);
            headline.Width = detail.Width = ClientSize.Width - 40 - 64;        // ليعرض التفصيل كل الاسم الطويل في سطرين

            buttons = new Panel { Location = new Point(20, 152), Size = new Size(ClientSize.Width - 40, 42),
                BackColor = Color.Transparent };
            Controls.Add(buttons);

            closeTimer.Tick += delegate { closeTimer.Stop(); Close(); };
            // Checking starts only after the dialog is visible, so ShowDialog returns only after
            // Finish or a close.
            Shown += delegate { CheckPrinter(false); };
        }

        #region التحقق والارسال والمراقبة

        /// <summary>التحقق من الطابعة قبل ارسال اي شيء الى الطابعة</summary>
        private async void CheckPrinter(bool sendAnyway)
        {
            Working("التحقق من الطابعة", printer);

            // The spooler is read off the UI thread. After the await the dialog may already be
            // closed, which the next line checks.
            PrinterInfo info = await Task.Run(() => PrintSpooler.Read(printer));
            if (finished || IsDisposed) return;

            if (!info.Found)
            {
                Trouble(PrintStatusIcon.Mode.Failed, "الطابعة غير موجودة",
                    "الطابعة (" + printer + ") غير معرفة على هذا الحاسوب. اختر الطابعة من صفحة الاعدادات.",
                    Make("اعادة المحاولة", ButtonKind.Primary, () => CheckPrinter(false)),
                    Make("اغلاق", ButtonKind.Neutral, () => Finish(PrintOutcome.Failed)));
                return;
            }

            string problem = PrintSpooler.Describe(info.Status, info.Attributes);
            // "Send anyway" skips readiness problems but never a missing printer.
            if (problem != null && !sendAnyway)
            {
                Trouble(PrintStatusIcon.Mode.Problem, "الطابعة غير جاهزة",
                    problem + Environment.NewLine + "عالج المشكلة ثم اعد المحاولة، او ارسل " + title
                    + " لينتظر في قائمة الطابعة.",
                    Make("اعادة المحاولة", ButtonKind.Primary, () => CheckPrinter(false)),
                    Make("ارسال على اي حال", ButtonKind.Warning, () => CheckPrinter(true)),
                    Make("الغاء", ButtonKind.Neutral, () => Finish(PrintOutcome.Cancelled)));
                return;
            }

            Send();
        }

        /// <summary>
        /// الارسال ثم المراقبة الى ان يتحقق فعليا من ان الوصل سجل عند الطابعة
        /// </summary>
        private async void Send()
        {
            Working("ارسال " + title + " الى الطابعة", printer);

            // Job ids already queued are taken before sending, so the new job can be told apart
            // from them.
            HashSet<int> before = await Task.Run(() => PrintSpooler.JobIds(printer));
            if (finished || IsDisposed) return;
            // Paints the sending text before the synchronous document creation below blocks the UI
            // thread.
            Refresh();

            try
            {
                // الاسم الفريد يميز المهمة في قائمة انتظار الطابعة
                report.DisplayName = documentName;

                // لا تظهر نافذة حالة الطباعة الخاصة بالمكتبة، فهذه النافذة تعرض الحالة
                report.PrintingSystem.ShowPrintStatusDialog = false;
                report.PrintingSystem.ShowMarginsWarning = false;

                // مقاس الورقة والهوامش يطبق قبل انشاء المستند
                double scale = paper.ApplyTo(report);
                // The barcode step receives the same scale that will shrink the document.
                BarcodeSharpener.Apply(report, BarcodeSharpener.PrinterDpi(printer), scale);

                report.CreateDocument();
                // ScaleFactor can only be set after CreateDocument, and only when shrinking.
                if (scale < 1) report.PrintingSystem.Document.ScaleFactor = (float)scale;
                report.PrintingSystem.Document.Name = documentName;
            }
            catch (Exception ex)
            {
                // تعذر تجهيز الوصل، نخبر الموظف بسبب الفشل
                SendFailed(ex.Message);
                return;
            }

            // This is set only after preparation succeeded. From here on, closing counts as
            // LeftInQueue or Sent rather than Cancelled.
            sendStarted = true;
            Watch(before, SendInBackground());
        }

        /// <summary>
        /// طباعة الوصل في خيط منفصل: تطبيق التقارير ينتظر انتهاء الارسال، ولو فعل ذلك على
        /// خيط الواجهة لتجمّدت هذه النافذة والمراقبة والمؤقت
        /// </summary>
        private Task SendInBackground()
        {
            // Connects the thread to an awaitable task. A send exception ends up on the task,
            // where Watch reports it.
            TaskCompletionSource<bool> done = new TaskCompletionSource<bool>();
            Thread thread = new Thread(delegate()
            {
                try
                {
                    using (DevExpress.XtraReports.UI.ReportPrintTool tool =
                           new DevExpress.XtraReports.UI.ReportPrintTool(report, false))
                    {
                        tool.PrintingSystem.ShowMarginsWarning = false;
                        tool.Print(printer);
                    }
                    done.SetResult(true);
                }
                catch (Exception ex) { done.SetException(ex); }
            });
            // A background thread does not keep the process alive after the application exits.
            thread.IsBackground = true;
            // The print tool runs on an STA thread, the apartment Windows Forms components expect.
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            return done.Task;
        }

        /// <summary>فشل ارسال الوصل، فيعود الموظف الى خيارات اعادة المحاولة او الاغلاق</summary>
        private void SendFailed(string reason)
        {
            // ألغِ علامة الإرسال كي لا يُعد إغلاق هذه الرسالة وكأنه إغلاق بعد الطباعة بخطأ
            sendStarted = false;
            // Cleared so that a retry starts fresh, and so that closing now reports Cancelled.
            jobTrouble = false;
            jobId = 0;
            Trouble(PrintStatusIcon.Mode.Failed, "فشل في ارسال " + title + " الى الطابعة",
                "تأكد من اتصال الطابعة (" + printer + ")." + Environment.NewLine + reason,
                Make("اعادة المحاولة", ButtonKind.Primary, () => CheckPrinter(false)),
                Make("اغلاق", ButtonKind.Neutral, () => Finish(PrintOutcome.Failed)));
        }

        /// <summary>
        /// مراقبة طابور الطباعة حتى يتبيّن ان كانت الطابعة سجلت الوصل فعلاً
        /// </summary>
        private async void Watch(HashSet<int> before, Task sending)
        {
            // A retry or cancel increments watchRun, which ends this loop at its next check.
            int run = ++watchRun;
            DateTime started = DateTime.UtcNow;
            bool seen = false, handedOver = false;
            string shownProblem = null;                 // لا يعاد العرض على الشاشة والنص واحد في كل مرة

            while (!finished && !IsDisposed && run == watchRun)
            {
                int known = jobId;
                // The known job id is passed so the same job is followed once it has been found.
                QueueLook look = await Task.Run(() => PrintSpooler.Look(printer, before, documentName, known));
                if (finished || IsDisposed || run != watchRun) return;

                // الارسال نفسه فشل قبل ان تظهر المهمة في القائمة
                if (sending.IsFaulted && !seen)
                {
                    // Unwraps the AggregateException so the message shown is the real send error.
                    Exception ex = sending.Exception.InnerException ?? sending.Exception;
                    SendFailed(ex.Message);
                    return;
                }

                // اكتمل تسليم الوصل الى نظام الطباعة، الان نراقب وصول المهمة فعلاً
                if (!handedOver && sending.Status == TaskStatus.RanToCompletion)
                {
                    handedOver = true;
                    sent = true;
                    started = DateTime.UtcNow;        // لا تحاسب من وقت الضغط بل من اكتمال الارسال
                }

                double waited = (DateTime.UtcNow - started).TotalSeconds;
                string problem = null;
                bool printed = false;

                // If the queue cannot be read before handover, polling simply continues.
                if (!look.Readable)
                {
                    // تعذرت قراءة قائمة الطابعة: بعد التسليم يُعد الوصل مرسلاً
                    if (handedOver) { Finish(PrintOutcome.Sent); return; }
                }
                else if (look.Job == null)
                {
                    // A job that was seen and then disappears counts as printed, unless a problem
                    // was showing; then it is treated as removed and reported as cancelled.
                    if (seen) { Finish(jobTrouble ? PrintOutcome.Cancelled : PrintOutcome.Printed); return; }
                    // المهمة لم تبق في قائمة الانتظار بالقدر الذي يمكن رؤيته، فنُنهي النافذة
                    if (handedOver && waited > AppearSeconds) { Finish(PrintOutcome.Sent); return; }
                }
                else
                {
                    seen = true;
                    jobId = look.Job.Id;
                    // مشكلة في المهمة نفسها او في الطابعة
                    problem = PrintSpooler.DescribeJob(look.Job.Status)
                              ?? PrintSpooler.Describe(look.PrinterStatus, look.PrinterAttributes);
                    // A job counts as printed only after handover and only while no problem is
                    // reported.
                    if (problem == null && handedOver && PrintSpooler.IsPrinted(look.Job.Status)) { Finish(PrintOutcome.Printed); return; }
                }
                // Before handover, 8 s with no reported problem produces the printer status, or
                // "not responding" when nothing is known.
                if (problem == null && !handedOver && waited > StuckSeconds)
                    problem = (look.Readable ? PrintSpooler.Describe(look.PrinterStatus, look.PrinterAttributes) : null) ?? "الطابعة لا تستجيب.";

                if (problem != null)
                {
                    // The warning is redrawn only when its text changes, so the buttons do not
                    // flicker on every poll.
                    if (shownProblem != problem)
                    {
                        jobTrouble = true;
                        shownProblem = problem;
                        // تبقى المراقبة جارية، فتطبع الوصل بعد معالجة المشكلة
                        Trouble(PrintStatusIcon.Mode.Problem, "الطابعة لم تطبع " + title, problem + Environment.NewLine
                                + "تتم الطباعة تلقائيا بعد معالجة المشكلة.",
                            Make("ابقاء في قائمة الانتظار", ButtonKind.Primary, () => Finish(PrintOutcome.LeftInQueue)),
                            Make("الغاء الطباعة", ButtonKind.Danger, () => CancelJob()));
                    }
                }
                else
                {
                    if (jobTrouble) started = DateTime.UtcNow;   // لا يحسب وقت الانتظار في شتى المشاكل
                    jobTrouble = false;
                    shownProblem = null;
                    if (!handedOver)
                        WaitingForPrinter("ارسال " + title + " الى الطابعة", maySkip: false);
                    else if (look.Job != null)
                    {
                        // عداد الصفحات يبرهن أن الطابعة تطبع فعلاً
                        string progress = look.Job.TotalPages > 1 ? ("  (" + look.Job.PagesPrinted + " / " + look.Job.TotalPages + ")") : "";
                        WaitingForPrinter("جاري الطباعة" + progress, maySkip: true);
                    }
                    else
                        WaitingForPrinter("بانتظار رد الطابعة", maySkip: true);

                    // 30 s after handover, or after the last problem cleared, the dialog ends as
                    // StillPrinting.
                    if (handedOver && waited > WaitSeconds) { Finish(PrintOutcome.StillPrinting); return; }
                }

                // Polls every 150 ms until the job is seen, to catch short-lived jobs, then every
                // 400 ms.
                await Task.Delay(seen ? 400 : 150);
            }
        }

        /// <summary>يُلغى الوصل من الطابعة عبر خادم الطباعة</summary>
        private async void CancelJob()
        {
            // The id is captured before the await, because the field can change afterwards.
            int id = jobId;
            watchRun++;                              // نوقف المراقبة التي كانت تكرر سبب الخلل
            Working("الغاء الطباعة", printer);
            bool removed = await Task.Run(() => PrintSpooler.Cancel(printer, id));
            if (finished || IsDisposed) return;
            // If the job could not be removed, closing leaves it as LeftInQueue.
            if (removed) Finish(PrintOutcome.Cancelled);
            else Trouble(PrintStatusIcon.Mode.Problem, "تعذر الغاء الطباعة",
                "لم يتم حذف " + title + " من قائمة انتظار الطابعة، يمكن حذفه من نافذة الطابعة في Windows.",
                Make("اغلاق", ButtonKind.Neutral, () => Finish(PrintOutcome.LeftInQueue)));
        }

        #endregion

        #region واجهة

        /// <summary>الطباعة جارية: شريط متحرك، وبلا ازرار، كي لا يُغلق الوصل وهو في مسار الطباعة</summary>
        private void Working(string text, string hint)
        {
            icon.SetMode(PrintStatusIcon.Mode.Working);
            headline.Text = text;
            detail.Text = hint;
            // With no buttons, the dialog cannot be closed from a button mid-step; Esc and the
            // close box still go through OnFormClosing.
            SetButtons();
        }

        /// <summary>لا يعيد رسم النافذة في كل تمريرة حين لا يتغير شيء، فالرسم الدائم يومض الازرار</summary>
        private void WaitingForPrinter(string text, bool maySkip)
        {
            // Nothing is redrawn when the text, mode and button count are unchanged. One button
            // means the skip button is shown.
            if (headline.Text == text && icon.Current == PrintStatusIcon.Mode.Working
                && buttons.Controls.Count == (maySkip ? 1 : 0)) return;

            icon.SetMode(PrintStatusIcon.Mode.Working);
            headline.Text = text;
            detail.Text = printer;
            if (maySkip) SetButtons(Make("متابعة العمل دون انتظار", ButtonKind.Neutral,
                () => Finish(PrintOutcome.Sent)));
            else SetButtons();
        }

        /// <summary>يعرض التنبيه والأزرار التي تستلزمها المشكلة</summary>
        private void Trouble(PrintStatusIcon.Mode mode, string text, string explanation, params Button[] choices)
        {
            icon.SetMode(mode);
            headline.Text = text;
            detail.Text = explanation;
            SetButtons(choices);
            // Focusing the first choice makes Enter pick it.
            if (choices.Length > 0) choices[0].Focus();
        }

        /// <summary>زر يتسع للكلمات العربية الطويلة</summary>
        private Button Make(string text, ButtonKind kind, Action onClick)
        {
            // At least 110 px wide, otherwise the text width plus 36 px of padding.
            int width = Math.Max(110, TextRenderer.MeasureText(text, Theme.SemiBold(10f)).Width + 36);
            Button button = Theme.MakeButton(text, kind, width);
            button.Click += delegate { onClick(); };
            return button;
        }

        /// <summary>يزيل الأزرار السابقة ويصف الجديدة واحداً بعد الآخر</summary>
        private void SetButtons(params Button[] choices)
        {
            while (buttons.Controls.Count > 0) buttons.Controls[0].Dispose();
            int x = 0;
            foreach (Button button in choices)
            {
                button.Location = new Point(x, 0);
                buttons.Controls.Add(button);
                x += button.Width + 10;
            }
        }

        /// <summary>النتيجة الناجحة تظهر لحظة ثم تُغلق النافذة، وما عداها يغلقها مباشرة</summary>
        private void Finish(PrintOutcome outcome)
        {
            // Only the first outcome counts. Later calls are ignored.
            if (finished) return;
            finished = true;
            Outcome = outcome;

            // يعرض التأكيد في الحالة الناجحة والمرسلة، اما عدا ذلك فتغلق النافذة
            if (outcome == PrintOutcome.Printed || outcome == PrintOutcome.Sent)
            {
                icon.SetMode(PrintStatusIcon.Mode.Done);
                headline.Text = outcome == PrintOutcome.Printed ? "اكتملت الطباعة" : "تم الارسال الى الطابعة";
                detail.Text = printer;
                SetButtons();
                // Only Printed and Sent wait for the timer. Every other outcome closes at once.
                closeTimer.Start();
            }
            else Close();
        }

        /// <summary>
        /// الاغلاق قبل النهاية (زر الاغلاق او Esc): النتيجة بحسب ما وصل اليه الارسال
        /// </summary>
        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // On an early close: Cancelled if nothing was sent, LeftInQueue if a problem was
            // showing or the send had not finished, otherwise Sent. A close that follows Finish
            // keeps Finish's outcome.
            if (!finished)
            {
                finished = true;
                Outcome = !sendStarted ? PrintOutcome.Cancelled :
                    jobTrouble || !sent ? PrintOutcome.LeftInQueue : PrintOutcome.Sent;
            }
            base.OnFormClosing(e);
        }

        protected override void Dispose(bool disposing)
        {
            // The close timer is owned here, not by the form's control collection, so it is
            // disposed explicitly.
            if (disposing) closeTimer.Dispose();
            base.Dispose(disposing);
        }

        #endregion
    }
}
