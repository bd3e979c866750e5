using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using OBDAREN.Modeller;
using Xunit;

namespace OBDAREN.Tests
{
    // The receipt as AddNew prints it after a save (current_student of the new row, then print_rec),
    // on the CUPS queue "PDF" that run.sh sets up (cups-pdf writes the PDFs to ~/PDF).
    // College 71, departments 711 and 712 and student numbers 2711900x belong to these tests.
    [Collection("app")]
    public class PrintingTests
    {
        const string Queue = "PDF";
        readonly Db db;

        public PrintingTests(Db db)
        {
            this.db = db;
            db.Exec("if not exists (select 1 from colleges where id = 71) begin " +
                    "insert into colleges (id, name, ordercol) values (71, N'كلية الطباعة', 71); " +
                    "insert into department (id, name, college_id, amount, last_inserted_id) values (711, N'قسم الطباعة', 71, 1750000, 1), " +
                    "(712, N'قسم طب الاسنان', 71, 5000000, 1); end");
        }

        int Student(long number, string name = "طالب الوصل", int department = 711, string channel = "قناة الوصل")
        {
            db.Exec("insert into students (student_id, full_name, college_id, college_name, department_id, department_name, study_type, " +
                    "user_id, acceptance_channel_name) select @p0, @p1, 71, N'كلية الطباعة', id, name, 1, 1, @p3 from department where id = @p2",
                    number, name, department, channel);
            return Convert.ToInt32(db.Scalar("select id from students where student_id = @p0", number));
        }

        static void PrintReceipt(int key)
        {
            new Print_rec().print_rec(new students_modeller().current_student(key));
        }

        static void OnQueue(Action body)
        {
            string printer = LocalSettings.Printer;
            LocalSettings.Printer = Queue;
            try { body(); } finally { LocalSettings.Printer = printer; }
        }

        static string Run(string file, string arguments)
        {
            using (var process = Process.Start(new ProcessStartInfo(file, arguments) { UseShellExecute = false, RedirectStandardOutput = true }))
            {
                string output = process.StandardOutput.ReadToEnd();
                process.WaitForExit();
                return output;
            }
        }

        // the jobs waiting on the queue, as CUPS lists them
        static HashSet<string> Waiting()
        {
            return new HashSet<string>(Regex.Matches(Run("lpstat", "-o " + Queue), "^" + Queue + @"-\d+", RegexOptions.Multiline)
                .Cast<Match>().Select(m => m.Value));
        }

        // prints the student's receipt on the queue and gives the text of the PDF it ends in
        static string PrintedText(int key)
        {
            string folder = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF");
            DateTime start = DateTime.Now.AddSeconds(-2);
            string said = null;
            OnQueue(() => Ui.Run(() =>
            {
                PrintReceipt(key);
                // Printing shows this toast only for the dialog's Printed outcome ("اكتملت الطباعة")
                said = string.Join(" | ", Application.OpenForms.Cast<Form>().SelectMany(f => Input.Descendants(f).OfType<Label>()).Select(l => l.Text));
            }));
            Assert.Contains("اكتملت طباعة وصل الدفع", said);

            FileInfo pdf = null;
            Ui.WaitFor(() => (pdf = new DirectoryInfo(folder).GetFiles("*.pdf").Where(f => f.LastWriteTime >= start)
                .OrderByDescending(f => f.LastWriteTime).FirstOrDefault()) != null, 60000);
            return Run("pdftotext", "\"" + pdf.FullName + "\" -");
        }

        [Fact]
        public void A_receipt_ends_printed_in_a_pdf_holding_the_students_number_and_amount()
        {
            string text = PrintedText(Student(27119001));
            Assert.Contains("27119001", text);
            Assert.Contains("1,750,000", text);
        }

        // The channel's amount, the name's last word and the footer's last line each need a line more than
        // their labels were designed with: the labels grow and push what lies below them down. The name is in
        // Latin letters, as pdftotext does not read these PDFs' Arabic glyphs back reliably.
        [Fact]
        public void A_long_channels_amount_a_three_word_name_and_the_footer_print_whole()
        {
            string text = PrintedText(Student(27119003, "Abdulrahman Mustafa Alhusseini", 712, "القبول الموازي"));
            Assert.Contains("5,000,000", text);
            foreach (string word in new[] { "Abdulrahman", "Mustafa", "Alhusseini", "IRU" }) Assert.Contains(word, text);
        }

        [Fact]
        public void On_a_paused_queue_a_receipt_sent_anyway_stays_waiting_or_is_cancelled()
        {
            int key = Student(27119002);
            HashSet<string> before = Waiting();
            Run("cupsdisable", Queue);
            try
            {
                OnQueue(() =>
                {
                    List<string> said = null;
                    Ui.Run(() =>
                    {
                        using (var anyway = Ui.Answer("ارسال على اي حال"))
                        using (Ui.Answer("ابقاء في قائمة الانتظار"))
                        {
                            PrintReceipt(key);
                            said = anyway.Said;
                        }
                    });
                    Assert.Contains(said, s => s.Contains("الطباعة متوقفة مؤقتا على هذه الطابعة."));
                    string[] kept = Waiting().Except(before).ToArray();
                    Assert.Single(kept);

                    Ui.Run(() =>
                    {
                        using (Ui.Answer("ارسال على اي حال"))
                        using (Ui.Answer("الغاء الطباعة"))
                            PrintReceipt(key);
                    });
                    Assert.Equal(kept, Waiting().Except(before).ToArray());
                });
            }
            finally
            {
                foreach (string job in Waiting().Except(before)) Run("cancel", job);
                Run("cupsenable", Queue);
            }
        }
    }
}
