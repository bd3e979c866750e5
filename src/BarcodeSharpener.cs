using System;
using System.Drawing.Printing;
using DevExpress.XtraPrinting.BarCode;
using DevExpress.XtraReports.UI;

namespace OBDAREN {
  // Gives Code 128 barcodes a fixed module that is a whole number of printer
  // dots, so the bars print evenly on the target printer.
  public static class BarcodeSharpener {
    // Upper bound for a single module.
    private const double MaxModuleMm = 0.8;

    public static int PrinterDpi(string printer) {
      try {
        var settings = new PrinterSettings { PrinterName = printer };
        if (!settings.IsValid) return 0;
        int x = settings.DefaultPageSettings.PrinterResolution.X;
        return x > 0 ? x : 0;
      } catch (Exception) {
        return 0;
      }
    }

    // Code set C encodes two ASCII digits per symbol.
    public static bool IsDigitPairs(string text) {
      if (string.IsNullOrEmpty(text) || text.Length % 2 != 0) return false;
      foreach (char c in text) if (c < '0' || c > '9') return false;
      return true;
    }

    // START + data + check symbol + STOP (13 modules), 11 modules a symbol.
    public static int Code128Modules(string text, bool digitMode) {
      int symbols = digitMode ? (text ?? "").Length / 2 : (text ?? "").Length;
      return 11 * symbols + 35;
    }

    // The largest whole number of printer dots per module that still fits
    // the room; 0 when not even one dot per module fits.
    public static int DotsPerModule(double roomMm, int modules, int dpi) {
      if (modules <= 0 || dpi <= 0 || roomMm <= 0) return 0;
      return (int)Math.Floor(roomMm * dpi / 25.4 / modules + 1e-6);
    }

    public static void Apply(XtraReport report, int dpi, double scale) {
      if (report == null || dpi <= 0 || scale <= 0) return;
      int maxDots = Math.Max(1, (int)Math.Floor(MaxModuleMm * dpi / 25.4));
      foreach (XRBarCode barcode in report.AllControls<XRBarCode>()) {
        var codec = barcode.Symbology as Code128Generator;
        if (codec == null || string.IsNullOrEmpty(barcode.Text)) continue;
        bool digits = IsDigitPairs(barcode.Text);
        if (!digits && codec.CharacterSet != Code128Charset.CharsetA) continue;

        double unitsPerMm = barcode.Dpi / 25.4;
        double roomMm = barcode.WidthF / unitsPerMm * scale;
        int dots = Math.Min(maxDots, DotsPerModule(roomMm,
          Code128Modules(barcode.Text, digits), dpi));
        if (dots < 1) continue;
        if (digits) codec.CharacterSet = Code128Charset.CharsetC;
        barcode.Padding = new DevExpress.XtraPrinting.PaddingInfo(
          0, 0, barcode.Padding.Top, barcode.Padding.Bottom, barcode.Padding.Dpi);
        barcode.AutoModule = false;
        barcode.Module = (float)(dots * 25.4 / dpi / scale * unitsPerMm);
      }
    }
  }
}
