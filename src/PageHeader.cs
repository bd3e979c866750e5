/*
 * Two owner-drawn panels. PageHeader paints a title and a subtitle right-aligned in right-to-left
 * order above a bottom border line. CardPanel paints a 4-pixel accent bar, a frame and an optional
 * title. Setting a property invalidates the panel so the next paint shows the new value. CardPanel
 * also changes its top padding with the title so child controls stay clear of the text.
 */
using System.Drawing;
using System.Windows.Forms;

namespace OBDAREN
{
    // رأس الشاشة: العنوان والوصف على اليمين، والازرار التي تضاف له على اليسار
    public class PageHeader : Panel
    {
        /// <summary>
        /// Never null, because the setters store "" instead.
        /// </summary>
        string title = "", subtitle = "";

        public PageHeader()
        {
            Dock = DockStyle.Top;
            Height = 68;
            BackColor = Theme.Surface;
            DoubleBuffered = true;
        }

        public string Title { get { return title; } set { title = value ?? ""; Invalidate(); } }
        public string Subtitle { get { return subtitle; } set { subtitle = value ?? ""; Invalidate(); } }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // EndEllipsis cuts text too long for its box with "..." instead of wrapping it.
            TextFormatFlags flags = TextFormatFlags.Right | TextFormatFlags.RightToLeft | TextFormatFlags.EndEllipsis;
            using (Font titleFont = Theme.SemiBold(14))
                TextRenderer.DrawText(e.Graphics, title, titleFont, new Rectangle(0, 8, Width - 20, 30), Theme.Text, flags);
            using (Font subFont = Theme.Font(9.5f))
                TextRenderer.DrawText(e.Graphics, subtitle, subFont, new Rectangle(0, 38, Width - 20, 22), Theme.TextMuted, flags);
            using (Pen line = new Pen(Theme.Border))
                e.Graphics.DrawLine(line, 0, Height - 1, Width, Height - 1);
        }
    }

    // بطاقة بيضاء بعنوان اختياري وشريط لون في اعلاها
    public class CardPanel : Panel
    {
        string title = "";
        Color accent = Theme.Primary;

        public CardPanel()
        {
            BackColor = Theme.Surface;
            Padding = new Padding(12);
            DoubleBuffered = true;
        }

        public string Title
        {
            get { return title; }
            set
            {
                title = value ?? "";
                // Example: setting Title to "Students" makes the top padding 40, so children sit
                // below the title drawn at y 10 to 36. Clearing it brings the padding back to 12.
                Padding = new Padding(Padding.Left, title == "" ? 12 : 40, Padding.Right, Padding.Bottom);
                Invalidate();
            }
        }

        public Color Accent { get { return accent; } set { accent = value; Invalidate(); } }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            using (SolidBrush bar = new SolidBrush(accent))
                e.Graphics.FillRectangle(bar, 0, 0, Width, 4);
            using (Pen border = new Pen(Theme.Border))
                e.Graphics.DrawRectangle(border, 0, 0, Width - 1, Height - 1);
            if (title != "")
                using (Font font = Theme.SemiBold(11))
                    TextRenderer.DrawText(e.Graphics, title, font, new Rectangle(0, 10, Width - 16, 26), Theme.Text,
                        TextFormatFlags.Right | TextFormatFlags.RightToLeft);
        }
    }
}
