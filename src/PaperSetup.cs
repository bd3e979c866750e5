using System;
using System.Drawing.Printing;

namespace OBDAREN
{
    /// <summary>
    /// مقاس ورق الطابعة وهوامشها، بالملم
    ///
    /// الوصل يطبع بحجمه الاصلي، لا شأن للطباعة بمقاس الورقة. الورق يكون اعرض من اللازم
    /// فتترك الطابعة عند كل وصل مسافة خام قبل القطع بحجم ورقة عرض. هذا يهدر نصف الورق.
    /// الحل هو تحويل الورقة الى اشرطة: كل وصل حجم ورقته الخاصة، والطابعة لا تجر ورقاً
    /// يزيد عنها. الهوامش تحول الورقة الى مساحة طباعة تتوسط العرض وليست بين كل كتلتين.
    /// </summary>
    public class PaperSetup
    {
        /// <summary>
        /// These limits clamp values in Parse and bound the dialog's number boxes, so both always
        /// agree.
        /// </summary>
        public const double MinWidth = 30;
        public const double MaxWidth = 220;
        public const double MaxMargin = 50;

        public bool Enabled;
        public double Width = 72;
        /// <summary>الهامش العلوي</summary>
        public double Top = 2;
        /// <summary>الهامش السفلي (الورق الفارغ قبل القطع)</summary>
        public double Bottom = 5;
        public double Right = 2;
        public double Left = 2;

        #region التخزين، لكل طابعة

        private static string KeyOf(string printer)
        {
            // '=' is replaced because LocalSettings splits each line at the first '='. For
            // example, printer "A=B" is stored under "Paper.A_B".
            return "Paper." + (printer ?? "").Replace("=", "_").Trim();
        }

        public static PaperSetup Load(string printer)
        {
            // A valid saved value wins. Defaults are used only when nothing parseable is stored.
            PaperSetup saved = Parse(LocalSettings.Get(KeyOf(printer), ""));
            if (saved != null) return saved;

            PaperSetup result = new PaperSetup();
            double suggested = PrinterPaperWidth(printer);
            if (suggested > 0) result.Width = suggested;            // عرض ورق الطابعة من تعريفها
            return result;
        }

        public void Save(string printer)
        {
            LocalSettings.Set(KeyOf(printer), Format());
        }

        /// <summary>
        /// Field order is Enabled;Width;Top;Bottom;Right;Left, for example "1;72;2;5;2;2". Parse
        /// reads them in this same order.
        /// </summary>
        public string Format()
        {
            return string.Join(";", new[]
            {
                Enabled ? "1" : "0", Number(Width), Number(Top), Number(Bottom), Number(Right), Number(Left)
            });
        }

        /// <summary>
        /// بعض الارقام عشرية، لذلك الفاصلة العشرية ثابتة لا من اعداد الحاسوب
        /// </summary>
        private static string Number(double value)
        {
            // Keeps at most one decimal: 72 gives "72" and 72.5 gives "72.5".
            return value.ToString("0.#", System.Globalization.CultureInfo.InvariantCulture);
        }

        public static PaperSetup Parse(string text)
        {
            string[] parts = (text ?? "").Split(';');
            // Anything other than exactly six fields, including an empty string, returns null so
            // Load falls back to defaults.
            if (parts.Length != 6) return null;
            double[] numbers = new double[5];
            for (int i = 0; i < 5; i++)
                if (!double.TryParse(parts[i + 1], System.Globalization.NumberStyles.Float,
                        System.Globalization.CultureInfo.InvariantCulture, out numbers[i])) return null;
            // Out-of-range numbers are clamped instead of rejected, so a hand-edited file still
            // loads.
            return new PaperSetup
            {
                Enabled = parts[0] == "1",
                Width = Clamp(numbers[0], MinWidth, MaxWidth),
                Top = Clamp(numbers[1], 0, MaxMargin),
                Bottom = Clamp(numbers[2], 0, MaxMargin),
                Right = Clamp(numbers[3], 0, MaxMargin),
                Left = Clamp(numbers[4], 0, MaxMargin),
            };
        }

        private static double Clamp(double value, double min, double max)
        {
            return Math.Max(min, Math.Min(max, value));
        }

        #endregion

        #region الطابعة

