/*
 * Keeps program users in the users table. Passwords are stored through StringCipher.Encrypt with
 * PassPhrase and read back through Decrypt with the same phrase. addtodb inserts each given user;
 * SignIn loads the rows for an email and compares decrypted passwords in memory. Decrypt is also
 * used by vip_modeller, so changing PassPhrase breaks reading any stored password.
 */
using System;
using System.Collections;
using System.Data.SqlClient;

namespace OBDAREN.Modeller
{
    // مستخدمو البرنامج، والرمز السري محفوظ مشفرا بـ StringCipher
    class User_Modeller
    {
        // عبارة التشفير نفسها عند الحفظ والتحقق
        internal const string PassPhrase = "OBDAREN-users";

        public string id { get; set; }
        public string name { get; set; }
        public string email { get; set; }
        public string password { get; set; }
        public string persmission { get; set; }

        /// <summary>
        /// All users share one connection and no transaction. If one insert throws, rows inserted
        /// before it stay and the method returns false.
        /// </summary>
        public bool addtodb(ArrayList users)
        {
            using (Connection con = new Connection())
            {
                // A failed connection returns false before any row is inserted.
                if (!con.connection()) return false;
                try
                {
                    foreach (User_Modeller user in users)
                    {
                        SqlCommand cmd = new SqlCommand("insert into users (fullname, email, password, persmission) values (@name, @email, @password, @persmission)", con.con);
                        cmd.Parameters.AddWithValue("@name", user.name);
                        cmd.Parameters.AddWithValue("@email", user.email);
                        cmd.Parameters.AddWithValue("@password", new StringCipher().Encrypt(user.password, PassPhrase));
                        cmd.Parameters.AddWithValue("@persmission", user.persmission);
                        cmd.ExecuteNonQuery();
                        // One audit entry is written per inserted user, keyed by email.
                        Audit.Log("اضافة مستخدم", null, user.email);
                    }
                    return true;
                }
                catch (Exception ex)
                {
                    DbError.Report(ex);
                    return false;
                }
            }
        }

        // المستخدم الذي يطابق الاسم والرمز، او null
        public static User_Modeller SignIn(string userName, string password)
        {
            using (Connection con = new Connection())
            {
                // A failed connection also gives null, which callers cannot tell apart from a
                // wrong password.
                if (!con.connection()) return null;
                // The password is not in the WHERE clause because stored values are encrypted. It
                // is compared after decrypting below.
                SqlCommand cmd = new SqlCommand("select id, fullname, email, password, persmission from users where email = @email", con.con);
                cmd.Parameters.AddWithValue("@email", userName);
                using (SqlDataReader reader = cmd.ExecuteReader())
                {
                    // Several rows can share an email. The first whose password matches is
                    // returned.
                    while (reader.Read())
                    {
                        User_Modeller user = new User_Modeller
                        {
                            id = reader["id"].ToString(),
                            name = reader["fullname"].ToString(),
                            email = reader["email"].ToString(),
                            persmission = reader["persmission"].ToString()
                        };
                        // A stored value that fails to decrypt gives null, which matches no
                        // non-null password.
                        if (Decrypt(reader["password"].ToString()) == password) return user;
                    }
                }
            }
            return null;
        }

        // الرمز المحفوظ بعد فك تشفيره، او null اذا لم يفك
        internal static string Decrypt(string stored)
        {
            // Any exception from the cipher becomes null instead of reaching the caller.
            try { return new StringCipher().Decrypt(stored, PassPhrase); }
            catch (Exception) { return null; }
        }
    }
}
