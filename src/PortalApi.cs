/*
 * Posts a student's JSON record to the university portal and turns whatever comes back into one
 * pass/fail answer with readable Arabic text. SendStudent sends the request with the API key
 * header and passes a successful reply body to IsSaved. IsSaved accepts only a JSON object whose
 * "saved" field reads true. Transport errors and non-success HTTP statuses go through the two
 * Explain overloads, which map the status and then reuse Describe on the error body. Describe
 * collects the portal's reason (ReasonText), message and per-field errors (FieldLabel), and falls
 * back to Snippet, which strips HTML, when the reply is not a usable JSON object.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace OBDAREN
{
    // ربط البرنامج مع موقع الجامعة بعد الرفع
    //   يرسل طلب POST الى رابط الموقع مع مفتاح الربط
    //   يقبل فقط ان يكون الموقع اكد الحفظ (saved = true)
    public static class PortalApi
    {
        // اسباب واضحة عند رفض الطلب على الموقع
        public static string ReasonText(string reason)
        {
            // Null becomes empty and the code is trimmed, so a whitespace-only reason from
            // Describe such as " " lands on the empty case and gets the generic retry hint.
            // Unknown codes are shown raw after the same prefix.
            switch ((reason ?? "").Trim())
            {
                case "no_active_year": return "السبب: لا توجد سنة دراسية مفعلة في موقع الجامعة";
                case "no_class": return "السبب: لا يوجد صف (مرحلة اولى) مفعل لهذا القسم ونوع الدراسة في السنة الدراسية الحالية على موقع الجامعة";
                case "validation": return "السبب: بيانات الطالب ناقصة او غير مقبولة";
                case "unauthorized": return "السبب: مفتاح الربط مع موقع الجامعة غير صحيح";
                case "not_configured": return "السبب: مفتاح الربط غير معد على موقع الجامعة (OBDAREN_API_KEY)";
                case "not_found": return "السبب: الطالب غير موجود على موقع الجامعة او لم يرفع من هذا البرنامج";
                case "server_error": return "السبب: خطأ داخل موقع الجامعة";
                case "": return "حاول مرة اخرى، واذا تكرر راجع مسؤول موقع الجامعة";
                default: return "السبب: " + reason;
            }
        }

        // اسماء الحقول بالعربي عند رفض البيانات
        static readonly Dictionary<string, string> FieldNames = new Dictionary<string, string>
        {
            { "student_id", "رقم الطالب" }, { "full_name", "الاسم الكامل" }, { "gender", "الجنس" },
            { "acceptance_channel_id", "قناة القبول" }, { "department_id", "القسم" }, { "study_type", "نوع الدراسة" },
            { "branch_id", "الفرع" }, { "exam_no", "الرقم الامتحاني" }, { "acceptance_gate", "نافذة القبول" },
            { "payments", "الدفعات" }, { "payment_id", "رقم الوصل" }, { "payment_date", "تاريخ الدفع" },
            { "payment_method", "طريقة الدفع" }, { "payment_amount", "المبلغ" }, { "user_id", "المستخدم" },
            { "city", "المدينة" }, { "nationality", "الجنسية" }, { "dob", "تاريخ الميلاد" },
            { "school_gra_year", "سنة التخرج" }, { "school_average", "المعدل" }, { "address", "السكن" },
            { "phone", "رقم الهاتف" }, { "form_number", "رقم الاستمارة" }, { "mother_name", "اسم الام" }
        };

        /// <summary>
        /// Payment errors arrive as dotted paths. For "payments.0.payment_amount" the split gives
        /// three parts with index 0, so the result is the payment number 1 followed by the label
        /// for payment_amount. A non-numeric middle part, or any unknown name, falls through to the
        /// lookup and is returned unchanged. A null field comes back as null.
        /// </summary>
        public static string FieldLabel(string field)
        {
            string[] p = (field ?? "").Split('.');
            int index;
            if (p.Length == 3 && p[0] == "payments" && int.TryParse(p[1], out index))
                return "الدفعة " + (index + 1) + " - " + FieldLabel(p[2]);
            string label;
            return FieldNames.TryGetValue(field ?? "", out label) ? label : field;
        }

        // الرد ككائن JSON، او null اذا لم يكن كذلك
        static JObject ParseObject(string body)
        {
            // An empty or non-JSON body makes Parse throw. Valid JSON that is an array or a scalar
            // also yields null through the `as` cast.
            try { return JToken.Parse(body ?? "") as JObject; }
            catch (Exception) { return null; }   // صفحة ويب بدل JSON
        }

        // اذا كان الرد صفحة ويب او نوع خطأ مجهول
        static string Snippet(string body)
        {
            body = body ?? "";
            // A non-blank <title> is preferred because error pages usually name the problem there;
            // otherwise every tag is replaced by a space. Decoding, whitespace collapsing and the
            // 400-character cap apply in both cases, and an empty body gives "".
            Match title = Regex.Match(body, "<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            string text = title.Success && title.Groups[1].Value.Trim() != ""
                    ? title.Groups[1].Value : Regex.Replace(body, "<[^>]+>", " ");
            text = Regex.Replace(WebUtility.HtmlDecode(text), @"\s+", " ").Trim();
            return text.Length <= 400 ? text : text.Substring(0, 400) + " ...";
        }

        // وصف الرد بكلام يفهمه المسؤول او المستخدم (السبب والحقول المرفوضة)
        public static string Describe(string body)
        {
            JObject data = ParseObject(body);
            if (data == null) return Snippet(body);

            List<string> lines = new List<string>();
            // Convert.ToString turns a missing key into "", so absent fields add no line.
            string reason = Convert.ToString(data["reason"]);
            if (reason != "") lines.Add(ReasonText(reason));

            string message = Convert.ToString(data["message"]);
            if (message != "")
            {
                string exception = Convert.ToString(data["exception"]);
                lines.Add("رسالة الموقع: " + message + (exception == "" ? "" : "  [" + exception + "]"));
            }

            JObject errors = data["errors"] as JObject;
            if (errors != null)
                foreach (JProperty p in errors.Properties())
                {
                    JArray values = p.Value as JArray;
                    // Laravel-style error lists (arrays of messages) are joined with an Arabic
                    // comma; a single value is printed as it is.
                    string text = values != null ? string.Join("، ", values.Select(v => Convert.ToString(v))) : Convert.ToString(p.Value);
                    lines.Add("- " + FieldLabel(p.Name) + ": " + text);
                }

            // A JSON object with no reason, message or errors, such as {"saved":false}, is shown
            // condensed through Snippet rather than as an empty description.
            if (lines.Count == 0) return Snippet(body);
            string joined = string.Join(Environment.NewLine, lines);
            // Caps the text so a long list of field errors stays readable in a message box.
            return joined.Length <= 1500 ? joined : joined.Substring(0, 1500) + " ...";
        }

        // فقط الموقع يستطيع تأكيد الحفظ
        public static bool IsSaved(string body, out string error)
        {
            error = "";
            JObject data = ParseObject(body);
            // The comparison is on text and ignores case, so both a JSON boolean true (converted
            // to "True") and the string "true" count as saved.
            if (data != null && string.Equals(Convert.ToString(data["saved"]), "true", StringComparison.OrdinalIgnoreCase)) return true;
            error = Describe(body);
            // A non-JSON reply gets a leading line saying the reply was not understood. A JSON
            // reply without detail gets a generic "not confirmed" message instead of an empty
            // error.
            if (data == null) error = "رد غير مفهوم من موقع الجامعة" + (error == "" ? "" : Environment.NewLine + error);
            else if (error == "") error = "لم يؤكد موقع الجامعة حفظ البيانات";
            return false;
        }

        public static bool SendStudent(string json, out string error)
        {
            string body;
            try
            {
                // These are process-wide settings. The assignment replaces the whole protocol set
                // with TLS 1.2 on each call.
                ServicePointManager.Expect100Continue = true;
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(AppConfig.PortalApiUrl);
                request.ContentType = "application/json";
                request.Method = "POST";
                request.Accept = "application/json";
                request.Headers["X-Api-Key"] = AppConfig.PortalApiKey;
                // Disposing the writer closes the request stream, and the body must be complete
                // before GetResponse is called.
                using (StreamWriter writer = new StreamWriter(request.GetRequestStream()))
                    writer.Write(json);

                // GetResponse throws WebException for non-success statuses, so only success bodies
                // reach IsSaved; error bodies are read in Explain.
                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                using (StreamReader reader = new StreamReader(response.GetResponseStream()))
                    body = reader.ReadToEnd();
            }
            catch (Exception ex)
            {
                error = Explain(ex);
                return false;
            }
            return IsSaved(body, out error);
        }

        // وصف سبب رفض الطلب على الموقع
        public static string Explain(Exception ex)
        {
            // Non-web exceptions return their own message. A WebException without an HTTP response
            // (DNS failure, refused connection, timeout) gets a connectivity hint, because there
            // is no status or body to read.
            WebException web = ex as WebException;
            if (web == null) return ex.Message;
            HttpWebResponse response = web.Response as HttpWebResponse;
            if (response == null) return "تعذر الاتصال بموقع الجامعة، تأكد من اتصال الانترنت" + Environment.NewLine + web.Message;

            string body = "";
            try
            {
                // A failure while reading the error body is ignored, so the status text is still
                // returned, just without detail.
                using (StreamReader reader = new StreamReader(response.GetResponseStream())) body = reader.ReadToEnd();
            }
            catch (Exception) { }
            return Explain((int)response.StatusCode, body);
        }

        // وصف رد خطأ من الموقع للمسؤول (هل الخطأ بالبرنامج او في الموقع)
        public static string Explain(int status, string body)
        {
            string reason;
            // 502, 503 and 504 share one "down or busy" text. Any status not listed, including
            // other 4xx codes, gets the generic unexpected-reply text.
            switch (status)
            {
                case 401: reason = "رفض موقع الجامعة الطلب: مفتاح الربط غير صحيح"; break;
                case 403: reason = "رفض موقع الجامعة الطلب: غير مسموح"; break;
                case 404: reason = "عنوان الربط مع موقع الجامعة غير صحيح، راجع الاعدادات"; break;
                case 422: reason = "رفض موقع الجامعة بيانات الطالب"; break;
                case 429: reason = "موقع الجامعة يرفض كثرة الطلبات، انتظر قليلا ثم حاول مرة اخرى"; break;
                case 500: reason = "حدث خطأ داخل موقع الجامعة"; break;
                case 502:
                case 503:
                case 504: reason = "موقع الجامعة متوقف او مشغول حاليا"; break;
                default: reason = "رد غير متوقع من موقع الجامعة"; break;
            }

            string detail = Describe(body);
            // For example, 422 with {"errors":{"full_name":["required"]}} gives the rejected-data
            // line plus " (HTTP 422)", then a line "- " + the Arabic full-name label + ":
            // required".
            return reason + " (HTTP " + status + ")" + (detail == "" ? "" : Environment.NewLine + detail);
        }
    }
}
