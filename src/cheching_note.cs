using System.Drawing;
using System.Windows.Forms;

namespace OBDAREN
{
    // سبب عدم مطابقة معلومات الطالب، يقرأه المدقق من RichTextBox1 بعد الاغلاق
    public class cheching_note : AppDialog
    {
        public RichTextBox RichTextBox1;

        public cheching_note()
            : base("سبب عدم المطابقة", 460, 250)
        {
            AddLabel("اكتب سبب عدم مطابقة معلومات الطالب", 16, 26);
            RichTextBox1 = new RichTextBox
            {
                Name = "RichTextBox1",
                Location = new Point(20, 48),
                Size = new Size(ClientSize.Width - 40, 130),
                Font = Theme.Font(10),
                RightToLeft = RightToLeft.Yes
            };
            Controls.Add(RichTextBox1);

            Button ok = Theme.MakeButton("حفظ", ButtonKind.Primary, 110);
            ok.Location = new Point(ClientSize.Width - 20 - 110, 194);
            ok.DialogResult = DialogResult.OK;
            Controls.Add(ok);
        }
    }
}
