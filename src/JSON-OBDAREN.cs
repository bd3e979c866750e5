/*
 * Describes the shape of a JSON receipt payload for Newtonsoft.Json. ReceiptList is the top-level
 * object, and its V_PAYMENTS_RESULT array holds RESULT entries. Each JsonProperty attribute binds
 * a property to its JSON key. ToJson turns a ReceiptList back into text using Converter.Settings.
 */
namespace OBDAREN
{
    using System;

    using Newtonsoft.Json;
    using Newtonsoft.Json.Converters;
    using System.Data.SqlClient;

    public partial class ReceiptList
    {
        [JsonProperty("V_STATUS")]
        public object VStatus {
            // The getter returns a fixed string and the setter drops its value, so a deserialized
            // V_STATUS is never kept and ToJson always writes that fixed string.
            get{ return "2222"; } set { } }

        [JsonProperty("V_RECORD_COUNT")]
        public long VRecordCount { get; set; }

        [JsonProperty("V_ERROR_LOGS")]

        public object[] VErrorLogs { get; set; }

        [JsonProperty("V_AMENDMENT_LOGS")]
        public object[] VAmendmentLogs { get; set; }

        /// <summary>
        /// Stays null when the key is absent from the JSON.
        /// </summary>
        [JsonProperty("V_PAYMENTS_RESULT")]
        public RESULT[] VPaymentsResult { get; set; }
    }

    public partial class RESULT
    {
        [JsonProperty("ERP_TRANS_NO")]
        public long ERP_TRANS_NO { get; set; }

        [JsonProperty("ERP_TRANS_DATE")]
        public DateTimeOffset ERP_TRANS_DATE { get; set; }

        [JsonProperty("ERP_RECEIPT_DATE")]
        public DateTimeOffset ERP_RECEIPT_DATE { get; set; }

        [JsonProperty("ERP_RECEIPT_NO")]
        public long ERP_RECEIPT_NO { get; set; }

        [JsonProperty("ACTIVITY_TYPE")]
        public string ACTIVITY_TYPE { get; set; }

        [JsonProperty("ERP_PAYER_IDENTITY_NUMBER")]
        public string ERP_PAYER_IDENTITY_NUMBER { get; set; }

        [JsonProperty("ERP_PAYER_NAME")]
        public string ERP_PAYER_NAME { get; set; }

        [JsonProperty("ERP_TIME_STAMP")]
        public DateTimeOffset ERP_TIME_STAMP { get; set; }
    }

    public partial class data {
        /// <summary>
        /// With no JsonProperty attributes here, Json.NET matches keys to the property names date
        /// and size.
        /// </summary>
        public string date { get; set; }
        public string size { get; set; }
    }

    static class Serialize
    {
        /// <summary>
        /// An extension method, called as receipts.ToJson(), that writes VStatus with its fixed
        /// value whatever was assigned.
        /// </summary>
        public static string ToJson(this ReceiptList self) => JsonConvert.SerializeObject(self, Converter.Settings);
    }
}
