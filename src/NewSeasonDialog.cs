/*
 * A modal confirmation for starting a new season. It shows how many students will be deleted,
 * takes the first sequence number, and enables the start button only while the confirmation box is
 * ticked. Start stores the number in FirstCounter and returns OK. Cancel or Escape returns Cancel,
 * and FirstCounter stays 0.
 */
using System.Drawing;
using System.Windows.Forms;

namespace OBDAREN
{
    // بدء موسم جديد: تنبيه بما سيحذف، ورقم بداية التسلسل لكل الاقسام، وتأكيد قبل الموافقة
    public class NewSeasonDialog : AppDialog
    {
        /// <summary>
        /// Set only by the start button. Callers should read it only after an OK result.
        /// </summary>
        public int FirstCounter { get; private set; }

        public NewSeasonDialog(int studentCount) : base("بدء موسم جديد", 480, 330)
        {
            Label warn = AddLabel("سيتم حذف " + studentCount + " طالب مع كل مدفوعاتهم وتمديداتهم، بعد اخذ نسخة احتياطية من القاعدة. لا يمكن التراجع عن هذه العملية.", 16, 70, false);
            warn.ForeColor = Theme.Danger;

            AddLabel("يبدأ تسلسل ارقام الطلبة في كل قسم من الرقم", 96, 26, false);
            // Starts at 10001. Capping it at int.MaxValue means the int cast in the click handler
            // cannot overflow.
            NumericUpDown first = new NumericUpDown
            {
                Location = new Point(20, 126), Size = new Size(160, 34),
                Font = Theme.Font(10.5f), Minimum = 0, Maximum = int.MaxValue, Value = 10001,
                TextAlign = HorizontalAlignment.Center, RightToLeft = RightToLeft.No
            };
            Controls.Add(first);

            CheckBox confirm = new CheckBox
            {
                Text = "نعم، احذف كل الطلبة ومدفوعاتهم وابدأ موسماً جديداً",
                Location = new Point(20, 176), Size = new Size(440, 30),
                Font = Theme.SemiBold(10f), ForeColor = Theme.Text
            };
            Controls.Add(confirm);

            Button start = Theme.MakeButton("بدء الموسم", ButtonKind.Danger, 150);
            start.Location = new Point(20, 270);
            // Disabled at first, so the dialog cannot return OK until the box has been ticked.
            start.Enabled = false;
            start.Click += (s, e) =>
            {
                FirstCounter = (int)first.Value;
                // Setting DialogResult on a modal dialog closes it.
                DialogResult = DialogResult.OK;
            };
            Button cancel = Theme.MakeButton("الغاء", ButtonKind.Neutral, 120);
            cancel.Location = new Point(180, 270);
            cancel.DialogResult = DialogResult.Cancel;
            Controls.Add(start);
            Controls.Add(cancel);
            // Makes Escape act as the cancel button.
            CancelButton = cancel;

            // الموافقة بعد التأكيد فقط
            confirm.CheckedChanged += (s, e) => start.Enabled = confirm.Checked;
        }
    }
}
