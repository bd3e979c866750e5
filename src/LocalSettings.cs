using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace OBDAREN
{
    /// <summary>
    /// إعدادات خاصة بهذا الحاسوب ولهذا المستخدم
    /// </summary>
    public static class LocalSettings
    {
        /// <summary>
        /// Settings live under the user's roaming application data, so each Windows user on this
        /// computer has a separate file.
        /// </summary>
        private static readonly string folder = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "OBDAREN");
        private static readonly string file = Path.Combine(folder, "settings.ini");

        private static Dictionary<string, string> values;

        private static Dictionary<string, string> Values
        {
            get
            {
                // The file is read once per process and then cached. Later changes made to the
                // file by another running instance are not seen. A read that fails is not cached,
                // so the next call reads the file again.
                if (values != null) return values;
                // Keys ignore case, so "printer" and "Printer" are the same entry.
                values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                try
                {
                    if (File.Exists(file))
                    {
                        foreach (string line in File.ReadAllLines(file, Encoding.UTF8))
                        {
                            int sign = line.IndexOf("=", StringComparison.Ordinal);
                            // Lines with no '=' and lines that start with '=' are skipped. The
                            // value is everything after the first '=', so a value may itself
                            // contain '='.
                            if (sign > 0)
                                values[line.Substring(0, sign)] = line.Substring(sign + 1);
                        }
                    }
                }
                catch (Exception) { values = null; return new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase); }
                return values;
            }
        }

        public static string Get(string key, string fallback = "")
        {
            string value;
            return Values.TryGetValue(key, out value) ? value : fallback;
        }

        public static void Set(string key, string value)
        {
            // Line breaks become spaces because each entry is one line, and a newline would split
            // the value on the next read. Each Set rewrites the whole file, and writes nothing
            // while the file cannot be read, so the settings it holds are not lost.
            Values[key] = (value ?? "").Replace("\r", " ").Replace("\n", " ");
            if (values == null) return;
            try
            {
                Directory.CreateDirectory(folder);
                StringBuilder sb = new StringBuilder();
                foreach (KeyValuePair<string, string> item in Values)
                    sb.AppendLine(item.Key + "=" + item.Value);
                File.WriteAllText(file, sb.ToString(), Encoding.UTF8);
            }
            catch (Exception) { }
        }


        #region مفاتيح جاهزة

        public static string Printer
        {
            // The legacy file next to the executable is read only while no "Printer" key has been
            // saved.
            get { return Get("Printer", ReadLegacyFile("printers.txt")); }
            set { Set("Printer", value); }
        }

        public static string SavedUserName
        {
            get { return Get("UserName", ReadLegacyFile("email.txt")); }
            set { Set("UserName", value); }
        }

        /// <summary>
        /// Returns "" when the file is missing or cannot be read.
        /// </summary>
        private static string ReadLegacyFile(string name)
        {
            try
            {
                string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name);
                if (File.Exists(path)) return (File.ReadAllText(path) ?? "").Trim();
            }
            catch (Exception) { }
            return "";
        }

        #endregion
    }
}
