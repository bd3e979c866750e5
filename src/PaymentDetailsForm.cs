using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using OBDAREN.Modeller;

namespace OBDAREN
{
    // دفعات الطالب: رقم الوصل والتاريخ والطريقة والمبلغ والالغاء ومعلومات الصك
    public class PaymentDetailsForm : AppDialog
    {
        public PaymentDetailsForm(ArrayList payments)
            : base("دفعات الطالب", 860, 360)
        {
            DataGridView grid = new DataGridView
            {
                Name = "grid_payments",
                Location = new Point(20, 20),
                Size = new Size(ClientSize.Width - 40, ClientSize.Height - 86),
                Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right,
                ReadOnly = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                RowHeadersVisible = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                RightToLeft = RightToLeft.Yes
            };
            grid.Columns.Add("payment_id", "رقم الوصل");
            grid.Columns.Add("payment_date", "تاريخ الدفع");
            grid.Columns.Add("payment_method", "طريقة الدفع");
            grid.Columns.Add("payment_amount", "المبلغ");
            grid.Columns.Add("batal", "ملغى");
            grid.Columns.Add("cheque_number", "رقم الصك");
            grid.Columns.Add("cheque_date", "تاريخ الصك");
            grid.Columns.Add("bank_id", "المصرف");
            foreach (reciept_modeller p in payments)
                grid.Rows.Add(p.payment_id, p.payment_date, p.payment_method, p.payment_amount,
                    p.batal == "1" ? "نعم" : "لا", p.cheque_number, p.cheque_date, p.bank_id);
            Theme.StyleGrid(grid);
            Controls.Add(grid);

            Button close = Theme.MakeButton("اغلاق", ButtonKind.Neutral, 110);
            close.Location = new Point(20, ClientSize.Height - 52);
            close.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            close.DialogResult = DialogResult.OK;
            Controls.Add(close);
            CancelButton = close;
        }
    }
}
