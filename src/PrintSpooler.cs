/*
 * Reads printer and queue state from the Windows spooler through winspool.drv and turns the status
 * bits into user-facing messages. Each public query opens its own printer handle and closes it in
 * a finally block. Look takes a job-id snapshot from JobIds, a document name and an optional known
 * id, and Pick uses them to find the new job; Describe, DescribeJob and IsPrinted interpret the
 * flags it returns, and Cancel deletes a job. Printers or queues that cannot be read come back as
 * default objects with Found or Readable false, not as exceptions.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace OBDAREN {
  public class PrinterInfo {
    /// <summary>
    /// False when the printer could not be opened; Status and Attributes are then 0.
    /// </summary>
    public bool Found;
    public uint Status;
    public uint Attributes;
  }

  public class QueueJob {
    public int Id;
    public string Document;
    public uint Status;
    public int TotalPages;
    public int PagesPrinted;
  }

  public class QueueLook {
    /// <summary>
    /// True only when the job list was read; Job and the printer fields stay default otherwise.
    /// </summary>
    public bool Readable;
    public QueueJob Job; // the new document's job, null until the driver queued it
    public uint PrinterStatus;
    public uint PrinterAttributes;
  }

  // What the spooler knows about a printer and its queue: out of paper,
  // offline, paused, in error, and the state of each queued job.
  public static class PrintSpooler {
    /// <summary>
    /// Printer status bits from the PRINTER_INFO_2 Status field; several can be set at once.
    /// </summary>
    public const uint PrinterPaused = 0x00000001;
    public const uint PrinterError = 0x00000002;
    public const uint PrinterPaperJam = 0x00000008;
    public const uint PrinterPaperOut = 0x00000010;
    public const uint PrinterManualFeed = 0x00000020;
    public const uint PrinterPaperProblem = 0x00000040;
    public const uint PrinterOffline = 0x00000080;
    public const uint PrinterOutputBinFull = 0x00000800;
    public const uint PrinterNotAvailable = 0x00001000;
    public const uint PrinterNoToner = 0x00040000;
    public const uint PrinterUserIntervention = 0x00100000;
    public const uint PrinterOutOfMemory = 0x00200000;
    public const uint PrinterDoorOpen = 0x00400000;
    public const uint PrinterServerUnknown = 0x00800000;
    public const uint AttributeWorkOffline = 0x00000400;
    public const uint JobPaused = 0x00000001;
    public const uint JobError = 0x00000002;
    public const uint JobDeleting = 0x00000004;
    public const uint JobSpooling = 0x00000008;
    public const uint JobPrinting = 0x00000010;
    public const uint JobOffline = 0x00000020;
    public const uint JobPaperOut = 0x00000040;
    public const uint JobPrinted = 0x00000080;
    public const uint JobDeleted = 0x00000100;
    public const uint JobBlocked = 0x00000200;
    public const uint JobUserIntervention = 0x00000400;
    public const uint JobComplete = 0x00001000;
    const int JobControlDelete = 5;

    /// <summary>
    /// Field order and types must match the native PRINTER_INFO_2 layout, because
    /// Marshal.PtrToStructure reads it straight from the spooler's buffer.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    struct PRINTER_INFO_2 {
      public IntPtr pServerName, pPrinterName, pShareName, pPortName, pDriverName, pComment, pLocation;
      public IntPtr pDevMode, pSepFile, pPrintProcessor, pDatatype, pParameters, pSecurityDescriptor;
      public uint Attributes, Priority, DefaultPriority, StartTime, UntilTime, Status, cJobs, AveragePPM;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    struct JOB_INFO_1 {
      public uint JobId;
      public IntPtr pPrinterName, pMachineName, pUserName, pDocument, pDatatype, pStatus;
      public uint Status, Priority, Position, TotalPages, PagesPrinted;
      public ushort Year, Month, DayOfWeek, Day, Hour, Minute, Second, Milliseconds;
    }

    [DllImport("winspool.drv", SetLastError = true, CharSet = CharSet.Unicode)]
    static extern bool OpenPrinter(string printerName, out IntPtr handle, IntPtr defaults);
    [DllImport("winspool.drv", SetLastError = true)]
    static extern bool ClosePrinter(IntPtr handle);
    [DllImport("winspool.drv", SetLastError = true, CharSet = CharSet.Unicode)]
    static extern bool GetPrinter(IntPtr handle, int level, IntPtr buffer, int size, out int needed);
    [DllImport("winspool.drv", SetLastError = true, CharSet = CharSet.Unicode)]
    static extern bool EnumJobs(IntPtr handle, int first, int count, int level, IntPtr buffer, int size, out int needed, out int returned);
    [DllImport("winspool.drv", SetLastError = true, CharSet = CharSet.Unicode)]
    static extern bool SetJob(IntPtr handle, int jobId, int level, IntPtr job, int command);

    /// <summary>
    /// The first matching check wins, so the order sets priority: a status with both PaperOut and
    /// Offline reports missing paper. The WorkOffline attribute also counts as offline. Returns
    /// null when none of the listed bits is set.
    /// </summary>
    public static string Describe(uint status, uint attributes) {
      if ((status & PrinterPaperJam) != 0) return "الورق عالق في الطابعة.";
      if ((status & (PrinterPaperOut | PrinterPaperProblem)) != 0) return "لا يوجد ورق في الطابعة.";
      if ((status & PrinterDoorOpen) != 0) return "غطاء الطابعة مفتوح.";
      if ((status & PrinterNoToner) != 0) return "الحبر فارغ في الطابعة.";
      if ((status & PrinterOutputBinFull) != 0) return "درج خروج الورق ممتلئ.";
      if ((status & PrinterManualFeed) != 0) return "الطابعة تنتظر ادخال الورق يدويا.";
      if ((status & (PrinterOffline | PrinterNotAvailable | PrinterServerUnknown)) != 0 || (attributes & AttributeWorkOffline) != 0)
        return "الطابعة غير متصلة او مطفأة.";
      if ((status & PrinterPaused) != 0) return "الطباعة متوقفة مؤقتا على هذه الطابعة.";
      if ((status & PrinterUserIntervention) != 0) return "الطابعة تحتاج الى تدخل المستخدم.";
      if ((status & (PrinterError | PrinterOutOfMemory)) != 0) return "الطابعة في حالة خطأ.";
      return null;
    }

    /// <summary>
    /// The same first-match rule applies to a job. Null means there is nothing to report, which
    /// includes a job that is printing or already printed.
    /// </summary>
    public static string DescribeJob(uint status) {
      if ((status & JobPaperOut) != 0) return "لا يوجد ورق في الطابعة.";
      if ((status & JobOffline) != 0) return "الطابعة غير متصلة او مطفأة.";
      if ((status & JobUserIntervention) != 0) return "الطابعة تحتاج الى تدخل المستخدم.";
      if ((status & JobBlocked) != 0) return "الطابعة لا تستطيع طباعة هذا المستند.";
      if ((status & JobError) != 0) return "حدث خطأ في الطابعة اثناء الطباعة.";
      if ((status & JobPaused) != 0) return "الطباعة متوقفة مؤقتا.";
      return null;
    }

    public static bool IsPrinted(uint status) {
      return (status & (JobPrinted | JobComplete)) != 0;
    }

    public static PrinterInfo Read(string printer) {
      var info = new PrinterInfo();
      IntPtr handle;
      if (!Open(printer, out handle)) return info;
      try {
        info.Found = true;
        // Found stays true even if the status read fails; both values are then 0.
        ReadStatus(handle, out info.Status, out info.Attributes);
      } finally { ClosePrinter(handle); }
      return info;
    }

    public static HashSet<int> JobIds(string printer) {
      var ids = new HashSet<int>();
      IntPtr handle;
      if (!Open(printer, out handle)) return ids;
      try {
        List<QueueJob> jobs = ReadJobs(handle);
        // A failed queue read gives the same empty set as an empty queue.
        if (jobs != null) foreach (QueueJob j in jobs) ids.Add(j.Id);
      } finally { ClosePrinter(handle); }
      return ids;
    }

    public static QueueLook Look(string printer, HashSet<int> before, string documentName, int knownId) {
      var look = new QueueLook();
      IntPtr handle;
      if (!Open(printer, out handle)) return look;
      try {
        List<QueueJob> jobs = ReadJobs(handle);
        // An unreadable queue returns before the printer status is read, so PrinterStatus is only
        // set when Readable is true.
        if (jobs == null) return look;
        look.Readable = true;
        ReadStatus(handle, out look.PrinterStatus, out look.PrinterAttributes);
        look.Job = Pick(jobs, before, documentName, knownId);
      } finally { ClosePrinter(handle); }
      return look;
    }

    // With a known job id only that job is taken; otherwise the newest job
    // carrying our document name, or the newest job that appeared after the
    // snapshot was taken.
    public static QueueJob Pick(List<QueueJob> jobs, HashSet<int> before, string documentName, int knownId) {
      // named tracks the highest id whose document name matches, and others tracks the highest new
      // id of any name.
      QueueJob named = null, others = null;
      foreach (QueueJob j in jobs) {
        // With a known id, only that id matters. If it is gone from the queue, the loop ends with
        // both candidates null and Pick returns null.
        if (knownId != 0) {
          if (j.Id == knownId) return j;
          continue;
        }
        // A null snapshot treats every job as new. Example: with before {4,7}, jobs 4, 7, 9
        // "Report" and 10 "Other", and documentName "Report", Pick returns job 9, not the newer
        // 10.
        if (before != null && before.Contains(j.Id)) continue;
        if (others == null || j.Id > others.Id) others = j;
        if (j.Document == documentName && (named == null || j.Id > named.Id)) named = j;
      }
      return named ?? others;
    }

    public static bool Cancel(string printer, int jobId) {
      // Id 0 is refused without opening the printer; Pick callers also use 0 for no known id.
      if (jobId == 0) return false;
      IntPtr handle;
      if (!Open(printer, out handle)) return false;
      try {
        // Level 0 with a null buffer sends only the delete command, and the result tells whether
        // the spooler accepted it.
        return SetJob(handle, jobId, 0, IntPtr.Zero, JobControlDelete);
      } finally { ClosePrinter(handle); }
    }

    static bool Open(string printer, out IntPtr handle) {
      handle = IntPtr.Zero;
      try {
        // A blank name, a failed call and a zero handle all count as failure. An exception from
        // the call also yields false, so callers need no try block of their own.
        return !string.IsNullOrWhiteSpace(printer) && OpenPrinter(printer, out handle, IntPtr.Zero) && handle != IntPtr.Zero;
      } catch (Exception) { return false; }
    }

    static void ReadStatus(IntPtr handle, out uint status, out uint attributes) {
      status = 0;
      attributes = 0;
      int needed;
      // This first call passes no buffer only to learn the needed size, so its return value is
      // ignored.
      GetPrinter(handle, 2, IntPtr.Zero, 0, out needed);
      // If no size was reported, status and attributes stay 0.
      if (needed <= 0) return;
      IntPtr buffer = Marshal.AllocHGlobal(needed);
      try {
        if (!GetPrinter(handle, 2, buffer, needed, out needed)) return;
        var info = (PRINTER_INFO_2)Marshal.PtrToStructure(buffer, typeof(PRINTER_INFO_2));
        status = info.Status;
        attributes = info.Attributes;
      } finally { Marshal.FreeHGlobal(buffer); }
    }

    // Returns null when the queue cannot be read, so a failure is not
    // mistaken for an empty queue.
    static List<QueueJob> ReadJobs(IntPtr handle) {
      var jobs = new List<QueueJob>();
      int needed, returned;
      // A success with no buffer is treated as an empty queue. Otherwise the code only goes on
      // with error 122 and a positive size, and any other failure returns null. At most 256 jobs
      // are requested.
      if (EnumJobs(handle, 0, 256, 1, IntPtr.Zero, 0, out needed, out returned)) return jobs;
      if (Marshal.GetLastWin32Error() != 122 || needed <= 0) return null;
      IntPtr buffer = Marshal.AllocHGlobal(needed);
      try {
        if (!EnumJobs(handle, 0, 256, 1, buffer, needed, out needed, out returned)) return null;
        // Entries sit back to back from the start of the buffer, so entry i is at i times the
        // struct size.
        int size = Marshal.SizeOf(typeof(JOB_INFO_1));
        for (int i = 0; i < returned; i++) {
          var job = (JOB_INFO_1)Marshal.PtrToStructure(IntPtr.Add(buffer, i * size), typeof(JOB_INFO_1));
          // The document text is copied into a managed string here, before the buffer is freed.
          jobs.Add(new QueueJob {
            Id = (int)job.JobId,
            Document = job.pDocument == IntPtr.Zero ? "" : Marshal.PtrToStringUni(job.pDocument),
            Status = job.Status,
            TotalPages = (int)job.TotalPages,
            PagesPrinted = (int)job.PagesPrinted
          });
        }
      } finally { Marshal.FreeHGlobal(buffer); }
      return jobs;
    }
  }
}
