/*
 * Describes one exported row of the paid-but-not-activated list, with Ganss.Excel column headings,
 * and loads that list. GetStudentPaidNotActiveByNames joins students to their non-reverted
 * payments where activation=0 and is_active=0, ordered by department name. It returns new
 * instances in the instance's own list.
 */
using System;
using System.Data.SqlClient;
using System.Collections;

namespace OBDAREN.Modeller
{
    class paid_not_active_modeller
    {
        /// <summary>
        /// Cleared at the start of each call and returned by reference, so a list held by an
        /// earlier caller changes too.
        /// </summary>
        private ArrayList foundstudent = new ArrayList();



        [Ganss.Excel.ColumnAttribute("الرقم الجامعي")]
        public string student_id { get; set; }

        [Ganss.Excel.ColumnAttribute("اسم الطالب")]
        public string full_name { get; set; }

        [Ganss.Excel.ColumnAttribute("القسم")]
        public string department_name { get; set; }

        [Ganss.Excel.ColumnAttribute("قناة القبول")]
        public string channel_name { get; set; }

        [Ganss.Excel.ColumnAttribute("رقم الهاتف")]
        public string phone { get; set; }
        [Ganss.Excel.ColumnAttribute("نوع الدراسة")]
        public string study_type { get; set; }
       

        public ArrayList GetStudentPaidNotActiveByNames()
		{
			
			using Connection cl = new Connection();
			foundstudent.Clear();

			if (cl.connection())
			{
				try
				{

				   
					// The inner join yields one row per matching payment, so a student with two
					// non-reverted payments appears twice. Study types 1 and 2 become Arabic
					// labels, and any other value gives NULL, which reads below as an empty
					// string.
					SqlCommand cmdEvent = new SqlCommand(@"
                         SELECT 
                            students.student_id,
                            [full_name],
                            [acceptance_channel_name],
                            [department_name],
                            CASE 
                                WHEN study_type = 1 THEN N'صباحي'
                                WHEN study_type = 2 THEN N'مسائي'
                                ELSE NULL -- You can add additional cases or a default value if needed
                            END AS study_type_display,
                            [phone]
                        FROM 
                            [dbo].[students] 
                        INNER JOIN 
                            [dbo].[payments] ON payments.student_id = students.student_id 
                        WHERE 
                            students.activation = 0 
                            AND students.is_active = 0 
                            AND payments.revert_status = 0
                        ORDER BY 
                            [department_name];

            ", cl.con);
				  
	   
					using var dr = cmdEvent.ExecuteReader();
					while (dr.Read())
					{
						 var modeller = new paid_not_active_modeller();
						modeller.student_id = dr["student_id"].ToString();
						modeller.full_name = dr["full_name"].ToString();
						modeller.channel_name = dr["acceptance_channel_name"].ToString();
						modeller.department_name = dr["department_name"].ToString();
						modeller.study_type= dr["study_type_display"].ToString();
						modeller.phone = dr["phone"].ToString();
						foundstudent.Add(modeller);
					}
					cl.con.Close();
				}
				catch (Exception ex)
				{

					DbError.Report(ex);
				}

			}

			return foundstudent;

		}
	}
}
