using System;
using System.Configuration;
using System.Linq;

namespace OBDAREN
{
    // المستخدم الداخل حاليا وصلاحيته (0 مدير النظام .. 5)، مشتركة بين كل الخيوط
    public static class Session
    {
        public static string UserId { get; private set; }
        public static string FullName { get; private set; }
        public static string Permission { get; private set; }

        public static void Start(string userId, string fullName, string permission)
        {
            UserId = userId;
            FullName = fullName;
            Permission = permission;
        }

        public static bool IsInRole(string role)
        {
            return Permission != null && Permission == role;
        }

        // المدير يمر دائما، وبدون صلاحيات تعني المدير فقط
        public static void Demand(params string[] roles)
        {
            if (UserId == null)
                throw new UnauthorizedAccessException("يجب تسجيل الدخول اولا");
            if (Permission != "0" && !roles.Contains(Permission))
                throw new UnauthorizedAccessException("ليس لديك صلاحية للقيام بهذه العملية");
        }
    }

    // اعدادات ملف البرنامج (App.config)
    public static class AppConfig
    {
        public static string ConnectionString
        {
            get { return ConnectionSetup.Saved ?? ConfigFileConnectionString; }
        }

        public static string ConfigFileConnectionString
        {
            get { return ConfigurationManager.ConnectionStrings["OBDAREN"].ConnectionString; }
        }

        public static string PortalApiUrl { get { return Setting("PortalApiUrl"); } }
        public static string PortalApiKey { get { return Setting("PortalApiKey"); } }
        public static string StudentIdPrefix { get { return Setting("StudentIdPrefix"); } }
        public static int AdmissionYear { get { return int.TryParse(Setting("AdmissionYear"), out int year) ? year : 0; } }

        static string Setting(string name)
        {
            return ConfigurationManager.AppSettings[name] ?? "";
        }
    }
}
