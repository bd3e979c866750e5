/*
 * Compares the running assembly version with a latest version, link, notes and mandatory flag read
 * from AppSettingsStore, then installs or opens the update. Versions are cut to major.minor.build
 * on both sides, so IsNewer compares like with like. Start launches a downloaded .exe or .msi once
 * DownloadDialog has saved it, and opens any other link directly. UpdateDialog shows the versions
 * and notes and returns OK to update or Cancel.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using OBDAREN.Modeller;

namespace OBDAREN {
  public class UpdateInfo {
    public Version Latest;
    public string Url = "";
    public string Notes = "";
    public bool Mandatory;
    /// <summary>
    /// An empty Url or an unparsed version never counts as newer, even if the stored number is
    /// higher.
    /// </summary>
    public bool IsNewer { get { return Latest != null && Url != "" && Latest > Updates.CurrentVersion; } }
  }

  public static class Updates {
    public const string SetupArguments = "/SILENT /SP- /launch=1";

    public static System.Version CurrentVersion {
      get {
        System.Version v = typeof(Updates).Assembly.GetName().Version;
        // A Build below 0 is clamped to 0, and the revision is dropped.
        return new System.Version(v.Major, v.Minor, Math.Max(0, v.Build));
      }
    }

    public static System.Version Parse(string text) {
      text = (text ?? "").Trim().TrimStart('v', 'V');
      if (text.IndexOf('.') < 0) text += ".0";
      System.Version v;
      if (!System.Version.TryParse(text, out v)) return null;
      return new System.Version(v.Major, v.Minor, Math.Max(0, v.Build));
    }

    public static UpdateInfo Check() {
      return new UpdateInfo {
        Latest = Parse(AppSettingsStore.Get("LatestVersion")),
        Url = AppSettingsStore.Get("UpdateUrl").Trim(),
        Notes = AppSettingsStore.Get("UpdateNotes").Trim(),
        Mandatory = AppSettingsStore.Get("UpdateMandatory") == "1"
      };
    }

    // Installers (exe/msi) are downloaded and launched; any other link is
    // opened as it is.
    public static bool Start(UpdateInfo info, IWin32Window owner) {
      Uri uri;
      if (!Uri.TryCreate(info.Url, UriKind.Absolute, out uri)) {
        MessageDialog.Show("رابط التحديث غير صحيح، راجع مدير النظام" + Environment.NewLine + info.Url,
          "التحديث", MessageBoxButtons.OK, MessageBoxIcon.Error);
        return false;
      }
      // Only file links and http-style links are checked for an extension; the scheme test also
      // matches https. AbsolutePath leaves out any query string, so a query does not change the
      // extension.
      string type = uri.IsFile || uri.Scheme.StartsWith("http")
        ? Path.GetExtension(uri.AbsolutePath).ToLowerInvariant() : "";
      if (type != ".exe" && type != ".msi") {
        try { Process.Start(info.Url); } catch (Exception ex) {
          MessageDialog.Show("تعذر فتح رابط التحديث" + Environment.NewLine + ex.Message,
            "التحديث", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        // Opening a link returns false, because nothing was installed.
        return false;
      }
      // The saved file is named from the version and the extension, for example OBDAREN_2.1.0.exe.
      using (var dialog = new DownloadDialog(uri, "OBDAREN_" + info.Latest + type)) {
        if (dialog.ShowDialog(owner) != DialogResult.OK) return false;
        try {
          var start = new ProcessStartInfo(dialog.SavedFile);
          // Setup arguments go only to .exe installers; an .msi is started with no arguments.
          if (type == ".exe") start.Arguments = SetupArguments;
          Process.Start(start);
          return true;
        } catch (Exception ex) {
          MessageDialog.Show("تم تحميل التحديث لكن تعذر تشغيله:" + Environment.NewLine + dialog.SavedFile + Environment.NewLine + ex.Message,
            "التحديث", MessageBoxButtons.OK, MessageBoxIcon.Error);
          return false;
        }
      }
    }
  }

  public class UpdateDialog : AppDialog {
    public UpdateDialog(UpdateInfo info) : base("تحديث البرنامج", 480, 300) {
      AddLabel("يتوفر اصدار جديد من البرنامج", 18, 26);
      AddLabel("الاصدار الحالي: " + Updates.CurrentVersion + "          الاصدار الجديد: " + info.Latest,
        48, 24, true);
      var notes = new Label {
        Text = info.Notes == "" ? "" : "ما الجديد:" + Environment.NewLine + info.Notes,
        Location = new System.Drawing.Point(20, 84), Size = new System.Drawing.Size(440, 112),
        Font = Theme.Font(10), ForeColor = Theme.Text, BackColor = System.Drawing.Color.Transparent
      };
      Controls.Add(notes);
      if (info.Mandatory) {
        var warn = AddLabel("هذا التحديث اجباري: لا يمكن استخدام البرنامج قبل تثبيته", 200, 24, true);
        warn.ForeColor = Theme.Danger;
        // Without the control box the title bar offers no close button. The other button then
        // reads as closing the program and still returns Cancel.
        ControlBox = false;
      }
      Button update = Theme.MakeButton("تحديث الان", ButtonKind.Primary, 150);
      update.Location = new System.Drawing.Point(20, 240);
      update.DialogResult = DialogResult.OK;
      Controls.Add(update);
      AcceptButton = update;
      Button later = Theme.MakeButton(info.Mandatory ? "اغلاق البرنامج" : "لاحقا", ButtonKind.Neutral, 150);
      later.Location = new System.Drawing.Point(180, 240);
      later.DialogResult = DialogResult.Cancel;
      Controls.Add(later);
      CancelButton = later;
    }
  }
}
