using System.Drawing;
using System.Windows.Forms;

namespace OBDAREN
{
    // اساس نوافذ الحوار: عنوان وحجم وعناوين وحقول بالعربي من اليمين لليسار
    public class AppDialog : Form
    {
        public AppDialog(string title, int clientWidth, int clientHeight)
        {
            Text = title;
            ClientSize = new Size(clientWidth, clientHeight);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            RightToLeft = RightToLeft.Yes;
            BackColor = Theme.Surface;
            Font = Theme.Font(10);
        }

        protected Label AddLabel(string text, int top, int height, bool muted = false)
        {
            Label label = new Label
            {
                Text = text,
                Location = new Point(20, top),
                Size = new Size(ClientSize.Width - 40, height),
                Font = muted ? Theme.Font(10) : Theme.SemiBold(10),
                ForeColor = muted ? Theme.TextMuted : Theme.Text,
                BackColor = Color.Transparent
            };
            Controls.Add(label);
            return label;
        }

        protected TextBox AddTextBox(int top, bool password)
        {
            TextBox box = new TextBox
            {
                Location = new Point(20, top),
                Width = ClientSize.Width - 40,
                Font = Theme.Font(10),
                UseSystemPasswordChar = password
            };
            Controls.Add(box);
            return box;
        }
    }

    // بديل MessageBox بالعربي، نافذة مشروطة فوق النافذة الفعالة
    public static class MessageDialog
    {
        public static DialogResult Show(string text, string caption = "", MessageBoxButtons buttons = MessageBoxButtons.OK,
            MessageBoxIcon icon = MessageBoxIcon.None, MessageBoxDefaultButton defaultButton = MessageBoxDefaultButton.Button1)
        {
            using (MessageForm form = new MessageForm(text, caption, buttons, icon, defaultButton))
            {
                Form owner = Form.ActiveForm;
                return owner != null && !owner.IsDisposed && !owner.InvokeRequired
                    ? form.ShowDialog(owner) : form.ShowDialog();
            }
        }

        class MessageForm : AppDialog
        {
            public MessageForm(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon,
                MessageBoxDefaultButton defaultButton)
                : base(caption, 440, 100)
            {
                if (caption == "") Text = "OBDAREN";
                Size measured = TextRenderer.MeasureText(text ?? "", Theme.Font(10.5f), new Size(400, 0), TextFormatFlags.WordBreak);
                int height = System.Math.Max(40, System.Math.Min(420, measured.Height + 12));
                Label message = AddLabel(text, 20, height, false);
                message.Font = Theme.Font(10.5f);
                if (icon == MessageBoxIcon.Error) message.ForeColor = Theme.Danger;
                else if (icon == MessageBoxIcon.Warning) message.ForeColor = Theme.Warning;
                ClientSize = new Size(440, height + 90);

                bool yesNo = buttons == MessageBoxButtons.YesNo || buttons == MessageBoxButtons.YesNoCancel;
                Button first = Theme.MakeButton(yesNo ? "نعم" : "موافق", ButtonKind.Primary, 110);
                first.DialogResult = yesNo ? DialogResult.Yes : DialogResult.OK;
                first.Location = new Point(ClientSize.Width - 20 - 110, height + 36);
                Controls.Add(first);
                AcceptButton = first;
                CancelButton = first;
                if (yesNo || buttons == MessageBoxButtons.OKCancel)
                {
                    Button second = Theme.MakeButton(yesNo ? "لا" : "الغاء", ButtonKind.Neutral, 110);
                    second.DialogResult = yesNo ? DialogResult.No : DialogResult.Cancel;
                    second.Location = new Point(first.Left - 120, first.Top);
                    Controls.Add(second);
                    CancelButton = second;
                    if (defaultButton == MessageBoxDefaultButton.Button2) { AcceptButton = second; ActiveControl = second; }
                }
            }
        }
    }

    // تنبيه قصير يختفي وحده، لا ياخذ التركيز ويبقى بعد اغلاق النافذة التي اظهرته
    public static class Toast
    {
        public static void Success(string text) { Show(text, Theme.Success); }
        public static void Warning(string text) { Show(text, Theme.Warning); }
        public static void Info(string text) { Show(text, Theme.Primary); }

        static void Show(string text, Color color)
        {
            ToastForm toast = new ToastForm(text, color);
            toast.Show();
        }

        class ToastForm : Form
        {
            readonly Timer timer = new Timer { Interval = 3000 };

            public ToastForm(string text, Color color)
            {
                FormBorderStyle = FormBorderStyle.None;
                ShowInTaskbar = false;
                TopMost = true;
                StartPosition = FormStartPosition.Manual;
                BackColor = color;
                RightToLeft = RightToLeft.Yes;
                Size = new Size(380, 52);
                Controls.Add(new Label
                {
                    Text = text,
                    Dock = DockStyle.Fill,
                    ForeColor = Color.White,
                    Font = Theme.SemiBold(10),
                    TextAlign = ContentAlignment.MiddleCenter
                });
                Rectangle area = Screen.PrimaryScreen.WorkingArea;
                Location = new Point(area.Left + (area.Width - Width) / 2, area.Bottom - Height - 40);
                timer.Tick += (s, e) => Close();
                Shown += (s, e) => timer.Start();
                FormClosed += (s, e) => timer.Dispose();
            }

            protected override bool ShowWithoutActivation { get { return true; } }
        }
    }
}
