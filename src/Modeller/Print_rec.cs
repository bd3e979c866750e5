/*
 * Prints a payment receipt by passing the first listed student's fields to XtraReport2 and sending
 * it to Printing.Print.
 */
using System.Collections;

using Newtonsoft.Json;
using System.Runtime.CompilerServices;
using System.Data.SqlClient;

namespace OBDAREN.Modeller
{
    public class Print_rec
    {

        public void print_rec(ArrayList current_students)
        {

            if (current_students == null || current_students.Count == 0)
            {

                // Handle the case where the list is empty or missing
                return;
            }
            var modelle=((students_modeller)current_students[0]);
            // With college_name "X", department_name "Y" and study_type "1", this gives "X /
            // Y...1".
            string department = modelle.college_name + " / " + modelle.department_name + "..." + modelle.study_type;
            XtraReport2 report = new XtraReport2(modelle.student_id, modelle.full_name, department, modelle.date, modelle.user_name, numberformat(modelle.dep_amount), modelle.channel_name);

            report.DataSource = new ArrayList() { new students_modeller() };

            Printing.Print(report, "وصل الدفع");
        }

        /// <summary>
        /// Formats with the current culture's grouping and rounds to whole numbers, so "1234567.6"
        /// becomes "1,234,568" where the separator is a comma. Text that does not parse is returned
        /// unchanged.
        /// </summary>
        public string numberformat(string num)
        {
            if (string.IsNullOrEmpty(num)) return "";

            if (double.TryParse(num, out double number))
                return string.Format("{0:N0}", number);

            return num; // في حال فشل التحويل
        }
    }
}
