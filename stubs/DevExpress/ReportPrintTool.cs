// Stand-in for DevExpress.XtraReports.UI.ReportPrintTool (not served by NuGet here): only the members OBDAREN
// calls. A plain renderer: Print lays the report's bands top to bottom on one page (the margin bands in the
// margins, the page footer at the foot of a fixed page) and prints it through System.Drawing.Printing to the
// named printer under the document's name, with no dialog: each label's text in its box with its borders,
// each barcode's text, each picture, all scaled by the document's ScaleFactor. A label that CanGrow grows to
// the height its text needs, and what lies below it in its band moves down by as much, as does the band's
// bottom.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Linq;
using System.Reflection;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    /// <summary>Prints a report to a named printer, synchronously; throws when it cannot.</summary>
    public class ReportPrintTool : IDisposable
    {
        /// <summary>
        /// Drawing is in points (72 per inch): libgdiplus lays text out in a rectangle as if the rectangle were
        /// in points, whatever the page unit.
        /// </summary>
        private const float Points = 72f;

        private readonly XtraReport report;

        public ReportPrintTool(XtraReport report, bool useAsyncDocumentCreation)
        {
            this.report = report;
        }

        /// <summary>The report's printing system.</summary>
        public PrintingSystemBase PrintingSystem => report.PrintingSystem;

        public void Print(string printerName)
        {
            if (report.PrintingSystem.Document == null) report.CreateDocument();
            XtraPrinting.Document document = report.PrintingSystem.Document;
            float scale = document.ScaleFactor > 0 ? document.ScaleFactor : 1f;

            using (PrintDocument print = new PrintDocument())
            {
                // Mono fails inside the setter for a printer CUPS does not know.
                try { print.PrinterSettings.PrinterName = printerName; }
                catch (NullReferenceException) { throw new InvalidPrinterException(print.PrinterSettings); }
                if (!print.PrinterSettings.IsValid) throw new InvalidPrinterException(print.PrinterSettings);
                print.PrintController = new StandardPrintController();
                print.DocumentName = document.Name ?? "";

                float unit = report.ReportUnit == ReportUnit.TenthsOfAMillimeter ? 254f : 100f;
                float left = ToPoints(report.Margins.Left, unit), top = ToPoints(report.Margins.Top, unit);
                float bottom = ToPoints(report.Margins.Bottom, unit);
                bool rtl = report.RightToLeft == RightToLeft.Yes;
                List<Band> bands = report.Bands.OrderBy(Rank).ToList();
                // Text is measured before printing, as the page's length depends on it; a bitmap's graphics
                // measures it as the printer's lays it out, or a little longer.
                Dictionary<Band, BandLayout> layouts;
                using (Bitmap bitmap = new Bitmap(1, 1))
                using (Graphics measure = Graphics.FromImage(bitmap))
                {
                    measure.PageUnit = GraphicsUnit.Point;
                    layouts = bands.ToDictionary(b => b, b => Layout(measure, b, rtl));
                }
                float content = bands.Where(b => !IsMargin(b)).Sum(b => layouts[b].Height) * scale;
                float width = ToPoints(report.PageWidth, unit);
                float height = report.RollPaper ? top + content + bottom : ToPoints(report.PageHeight, unit);

                // Paper sizes are in hundredths of an inch.
                PaperSize paper = new PaperSize(report.PaperKind.ToString(),
                    (int)Math.Ceiling(width * 100 / Points), (int)Math.Ceiling(height * 100 / Points));
                if (report.PaperKind != PaperKind.Custom) paper.RawKind = (int)report.PaperKind;
                print.DefaultPageSettings.PaperSize = paper;
                print.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
                print.DefaultPageSettings.Landscape = false;

                print.PrintPage += (sender, e) =>
                {
                    KeepJobName(printerName, print.DocumentName);
                    Graphics g = e.Graphics;
                    g.PageUnit = GraphicsUnit.Point;
                    float y = top;
                    foreach (Band band in bands)
                    {
                        BandLayout layout = layouts[band];
                        float bandHeight = layout.Height * scale;
                        if (band is TopMarginBand) DrawBand(g, band, layout, left, 0, scale, rtl);
                        else if (band is BottomMarginBand) DrawBand(g, band, layout, left, height - bottom, scale, rtl);
                        else if (band is PageFooterBand && !report.RollPaper)
                            DrawBand(g, band, layout, left, Math.Max(y, height - bottom - bandHeight), scale, rtl);
                        else
                        {
                            DrawBand(g, band, layout, left, y, scale, rtl);
                            y += bandHeight;
                        }
                    }
                    e.HasMorePages = false;
                };
                print.Print();
            }
        }

        public void Dispose()
        {
        }

        private static float ToPoints(float value, float dpi)
        {
            return value * Points / (dpi > 0 ? dpi : 100f);
        }

        private static bool IsMargin(Band band)
        {
            return band is TopMarginBand || band is BottomMarginBand;
        }

        /// <summary>Bands print by kind, whatever the order they were added in.</summary>
        private static int Rank(Band band)
        {
            if (band is TopMarginBand) return 0;
            if (band is ReportHeaderBand) return 1;
            if (band is PageFooterBand) return 3;
            if (band is BottomMarginBand) return 4;
            return 2;
        }

        /// <summary>A band as it prints, in points before scaling: its controls' boxes and its height.</summary>
        private sealed class BandLayout
        {
            public readonly Dictionary<XRControl, RectangleF> Boxes = new Dictionary<XRControl, RectangleF>();
            public float Height;
        }

        /// <summary>
        /// Lays a band's controls out top to bottom: a label that CanGrow grows to the height its text needs, a
        /// control moves down as far as the bottom of any control above it moved, and the band's bottom moves
        /// as far as any control's bottom moved.
        /// </summary>
        private static BandLayout Layout(Graphics g, Band band, bool rtl)
        {
            BandLayout layout = new BandLayout();
            float grown = 0;
            foreach (XRControl control in band.Controls.OrderBy(c => c.LocationFloat.Y))
            {
                RectangleF designed = Box(control, PointF.Empty), box = designed;
                foreach (KeyValuePair<XRControl, RectangleF> above in layout.Boxes)
                {
                    float bottom = Box(above.Key, PointF.Empty).Bottom;
                    if (bottom <= designed.Top) box.Y = Math.Max(box.Y, designed.Y + above.Value.Bottom - bottom);
                }
                if (control is XRLabel label && label.CanGrow) box.Height = Math.Max(box.Height, TextHeight(g, control, box, rtl));
                layout.Boxes[control] = box;
                grown = Math.Max(grown, box.Bottom - designed.Bottom);
            }
            layout.Height = ToPoints(band.HeightF, band.Dpi) + grown;
            return layout;
        }

        /// <summary>The control's designed box in points, from the origin of what holds it.</summary>
        private static RectangleF Box(XRControl control, PointF origin)
        {
            return new RectangleF(origin.X + ToPoints(control.LocationFloat.X, control.Dpi),
                origin.Y + ToPoints(control.LocationFloat.Y, control.Dpi),
                ToPoints(control.WidthF, control.Dpi), ToPoints(control.HeightF, control.Dpi));
        }

        private static void DrawBand(Graphics g, Band band, BandLayout layout, float x, float y, float scale, bool rtl)
        {
            GraphicsState state = g.Save();
            g.TranslateTransform(x, y);
            g.ScaleTransform(scale, scale);
            foreach (XRControl control in band.Controls) DrawControl(g, control, layout.Boxes[control], rtl);
            g.Restore(state);
        }

        private static void DrawControl(Graphics g, XRControl control, RectangleF box, bool rtl)
        {
            float border = Border(control);
            if (control is XRPictureBox picture) DrawPicture(g, picture, box);
            else if (control is XRLabel || control is XRBarCode) DrawText(g, control, box, rtl);
            if (border > 0) DrawBorders(g, control.Borders, box, border);

            foreach (XRControl child in control.Controls) DrawControl(g, child, Box(child, box.Location), rtl);
        }

        /// <summary>Border widths are in pixels (96 per inch).</summary>
        private static float Border(XRControl control)
        {
            return control.Borders == BorderSide.None ? 0 : control.BorderWidth * Points / 96f;
        }

        /// <summary>The box less the borders and the padding: where the text is laid out.</summary>
        private static RectangleF TextArea(XRControl control, RectangleF box)
        {
            float border = Border(control);
            PaddingInfo padding = control.Padding;
            float dpi = padding.Dpi > 0 ? padding.Dpi : control.Dpi;
            return RectangleF.FromLTRB(box.Left + border + ToPoints(padding.Left, dpi),
                box.Top + border + ToPoints(padding.Top, dpi), box.Right - border - ToPoints(padding.Right, dpi),
                box.Bottom - border - ToPoints(padding.Bottom, dpi));
        }

        private static StringFormat TextFormat(XRControl control, bool rtl)
        {
            StringFormat format = new StringFormat();
            TextAlignment alignment = control.TextAlignment;
            // Near is the right side in right-to-left text, so a left alignment mirrors, as it does there.
            format.Alignment = alignment == TextAlignment.TopCenter || alignment == TextAlignment.MiddleCenter
                || alignment == TextAlignment.BottomCenter ? StringAlignment.Center : StringAlignment.Near;
            format.LineAlignment = alignment == TextAlignment.TopLeft || alignment == TextAlignment.TopCenter
                ? StringAlignment.Near : alignment == TextAlignment.BottomCenter ? StringAlignment.Far : StringAlignment.Center;
            if (rtl) format.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
            return format;
        }

        /// <summary>The height of a box of this width whose text area holds all of the control's text.</summary>
        private static float TextHeight(Graphics g, XRControl control, RectangleF box, bool rtl)
        {
            RectangleF area = TextArea(control, box);
            if (string.IsNullOrEmpty(control.Text) || area.Width <= 0) return 0;
            using (StringFormat format = TextFormat(control, rtl))
                // A layout height of 0 leaves the height open.
                return g.MeasureString(control.Text, control.Font ?? SystemFonts.DefaultFont, new SizeF(area.Width, 0), format).Height
                    + box.Height - area.Height;
        }

        private static void DrawText(Graphics g, XRControl control, RectangleF box, bool rtl)
        {
            if (string.IsNullOrEmpty(control.Text)) return;
            RectangleF area = TextArea(control, box);
            if (area.Width <= 0 || area.Height <= 0) return;
            using (StringFormat format = TextFormat(control, rtl))
                g.DrawString(control.Text, control.Font ?? SystemFonts.DefaultFont, Brushes.Black, area, format);
        }

        /// <summary>Each border lies inside the box.</summary>
        private static void DrawBorders(Graphics g, BorderSide sides, RectangleF box, float width)
        {
            float half = width / 2;
            using (Pen pen = new Pen(Color.Black, width))
            {
                if ((sides & BorderSide.Left) != 0) g.DrawLine(pen, box.Left + half, box.Top, box.Left + half, box.Bottom);
                if ((sides & BorderSide.Right) != 0) g.DrawLine(pen, box.Right - half, box.Top, box.Right - half, box.Bottom);
                if ((sides & BorderSide.Top) != 0) g.DrawLine(pen, box.Left, box.Top + half, box.Right, box.Top + half);
                if ((sides & BorderSide.Bottom) != 0) g.DrawLine(pen, box.Left, box.Bottom - half, box.Right, box.Bottom - half);
            }
        }

        /// <summary>Normal draws the image at its own size from the box's corner; ZoomImage fits it, centred.</summary>
        private static void DrawPicture(Graphics g, XRPictureBox picture, RectangleF box)
        {
            Image image = picture.ImageSource?.Image;
            if (image == null || box.Width <= 0 || box.Height <= 0) return;
            float width = ToPoints(image.Width, image.HorizontalResolution);
            float height = ToPoints(image.Height, image.VerticalResolution);
            GraphicsState state = g.Save();
            g.SetClip(box);
            if (picture.Sizing == ImageSizeMode.ZoomImage)
            {
                float fit = Math.Min(box.Width / width, box.Height / height);
                width *= fit;
                height *= fit;
                g.DrawImage(image, box.Left + (box.Width - width) / 2, box.Top + (box.Height - height) / 2, width, height);
            }
            else g.DrawImage(image, box.Left, box.Top, width, height);
            g.Restore(state);
        }

        /// <summary>
        /// Mono's CUPS printing drops the document name it is given (its StartDoc writes the title into a copy of
        /// the job's record), so the job would be queued as "Untitled". This writes the name into the record
        /// itself while the page prints; elsewhere the record does not exist and nothing happens.
        /// </summary>
        private static void KeepJobName(string printerName, string name)
        {
            Type services = typeof(PrinterSettings).Assembly.GetType("System.Drawing.Printing.PrintingServicesUnix");
            FieldInfo records = services?.GetField("doc_info", BindingFlags.Static | BindingFlags.NonPublic);
            if (!(records?.GetValue(null) is Hashtable jobs)) return;
            lock (jobs.SyncRoot)
                foreach (object record in jobs.Values)
                {
                    Type type = record.GetType();
                    FieldInfo title = type.GetField("title", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
                    FieldInfo settings = type.GetField("settings", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
                    if (title != null && title.GetValue(record) == null
                        && (settings?.GetValue(record) as PrinterSettings)?.PrinterName == printerName)
                        title.SetValue(record, name);   // the record is boxed, so this changes it in place
                }
        }
    }
}
