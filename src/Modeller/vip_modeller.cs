/*
 * Finds users with persmission "0" whose decrypted password equals the given code. Every such row
 * is read and decrypted, and the comparison is done in memory because stored passwords are
 * encrypted. The list is empty on a failed connection, no match or an error.
 */
using System;
using System.Collections;
using System.Data.SqlClient;

namespace OBDAREN.Modeller
{
    // المشرفون (المستخدمون بصلاحية 0)، والرمز السري مفكوك التشفير ليقارن بما كتب
    class vip_modeller
    {
        public string id { get; set; }
        public string name { get; set; }
        /// <summary>
        /// Holds the decrypted text, not the stored value.
        /// </summary>
        public string password { get; set; }

        // المشرفون الذين رمزهم السري هو الرمز المعطى
        public ArrayList get_vip_user(string code)
        {
            ArrayList vip_users = new ArrayList();
            using (Connection cs = new Connection())
            {
                if (!cs.connection()) return vip_users;
                try
                {
                    SqlCommand cmd = new SqlCommand("select id, fullname, password from users where persmission = @persmission", cs.con);
                    cmd.Parameters.AddWithValue("@persmission", "0");
                    using (SqlDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            // A stored value that fails to decrypt becomes null and matches no
                            // non-null code.
                            string password = User_Modeller.Decrypt(dr["password"].ToString());
                            if (password != code) continue;
                            // Only matching rows are added, so a code shared by two such users
                            // returns both.
                            vip_users.Add(new vip_modeller { id = dr["id"].ToString(), name = dr["fullname"].ToString(), password = password });
                        }
                    }
                }
                catch (Exception ex) { DbError.Report(ex); }
            }
            return vip_users;
        }
    }
}
