/*
 * Holds one payments row and loads every payment of a student. GetStudentPayment maps each row to
 * a new instance and returns the instance's student_fees list, cleared at the start of each call.
 * On connection failure or a reported error, the list comes back empty or holds only the rows read
 * before the failure.
 */
using System;
using System.Linq;
using System.Collections;
using System.Data.SqlClient;
namespace OBDAREN.Modeller
{
    class reciept_modeller
    {

        ArrayList student_fees = new ArrayList();
        public string message { get; set; }
        public string payment_id { get; set; }
        public string payment_date { get; set; }
        public string payment_amount { get; set; }
        public string payment_method { get; set; }
        public string student_id { get; set; }
        public string user_id { get; set; }
        /// <summary>
        /// Holds the revert_status column as text.
        /// </summary>
        public string batal { get; set; }
        public string cheque_number { get; set; }
        public string cheque_date { get; set; }
        public string bank_id { get; set; }


        public ArrayList GetStudentPayment(String std_id)
        {
            student_fees.Clear();
            using Connection cl = new Connection();
            if (cl.connection())
            {
                try
                {
                    // Reverted payments are included, and callers can tell them apart by batal.
                    // NULL columns such as cheque_date read as empty strings through ToString.
                    SqlCommand cmdEvent = new SqlCommand("SELECT * from payments where student_id=@std_id", cl.con);
                    cmdEvent.Parameters.AddWithValue("@std_id", std_id);
                    using var dr = cmdEvent.ExecuteReader();
                    while (dr.Read())
                    {
                        var modeller = new reciept_modeller();
                        modeller.payment_id = dr["payment_id"].ToString();
                        modeller.payment_date = dr["payment_date"].ToString();
                        modeller.payment_method = dr["payment_method"].ToString();
                        modeller.payment_amount = dr["payment_amount"].ToString();
                        modeller.batal = dr["revert_status"].ToString();
                        modeller.user_id = dr["user_id"].ToString();
                        modeller.cheque_number = dr["cheque_number"].ToString();
                        modeller.cheque_date = dr["cheque_date"].ToString();
                        modeller.bank_id = dr["bank_id"].ToString();
                        modeller.student_id = dr["student_id"].ToString();
                        student_fees.Add(modeller);
                    }
                    cl.con.Close();
                }
                catch (Exception ex)
                {

                    DbError.Report(ex);
                }

            }
            return student_fees;
        }
    }
}