        /// <summary>عرض ورق الطابعة من تعريفها، بلا هوامش، بالملم. صفر اذا تعذر قراءته</summary>
        public static double PrinterPaperWidth(string printer)
        {
            try
            {
                PrinterSettings settings = new PrinterSettings { PrinterName = printer };
                if (!settings.IsValid) return 0;
                // PaperSize.Width is in hundredths of an inch, and multiplying by 0.254 gives mm.
                // For example, 315 gives 80.01, which rounds to 80.
                double mm = Math.Round(settings.DefaultPageSettings.PaperSize.Width * 0.254, 0);
                // A width outside MinWidth..MaxWidth gives 0, so Load keeps the default of 72.
                return mm >= MinWidth && mm <= MaxWidth ? mm : 0;
            }
            catch (Exception) { return 0; }
        }

        /// <summary>نسبة تصغير المحتوى لكي يتسع لمساحة الطباعة</summary>
        public static double ScaleFor(double contentWidth, double paperWidth, double left, double right)
        {
            double printable = paperWidth - left - right;
            // If the content or the printable width is zero or less, the scale is 1. The result
            // never exceeds 1, so content is only shrunk. Example: content 80, paper 72, margins
            // 2+2 gives 68/80 = 0.85.
            if (contentWidth <= 0 || printable <= 0) return 1;
            return Math.Min(1d, printable / contentWidth);
        }

        #endregion

        #region تطبيق على الوصل

        /// <summary>
        /// يحول التقرير الى شريط طباعة بمقاس الورقة والهوامش
        ///
        /// يعيد النسبة التي يصغر بها المحتوى لكي يتسع لمساحة الطباعة (لا تزيد عن 1)
        /// فيستعمل في ScaleFactor الطباعة</summary>
        public double ApplyTo(DevExpress.XtraReports.UI.XtraReport report)
        {
            // When disabled, the report is left untouched and the caller applies no scaling.
            if (!Enabled) return 1;

            // الابعاد الاصلية، تُحفظ لكل تقرير في اول مرة، لان التطبيق المتكرر يكدس الهوامش
            Design design = designs.GetValue(report, r => new Design
            {
                PageWidth = r.PageWidth,
                PageHeight = r.PageHeight,
                Margins = (Margins)r.Margins.Clone()
            });

            // With TenthsOfAMillimeter there are 10 units per mm. Otherwise the unit is hundredths
            // of an inch, about 3.937 per mm. So 72 mm becomes 720 or 283.
            double unit = report.ReportUnit == DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
                ? 10d : 1000d / 254d;                // ملم الى وحدة التقرير
            int paper = (int)Math.Round(Width * unit);
            int left = (int)Math.Round(Left * unit);
            int right = (int)Math.Round(Right * unit);
            int top = (int)Math.Round(Top * unit);
            int bottom = (int)Math.Round(Bottom * unit);

            // الهوامش لا تأكل الورقة كلها، ولا تبقى عرضاً ضئيلاً للطباعة
            int limit = paper * 2 / 3;
            // Side margins together are limited to two thirds of the paper, keeping their ratio.
            // Example: paper 720 with left 400 and right 200 gives a limit of 480, so left becomes
            // 320 and right 160.
            if (left + right > limit)
            {
                left = left * limit / (left + right);
                right = limit - left;
            }

            // Content size comes from the saved original design, not the current report, so
            // calling this again gives the same result.
            int contentWidth = design.PageWidth - design.Margins.Left - design.Margins.Right;
            int contentHeight = design.PageHeight - design.Margins.Top - design.Margins.Bottom;
            double scale = ScaleFor(contentWidth, paper, left, right);

            report.PaperKind = PaperKind.Custom;
            report.PageWidth = paper;
            if (!report.RollPaper)
                // طول الصفحة يطابق ما سيقطع فعلاً، فلا يبقى من فراغ بين الوصولات الا الهامش
                report.PageHeight = (int)Math.Ceiling(contentHeight * scale) + top + bottom + 1;

            report.Margins = new Margins(left, right, top, bottom);

            // بهذه الهوامش الجانبية يحذر نظام الطباعة من اننا "خارج الحافة"
            report.PrintingSystem.ShowMarginsWarning = false;
            // The caller sets the document ScaleFactor from this value after CreateDocument.
            return scale;
        }

        /// <summary>الابعاد الاصلية للتقرير قبل تطبيق مقاس الورقة</summary>
        private class Design
        {
            public int PageWidth;
            public int PageHeight;
            public Margins Margins;
        }

        /// <summary>
        /// Keyed by report instance without keeping the report alive; the entry goes away with the
        /// report.
        /// </summary>
        private static readonly System.Runtime.CompilerServices.ConditionalWeakTable<DevExpress.XtraReports.UI.XtraReport, Design>
            designs = new System.Runtime.CompilerServices.ConditionalWeakTable<DevExpress.XtraReports.UI.XtraReport, Design>();

        #endregion
    }
}
