/*
 * Serves both as an Excel row shape, through Ganss.Excel column attributes, and as the loader for
 * a per-department payment summary between two dates. GelAllPayment pivots student counts and
 * amounts by study types 1 and 2 and returns one new instance per department plus a final Total
 * row.
 */
using System;
using System.Data.SqlClient;
using System.Collections;


namespace OBDAREN.Modeller
{
	class PaymentReportModeller
	{
		/// <summary>
		/// GelAllPayment returns this list itself, so each call clears the list a previous call
		/// returned.
		/// </summary>
		private ArrayList payment_rep = new ArrayList();

		[Ganss.Excel.ColumnAttribute("القسم")]
		public string department_name { get; set; }
        /// <summary>
        /// Ignored in export and never set by GelAllPayment, which spreads study types 1 and 2
        /// across the paired columns below.
        /// </summary>
        [Ganss.Excel.IgnoreAttribute]
        public string study_type { get; set; }
        [Ganss.Excel.ColumnAttribute(" عدد الطلبة الصباحي")]
		public string total_students_study_type_1 { get; set; }
		[Ganss.Excel.ColumnAttribute("عدد الطلبة المسائي")]
		public string total_students_study_type_2 { get; set; }
		[Ganss.Excel.ColumnAttribute("المبلغ الكلي الصباحي")]
		public string total_amount_study_type_1 { get; set; }
		[Ganss.Excel.ColumnAttribute("المبلغ الكلي المسائي")]
		public string total_amount_study_type_2 { get; set; }


		public ArrayList GelAllPayment(String d1,String d2)
		{

			using Connection cl = new Connection();
			payment_rep.Clear();

			if (cl.connection())
			{
				try
				{

					// The LEFT JOINs keep departments with no students or payments, so they show
					// zeros. COUNT DISTINCT counts a student once even with two payments, while
					// the amount sums both. The inner grouping has no rollup of its own, so the
					// outer ROLLUP's row is the only one with a NULL department; it is labelled
					// 'Total' and sorted last.
					SqlCommand cmdEvent = new SqlCommand(@"WITH SourceData AS (  SELECT  d.name AS department_name,  s.study_type, COUNT(DISTINCT CASE WHEN p.payment_date  BETWEEN @d1 and @d2 + ' 23:59:59.999'  THEN s.student_id ELSE NULL END) AS total_students, SUM(CASE WHEN p.payment_date BETWEEN @d1 and @d2 + ' 23:59:59.999'  THEN CAST(p.payment_amount AS float) ELSE 0 END) AS total_amount  FROM[dbo].[department] d  LEFT JOIN  students s ON d.id = s.department_id  LEFT JOIN payments p ON s.student_id = p.student_id AND p.revert_status = 0  GROUP BY  d.name, s.study_type)  SELECT ISNULL(department_name, 'Total') AS department_name, SUM(CASE WHEN study_type = 1 THEN total_students ELSE 0 END) AS total_students_study_type_1, SUM(CASE WHEN study_type = 2 THEN total_students ELSE 0 END) AS total_students_study_type_2,  SUM(CASE WHEN study_type = 1 THEN total_amount ELSE 0 END) AS total_amount_study_type_1,  SUM(CASE WHEN study_type = 2 THEN total_amount ELSE 0 END) AS total_amount_study_type_2  FROM SourceData GROUP BY    ROLLUP(department_name)ORDER BY   CASE WHEN department_name IS NULL THEN 1 ELSE 0 END, department_name; ", cl.con);

					// @d2 is a string that SQL concatenates with ' 23:59:59.999', so a date-only
					// value makes BETWEEN run to the end of that day, while d1 is used as given.
					// Parameters bind by name, so adding @d2 first does not matter.
					cmdEvent.Parameters.AddWithValue("@d2", d2);
					cmdEvent.Parameters.AddWithValue("@d1", d1);

					using var dr = cmdEvent.ExecuteReader();
					while (dr.Read())
					{
						// Each row becomes a new instance. Only study types 1 and 2 feed the
						// columns, so rows grouped under any other study_type, including NULL for
						// departments without students, add nothing to them.
						var modeller = new PaymentReportModeller();
						modeller.department_name= dr["department_name"].ToString();
						modeller.total_students_study_type_1 = dr["total_students_study_type_1"].ToString();
						modeller.total_students_study_type_2 = dr["total_students_study_type_2"].ToString();
						modeller.total_amount_study_type_1 = dr["total_amount_study_type_1"].ToString();
						modeller.total_amount_study_type_2 = dr["total_amount_study_type_2"].ToString();

						payment_rep.Add(modeller);
					}

					cl.con.Close();
				}
				catch (Exception ex)
				{

					DbError.Report(ex);
				}

			}

			return payment_rep;

		}


    }

}
