using System;
using System.Drawing;
using System.Windows.Forms;
using OBDAREN.Modeller;

namespace OBDAREN
{
    /// <summary>
    /// مقاس ورق الطابعة وهوامشها، لكل طابعة على حدة
    ///
    /// الوصل يطبع بحجمه الاصلي فيترك مسافة خام قبل القطع اكبر من المطلوب، الورق
    /// يكون اعرض من اللازم فيضيع نصفه. الحل هو هذه النافذة: الطابعة، عرض ورقها الفعلي،
    /// وهوامش تحول الورقة الى مساحة طباعة تتوسط العرض.
    /// وصلة تجريبية تطبع بالاعداد المختارة فيرى الموظف النتيجة على الورقة نفسها
    /// </summary>
    public class PaperSetupDialog : AppDialog
    {
        private readonly string printer;
        private readonly CheckBox enabled;
        private readonly NumericUpDown width, top, bottom, right, left;
        private readonly Label hint;

        /// <summary>
        /// Values are loaded for this one printer only. Nothing is stored until the save button is
        /// pressed.
        /// </summary>
        public PaperSetupDialog(string printer)
            : base("هوامش ورق الطابعة", 460, 500)
        {
            this.printer = printer;
            PaperSetup current = PaperSetup.Load(printer);

            AddLabel("الطابعة: " + printer, 14, 24, true);

            enabled = new CheckBox
            {
                Text = "استخدام عرض وهوامش مخصصة لهذه الطابعة",
                Location = new Point(20, 46), Size = new Size(ClientSize.Width - 40, 30),
                Font = Theme.SemiBold(10f), ForeColor = Theme.Text, Checked = current.Enabled
            };
            Controls.Add(enabled);

            // The limits match PaperSetup.Parse, so a saved value always fits in its box.
            width = AddNumber("عرض الورق (ملم)", 92, current.Width, PaperSetup.MinWidth, PaperSetup.MaxWidth);
            top = AddNumber("الهامش العلوي (ملم)", 138, current.Top, 0, PaperSetup.MaxMargin);
            bottom = AddNumber("الهامش السفلي (ملم)", 184, current.Bottom, 0, PaperSetup.MaxMargin);
            right = AddNumber("الهامش الايمن (ملم)", 230, current.Right, 0, PaperSetup.MaxMargin);
            left = AddNumber("الهامش الايسر (ملم)", 276, current.Left, 0, PaperSetup.MaxMargin);

            hint = AddLabel("", 322, 96, true);

            Button ok = Theme.MakeButton("حفظ", ButtonKind.Success, 110);
            ok.Location = new Point(20, 438);
            // The numbers are stored even when the option is unchecked, with Enabled as 0, so they
            // come back when it is turned on again.
            ok.Click += delegate
            {
                Read().Save(printer);
                DialogResult = DialogResult.OK;
            };
            Button test = Theme.MakeButton("طباعة تجريبية", ButtonKind.Primary, 150);
            test.Location = new Point(140, 438);
            test.Click += delegate { PrintTest(); };
            Button cancel = Theme.MakeButton("الغاء", ButtonKind.Neutral, 110);
            cancel.Location = new Point(300, 438);
            cancel.Click += delegate { DialogResult = DialogResult.Cancel; };
            Controls.Add(ok); Controls.Add(test); Controls.Add(cancel);
            AcceptButton = ok; CancelButton = cancel;

            enabled.CheckedChanged += delegate { ShowState(); };
            // Any change to a box or the checkbox refreshes the enabled state and the hint.
            foreach (NumericUpDown box in new[] { width, top, bottom, right, left })
                box.ValueChanged += delegate { ShowState(); };

            // Sets the hint and box states once before the form is shown.
            ShowState();
        }

        private NumericUpDown AddNumber(string caption, int y, double value, double min, double max)
        {
            Label label = new Label
            {
                Text = caption, Location = new Point(160, y), Size = new Size(ClientSize.Width - 180, 34),
                Font = Theme.Font(10f), ForeColor = Theme.Text, TextAlign = ContentAlignment.MiddleLeft,
                BackColor = Color.Transparent
            };
            // Value is clamped here as well, because NumericUpDown throws when Value is outside
            // Minimum..Maximum.
            NumericUpDown box = new NumericUpDown
            {
                Location = new Point(20, y), Size = new Size(130, 34),
                Font = Theme.Font(10.5f), DecimalPlaces = 1, Increment = 0.5M,
                Minimum = (decimal)min, Maximum = (decimal)max,
                Value = (decimal)Math.Max(min, Math.Min(max, value)),
                TextAlign = HorizontalAlignment.Center, RightToLeft = RightToLeft.No
            };
            Controls.Add(label);
            Controls.Add(box);
            return box;
        }

        /// <summary>
        /// Builds a setup from the boxes without saving it. Both save and test print use it.
        /// </summary>
        private PaperSetup Read()
        {
            return new PaperSetup
            {
                Enabled = enabled.Checked,
                Width = (double)width.Value,
                Top = (double)top.Value,
                Bottom = (double)bottom.Value,
                Right = (double)right.Value,
                Left = (double)left.Value
            };
        }

        private void ShowState()
        {
            foreach (NumericUpDown box in new[] { width, top, bottom, right, left })
                box.Enabled = enabled.Checked;

            if (!enabled.Checked)
            {
                hint.ForeColor = Theme.TextMuted;
                hint.Text = "تتم الطباعة بالقياسات الاصلية لكل وصل. فعّل الخيار اعلاه اذا كانت الطباعة "
                          + "مقطوعة او غير متوسطة على الورق.";
                return;
            }

            // The warning rule matches ApplyTo, which caps the side margins at two thirds of the
            // width. For a 72 mm width, it warns when left plus right exceeds 48.
            double printable = (double)(width.Value - right.Value - left.Value);
            if (printable < (double)width.Value / 3)
            {
                hint.ForeColor = Theme.Danger;
                hint.Text = "الهامشان الايمن والايسر اكبر من اللازم، لا تبقى مساحة كافية للطباعة.";
                return;
            }
            hint.ForeColor = Theme.TextMuted;
            hint.Text = "مساحة الطباعة " + printable.ToString("0.#") + " ملم. تطبق على كل ما يطبعه البرنامج على "
                      + "هذه الطابعة، واذا كان الوصل اعرض من هذه المساحة يتم تصغيره ليلائمها. الهامش السفلي هو الورق "
                      + "الفارغ قبل القطع.";
        }

        /// <summary>
        /// وصلة تجريبية بالاعداد المعروضة من دون حفظها، تبين للموظف كيف ستطبع الوصولات
        /// على ورقته من حيث العرض والهوامش
        /// </summary>
        private void PrintTest()
        {
            // The unsaved values go straight to printing, so staff can try a setting before
            // keeping it.
            PaperSetup paper = Read();
            XtraReport2 receipt = new XtraReport2("000000", "طباعة تجريبية", "كلية / قسم...صباحي",
                DateTime.Now.ToString("yyyy-MM-dd"), Session.FullName ?? "", "0", "اختبار الهوامش");
            // Gives the report one empty data row to render.
            receipt.DataSource = new System.Collections.ArrayList { new students_modeller() };
            Printing.Print(receipt, "الوصل التجريبي", printer, paper);
        }
    }
}
