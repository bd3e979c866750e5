using System.Drawing;
using System.Windows.Forms;

namespace OBDAREN
{
    // يطلب الرمز السري للمشرف، والاغلاق بدون كتابة يترك TextBox1 فارغا
    public class msg : AppDialog
    {
        public TextBox TextBox1;

        public msg() : base("الرمز السري", 360, 150)
        {
            AddLabel("ادخل الرمز السري للمشرف", 20, 28);
            TextBox1 = AddTextBox(56, true);
            Button ok = Theme.MakeButton("تأكيد", ButtonKind.Primary, 110);
            ok.DialogResult = DialogResult.OK;
            ok.Location = new Point(ClientSize.Width - 20 - 110, 98);
            Controls.Add(ok);
            AcceptButton = ok;
            StartPosition = FormStartPosition.CenterScreen;
        }
    }
}
