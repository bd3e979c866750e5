// Stand-in for DevExpress.XtraReports.UI.ReportPrintTool (not served by NuGet here): only the members OBDAREN
// calls. Print is written under the printing issue.
using System;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    /// <summary>Prints a report to a named printer, synchronously; throws when it cannot.</summary>
    public class ReportPrintTool : IDisposable
    {
        private readonly XtraReport report;

        public ReportPrintTool(XtraReport report, bool useAsyncDocumentCreation)
        {
            this.report = report;
        }

        /// <summary>The report's printing system.</summary>
        public PrintingSystemBase PrintingSystem => report.PrintingSystem;

        public void Print(string printerName)
        {
            throw new NotImplementedException("ReportPrintTool.Print: see the printing issue");
        }

        public void Dispose()
        {
        }
    }
}
