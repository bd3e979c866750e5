/*
 * Adds a 40-pixel footer bar to the bottom of a card control: a colour legend that flows right to
 * left, and a strip of link actions on the left. AddLegend and AddAction return the same footer,
 * so calls chain after Attach. Export asks where to save and writes the grid's visible text
 * columns to an .xlsx sheet through NPOI, showing a toast on success and a message dialog on
 * failure.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using NPOI.XSSF.UserModel;

namespace OBDAREN
{
    // شريط تحت الجدول داخل بطاقته: دليل الالوان على اليمين والاوامر على اليسار
    public class GridFooter
    {
        readonly FlowLayoutPanel legend, actions;

        /// <summary>
        /// The constructor is private, so a footer is only made through Attach, which adds its bar
        /// to the card at once.
        /// </summary>
        GridFooter(Control card)
        {
            Panel bar = new Panel { Dock = DockStyle.Bottom, Height = 40, BackColor = Theme.Surface };
            legend = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.RightToLeft, WrapContents = false, Padding = new Padding(0, 8, 0, 0) };
            actions = new FlowLayoutPanel { Dock = DockStyle.Left, AutoSize = true, WrapContents = false, Padding = new Padding(0, 4, 0, 0) };
            // The Fill panel is added before the Left panel so that docking places the actions
            // strip first and the legend takes only the width left over. Reversed, the legend
            // would cover the actions.
            bar.Controls.Add(legend);
            bar.Controls.Add(actions);
            card.Controls.Add(bar);
        }

        public static GridFooter Attach(Control card, DataGridView grid)
        {
            return new GridFooter(card);
        }

        /// <summary>
        /// Each entry adds two controls: a 14×14 swatch coloured by Theme.ToneColor, then its text.
        /// With right-to-left flow, the swatch sits to the right of its text.
        /// </summary>
        public GridFooter AddLegend(RowTone tone, string text)
        {
            Panel swatch = new Panel { Size = new Size(14, 14), BackColor = Theme.ToneColor(tone), BorderStyle = BorderStyle.FixedSingle, Margin = new Padding(4, 5, 4, 0) };
            Label label = new Label { Text = text, AutoSize = true, Font = Theme.Font(9.5f), ForeColor = Theme.TextMuted, Margin = new Padding(2, 2, 12, 0) };
            legend.Controls.Add(swatch);
            legend.Controls.Add(label);
            return this;
        }

        public GridFooter AddAction(string text, Action onClick)
        {
            LinkLabel link = new LinkLabel { Text = text, AutoSize = true, Font = Theme.SemiBold(10), LinkColor = Theme.Primary, Margin = new Padding(8, 6, 8, 0) };
            // The callback runs on every click and is only invoked then, so a null onClick fails
            // at click time, not here.
            link.LinkClicked += (s, e) => onClick();
            actions.Controls.Add(link);
            return this;
        }
    }

    public static class Export
    {
        // يسأل عن مكان الحفظ ثم يكتب اعمدة النص الظاهرة مع عناوينها
        public static void GridToExcel(DataGridView grid, string title)
        {
            // The suggested file name is the title plus the extension, e.g. "Students" proposes
            // "Students.xlsx".
            using (SaveFileDialog dialog = new SaveFileDialog { Filter = "Excel (*.xlsx)|*.xlsx", FileName = title + ".xlsx" })
            {
                // Cancelling the dialog returns without writing anything or showing a notice.
                if (dialog.ShowDialog() != DialogResult.OK) return;
                // The toast only follows a WriteXlsx that returned. Any exception, such as a file
                // held open elsewhere, is shown with its message instead.
                try
                {
                    WriteXlsx(grid, title, dialog.FileName);
                    Toast.Success("تم التصدير الى " + dialog.FileName);
                }
                catch (Exception ex) { MessageDialog.Show("تعذر التصدير" + Environment.NewLine + ex.Message); }
            }
        }

        internal static void WriteXlsx(DataGridView grid, string title, string path)
        {
            // Only visible text-box columns are kept, so checkbox, image and button columns are
            // dropped. Sorting by DisplayIndex makes the sheet follow the on-screen order, even
            // after the user drags columns.
            DataGridViewColumn[] columns = grid.Columns.Cast<DataGridViewColumn>()
                .Where(c => c.Visible && c is DataGridViewTextBoxColumn).OrderBy(c => c.DisplayIndex).ToArray();
            XSSFWorkbook book = new XSSFWorkbook();
            var sheet = book.CreateSheet(title);
            sheet.IsRightToLeft = true;
            var header = sheet.CreateRow(0);
            for (int i = 0; i < columns.Length; i++) header.CreateCell(i).SetCellValue(columns[i].HeaderText);
            // Data rows start at 1 because row 0 holds the headers.
            int r = 1;
            foreach (DataGridViewRow row in grid.Rows)
            {
                // The placeholder row for adding entries is skipped, so the sheet gets no blank
                // last line.
                if (row.IsNewRow) continue;
                var line = sheet.CreateRow(r++);
                // Cells are looked up by the column's own Index, not by i, because i counts only
                // the kept columns. Every value is written as text, and a null value becomes an
                // empty string.
                for (int i = 0; i < columns.Length; i++)
                    line.CreateCell(i).SetCellValue(Convert.ToString(row.Cells[columns[i].Index].Value));
            }
            // File.Create replaces any existing file at the path. The stream is closed once the
            // workbook is written.
            using (FileStream file = File.Create(path)) book.Write(file);
        }
    }
}
