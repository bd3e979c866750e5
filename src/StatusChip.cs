/*
 * A pill-shaped status badge that paints its own tinted background, a coloured dot on the right
 * and right-to-left text. Tone picks the colour set, and the control sizes its width to fit the
 * text.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace OBDAREN
{
    // شارة حالة بالوان تميّز الانواع
    public class StatusChip : Control
    {
        RowTone tone;

        public StatusChip()
        {
            // User painting with double buffering avoids flicker, and ResizeRedraw repaints the
            // pill when its size changes.
            SetStyle(ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw |
                ControlStyles.AllPaintingInWmPaint | ControlStyles.SupportsTransparentBackColor, true);
            Font = Theme.SemiBold(9.5f);
            Height = 30;
        }

        public RowTone Tone
        {
            get { return tone; }
            // Invalidate makes the new colours show on the next paint.
            set { tone = value; Invalidate(); }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            // 34 pixels of extra width cover the 8-pixel left padding, the 8-pixel dot and the
            // gaps around it, because the text box ends 24 pixels before the right edge.
            Width = TextRenderer.MeasureText(Text, Font).Width + 34;
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Color back;
            Color text;
            Color dot;
            switch (tone)
            {
                case RowTone.Success: back = Color.FromArgb(220, 252, 231); text = Color.FromArgb(22, 101, 52); dot = Theme.Success; break;
                case RowTone.Danger: back = Color.FromArgb(254, 226, 226); text = Color.FromArgb(153, 27, 27); dot = Theme.Danger; break;
                case RowTone.Warning: back = Color.FromArgb(254, 243, 199); text = Color.FromArgb(146, 64, 14); dot = Theme.Warning; break;
                case RowTone.Info: back = Color.FromArgb(219, 234, 254); text = Color.FromArgb(30, 64, 175); dot = Theme.Primary; break;
                default: back = Color.FromArgb(241, 245, 249); text = Theme.TextMuted; dot = Theme.TextMuted; break;
            }
            Graphics g = e.Graphics;
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            // The chip is filled with the parent's colour first, so the corners outside the
            // rounded shape match the background behind it.
            g.Clear(Parent != null ? Parent.BackColor : Theme.Surface);

            // Height / 2 is passed as the corner size so the ends are half circles; at the default
            // height of 30 that is 15.
            using (System.Drawing.Drawing2D.GraphicsPath path = Theme.RoundedRect(new Rectangle(0, 0, Width - 1, Height - 1), Height / 2))
            using (SolidBrush brush = new SolidBrush(back))
                g.FillPath(brush, path);

            using (SolidBrush dotBrush = new SolidBrush(dot))
                g.FillEllipse(dotBrush, Width - 20, Height / 2 - 4, 8, 8);

            TextRenderer.DrawText(g, Text, Font, new Rectangle(8, 0, Width - 32, Height), text,
                TextFormatFlags.SingleLine | TextFormatFlags.Right | TextFormatFlags.VerticalCenter | TextFormatFlags.RightToLeft);
        }
    }
}
