/* Stands in for the Windows print spooler (winspool.drv) under Mono, over CUPS.
 * Mono loads libwinspool.drv.so from beside OBDAREN.exe for DllImport("winspool.drv").
 * Only the five calls src/PrintSpooler.cs declares: OpenPrinter, ClosePrinter,
 * GetPrinter (level 2), EnumJobs (level 1) and SetJob (JOB_CONTROL_DELETE).
 * Strings are UTF-16; structures are laid out as on 64-bit Windows. Mono's
 * SetLastError reads errno after the call, so failures set errno to the Win32 code.
 * A CUPS destination is a printer; its jobs not yet completed (and those completed in the
 * last seconds, as printed) are its queue.
 * Build: gcc -shared -fPIC -O2 -o libwinspool.drv.so winspool.c -lcups */
#include <cups/cups.h>
#include <errno.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

typedef int BOOL;
typedef uint16_t WCHAR;

typedef struct {
  WCHAR *pServerName, *pPrinterName, *pShareName, *pPortName, *pDriverName, *pComment, *pLocation;
  void *pDevMode;
  WCHAR *pSepFile, *pPrintProcessor, *pDatatype, *pParameters;
  void *pSecurityDescriptor;
  uint32_t Attributes, Priority, DefaultPriority, StartTime, UntilTime, Status, cJobs, AveragePPM;
} PRINTER_INFO_2;

typedef struct {
  uint16_t wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds;
} SYSTEMTIME;

typedef struct {
  uint32_t JobId;
  WCHAR *pPrinterName, *pMachineName, *pUserName, *pDocument, *pDatatype, *pStatus;
  uint32_t Status, Priority, Position, TotalPages, PagesPrinted;
  SYSTEMTIME Submitted;
} JOB_INFO_1;

_Static_assert(sizeof(PRINTER_INFO_2) == 136, "PRINTER_INFO_2 as on 64-bit Windows");
_Static_assert(sizeof(JOB_INFO_1) == 96, "JOB_INFO_1 as on 64-bit Windows");

#define ERROR_INVALID_HANDLE 6
#define ERROR_NOT_ENOUGH_MEMORY 8
#define ERROR_NOT_SUPPORTED 50
#define ERROR_INVALID_PARAMETER 87
#define ERROR_INSUFFICIENT_BUFFER 122
#define ERROR_INVALID_LEVEL 124
#define ERROR_INVALID_PRINTER_NAME 1801
#define RPC_S_SERVER_UNAVAILABLE 1722
#define JOB_CONTROL_DELETE 5

#define PRINTER_STATUS_PAUSED 0x00000001
#define PRINTER_STATUS_ERROR 0x00000002
#define PRINTER_STATUS_PAPER_JAM 0x00000008
#define PRINTER_STATUS_PAPER_OUT 0x00000010
#define PRINTER_STATUS_PAPER_PROBLEM 0x00000040
#define PRINTER_STATUS_OFFLINE 0x00000080
#define PRINTER_STATUS_PRINTING 0x00000400
#define PRINTER_STATUS_OUTPUT_BIN_FULL 0x00000800
#define PRINTER_STATUS_NOT_AVAILABLE 0x00001000
#define PRINTER_STATUS_TONER_LOW 0x00020000
#define PRINTER_STATUS_NO_TONER 0x00040000
#define PRINTER_STATUS_USER_INTERVENTION 0x00100000
#define PRINTER_STATUS_OUT_OF_MEMORY 0x00200000
#define PRINTER_STATUS_DOOR_OPEN 0x00400000
#define PRINTER_ATTRIBUTE_DEFAULT 0x00000004
#define PRINTER_ATTRIBUTE_SHARED 0x00000008
#define PRINTER_ATTRIBUTE_NETWORK 0x00000010
#define PRINTER_ATTRIBUTE_LOCAL 0x00000040
#define JOB_STATUS_PAUSED 0x00000001
#define JOB_STATUS_ERROR 0x00000002
#define JOB_STATUS_SPOOLING 0x00000008
#define JOB_STATUS_PRINTING 0x00000010
#define JOB_STATUS_PRINTED 0x00000080

#define HANDLE_MAGIC 0x57535055u

typedef struct {
  uint32_t magic;
  char name[256]; /* the CUPS queue, without an instance */
} printer_handle;

/* printer-state-reasons keywords (less -error/-warning) and the Status bit each gives */
static const struct { const char *reason; uint32_t status; } reason_map[] = {
  {"paused", PRINTER_STATUS_PAUSED},
  {"moving-to-paused", PRINTER_STATUS_PAUSED},
  {"media-empty", PRINTER_STATUS_PAPER_OUT},
  {"media-needed", PRINTER_STATUS_PAPER_OUT},
  {"media-jam", PRINTER_STATUS_PAPER_JAM},
  {"input-tray-missing", PRINTER_STATUS_PAPER_PROBLEM},
  {"offline", PRINTER_STATUS_OFFLINE},
  {"timed-out", PRINTER_STATUS_OFFLINE},
  {"shutdown", PRINTER_STATUS_NOT_AVAILABLE},
  {"output-area-full", PRINTER_STATUS_OUTPUT_BIN_FULL},
  {"toner-low", PRINTER_STATUS_TONER_LOW},
  {"marker-supply-low", PRINTER_STATUS_TONER_LOW},
  {"toner-empty", PRINTER_STATUS_NO_TONER},
  {"marker-supply-empty", PRINTER_STATUS_NO_TONER},
  {"door-open", PRINTER_STATUS_DOOR_OPEN},
  {"cover-open", PRINTER_STATUS_DOOR_OPEN},
  {"interlock-open", PRINTER_STATUS_DOOR_OPEN},
  {"spool-area-full", PRINTER_STATUS_OUT_OF_MEMORY},
  {"marker-waste-full", PRINTER_STATUS_USER_INTERVENTION},
};

static BOOL fail(int code) {
  errno = code;
  return 0;
}

static printer_handle *handle_of(void *h) {
  printer_handle *p = h;
  return p && p->magic == HANDLE_MAGIC ? p : NULL;
}

/* UTF-16 to UTF-8 (unpaired surrogates become U+FFFD) */
static char *to_utf8(const WCHAR *s) {
  size_t n = 0;
  while (s[n]) n++;
  char *out = malloc(n * 3 + 1), *o = out;
  if (!out) return NULL;
  for (size_t i = 0; i < n; i++) {
    uint32_t c = s[i];
    if (c >= 0xD800 && c < 0xDC00 && i + 1 < n && s[i + 1] >= 0xDC00 && s[i + 1] < 0xE000)
      c = 0x10000 + ((c - 0xD800) << 10) + (s[++i] - 0xDC00);
    else if (c >= 0xD800 && c < 0xE000) c = 0xFFFD;
    if (c < 0x80) *o++ = (char)c;
    else if (c < 0x800) { *o++ = (char)(0xC0 | c >> 6); *o++ = (char)(0x80 | (c & 0x3F)); }
    else if (c < 0x10000) { *o++ = (char)(0xE0 | c >> 12); *o++ = (char)(0x80 | (c >> 6 & 0x3F)); *o++ = (char)(0x80 | (c & 0x3F)); }
    else { *o++ = (char)(0xF0 | c >> 18); *o++ = (char)(0x80 | (c >> 12 & 0x3F)); *o++ = (char)(0x80 | (c >> 6 & 0x3F)); *o++ = (char)(0x80 | (c & 0x3F)); }
  }
  *o = 0;
  return out;
}

/* Decodes one UTF-8 code point, advancing *s; malformed bytes become U+FFFD */
static uint32_t next_code_point(const unsigned char **s) {
  const unsigned char *p = *s;
  uint32_t c = *p++;
  int more = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
  if (c < 0x80 || !more) { *s = p; return c < 0x80 ? c : 0xFFFD; }
  c &= 0x7F >> (more + 1);
  for (; more; more--, p++) {
    if ((*p & 0xC0) != 0x80) { *s = p; return 0xFFFD; }
    c = c << 6 | (*p & 0x3F);
  }
  *s = p;
  return c;
}

/* Lays structures at the start of the caller's buffer and their strings after
 * them; with no room it only counts the bytes needed. */
typedef struct {
  char *buf;
  size_t size, used;
} packer;

static WCHAR *pack(packer *pk, const char *s) {
  if (!s) return NULL;
  size_t units = 1;
  for (const unsigned char *p = (const unsigned char *)s; *p;) units += next_code_point(&p) >= 0x10000 ? 2 : 1;
  size_t start = pk->used;
  pk->used += units * sizeof(WCHAR);
  if (!pk->buf || pk->used > pk->size) return NULL;
  WCHAR *out = (WCHAR *)(pk->buf + start), *o = out;
  for (const unsigned char *p = (const unsigned char *)s; *p;) {
    uint32_t c = next_code_point(&p);
    if (c >= 0x10000) { c -= 0x10000; *o++ = (WCHAR)(0xD800 + (c >> 10)); *o++ = (WCHAR)(0xDC00 + (c & 0x3FF)); }
    else *o++ = (WCHAR)c;
  }
  *o = 0;
  return out;
}

static ipp_t *ask(ipp_op_t op, const char *queue, const char **attrs, int nattrs, const char *which, int limit) {
  char uri[HTTP_MAX_URI];
  httpAssembleURIf(HTTP_URI_CODING_ALL, uri, sizeof(uri), "ipp", NULL, "localhost", ippPort(), "/printers/%s", queue);
  ipp_t *req = ippNewRequest(op);
  ippAddString(req, IPP_TAG_OPERATION, IPP_TAG_URI, "printer-uri", NULL, uri);
  ippAddString(req, IPP_TAG_OPERATION, IPP_TAG_NAME, "requesting-user-name", NULL, cupsUser());
  if (which) ippAddString(req, IPP_TAG_OPERATION, IPP_TAG_KEYWORD, "which-jobs", NULL, which);
  if (limit) ippAddInteger(req, IPP_TAG_OPERATION, IPP_TAG_INTEGER, "limit", limit);
  ippAddStrings(req, IPP_TAG_OPERATION, IPP_TAG_KEYWORD, "requested-attributes", nattrs, NULL, attrs);
  ipp_t *resp = cupsDoRequest(CUPS_HTTP_DEFAULT, req, "/");
  if (resp && cupsLastError() <= IPP_STATUS_OK_CONFLICTING) return resp;
  ippDelete(resp);
  return NULL;
}

static int spooler_error(void) {
  ipp_status_t s = cupsLastError();
  return s == IPP_STATUS_ERROR_NOT_FOUND ? ERROR_INVALID_PRINTER_NAME : RPC_S_SERVER_UNAVAILABLE;
}

static const char *text(ipp_t *resp, const char *name) {
  ipp_attribute_t *a = ippFindAttribute(resp, name, IPP_TAG_ZERO);
  return a ? ippGetString(a, 0, NULL) : NULL;
}

static int number(ipp_t *resp, const char *name, int otherwise) {
  ipp_attribute_t *a = ippFindAttribute(resp, name, IPP_TAG_ZERO);
  if (!a) return otherwise;
  ipp_tag_t t = ippGetValueTag(a);
  if (t == IPP_TAG_BOOLEAN) return ippGetBoolean(a, 0);
  return t == IPP_TAG_INTEGER || t == IPP_TAG_ENUM ? ippGetInteger(a, 0) : otherwise;
}

BOOL OpenPrinter(const WCHAR *printerName, void **handle, void *defaults) {
  (void)defaults;
  if (!handle) return fail(ERROR_INVALID_PARAMETER);
  *handle = NULL;
  if (!printerName || !printerName[0]) return fail(ERROR_INVALID_PRINTER_NAME);
  char *name = to_utf8(printerName);
  if (!name) return fail(ERROR_NOT_ENOUGH_MEMORY);
  char *slash = strchr(name, '/');            /* an lpoptions instance prints on its queue */
  if (slash) *slash = 0;
  if (strlen(name) >= sizeof(((printer_handle *)0)->name)) { free(name); return fail(ERROR_INVALID_PRINTER_NAME); }
  static const char *attrs[] = {"printer-name"};
  ipp_t *resp = ask(IPP_OP_GET_PRINTER_ATTRIBUTES, name, attrs, 1, NULL, 0);
  if (!resp) { free(name); return fail(spooler_error()); }
  ippDelete(resp);
  printer_handle *p = calloc(1, sizeof(*p));
  if (!p) { free(name); return fail(ERROR_NOT_ENOUGH_MEMORY); }
  p->magic = HANDLE_MAGIC;
  strcpy(p->name, name);
  free(name);
  *handle = p;
  return 1;
}

BOOL ClosePrinter(void *handle) {
  printer_handle *p = handle_of(handle);
  if (!p) return fail(ERROR_INVALID_HANDLE);
  p->magic = 0;
  free(p);
  return 1;
}

static uint32_t printer_status(ipp_t *resp) {
  uint32_t status = 0;
  int state = number(resp, "printer-state", IPP_PSTATE_IDLE);
  if (state == IPP_PSTATE_STOPPED) status |= PRINTER_STATUS_PAUSED;
  else if (state == IPP_PSTATE_PROCESSING) status |= PRINTER_STATUS_PRINTING;
  if (!number(resp, "printer-is-accepting-jobs", 1)) status |= PRINTER_STATUS_NOT_AVAILABLE;
  ipp_attribute_t *a = ippFindAttribute(resp, "printer-state-reasons", IPP_TAG_ZERO);
  for (int i = 0, n = a ? ippGetCount(a) : 0; i < n; i++) {
    char reason[128];
    strncpy(reason, ippGetString(a, i, NULL), sizeof(reason) - 1);
    reason[sizeof(reason) - 1] = 0;
    size_t len = strlen(reason);
    if (len > 7 && !strcmp(reason + len - 7, "-report")) {   /* informational, but backends say offline so */
      if (strcmp(reason, "offline-report")) continue;
      reason[len - 7] = 0;
    }
    int is_error = len > 6 && !strcmp(reason + len - 6, "-error");
    if (is_error) reason[len - 6] = 0;
    else if (len > 8 && !strcmp(reason + len - 8, "-warning")) reason[len - 8] = 0;
    int known = 0;
    for (size_t k = 0; k < sizeof(reason_map) / sizeof(reason_map[0]); k++)
      if (!strcmp(reason, reason_map[k].reason)) { status |= reason_map[k].status; known = 1; }
    if (!known && is_error) status |= PRINTER_STATUS_ERROR;
  }
  return status;
}

BOOL GetPrinter(void *handle, int level, void *buffer, int size, int *needed) {
  printer_handle *p = handle_of(handle);
  if (!p) return fail(ERROR_INVALID_HANDLE);
  if (level != 2) return fail(ERROR_INVALID_LEVEL);
  if (!needed || size < 0) return fail(ERROR_INVALID_PARAMETER);
  static const char *attrs[] = {"printer-name", "printer-state", "printer-state-reasons", "printer-is-accepting-jobs",
                                "printer-is-shared", "printer-type", "device-uri", "printer-make-and-model",
                                "printer-info", "printer-location", "queued-job-count"};
  ipp_t *resp = ask(IPP_OP_GET_PRINTER_ATTRIBUTES, p->name, attrs, (int)(sizeof(attrs) / sizeof(attrs[0])), NULL, 0);
  if (!resp) return fail(spooler_error());

  PRINTER_INFO_2 info;
  memset(&info, 0, sizeof(info));
  int type = number(resp, "printer-type", 0);
  int shared = number(resp, "printer-is-shared", 0);
  packer pk = {NULL, 0, sizeof(info)};
  for (int pass = 0; pass < 2; pass++) {
    info.pPrinterName = pack(&pk, p->name);
    info.pShareName = pack(&pk, shared ? p->name : NULL);
    info.pPortName = pack(&pk, text(resp, "device-uri"));
    info.pDriverName = pack(&pk, text(resp, "printer-make-and-model"));
    info.pComment = pack(&pk, text(resp, "printer-info"));
    info.pLocation = pack(&pk, text(resp, "printer-location"));
    *needed = (int)pk.used;
    if (pass || !buffer || (size_t)size < pk.used) break;
    pk = (packer){buffer, (size_t)size, sizeof(info)};
  }
  if (!pk.buf) { ippDelete(resp); return fail(ERROR_INSUFFICIENT_BUFFER); }
  info.Attributes = (type & CUPS_PRINTER_DEFAULT ? PRINTER_ATTRIBUTE_DEFAULT : 0)
                    | (shared ? PRINTER_ATTRIBUTE_SHARED : 0)
                    | (type & CUPS_PRINTER_REMOTE ? PRINTER_ATTRIBUTE_NETWORK : PRINTER_ATTRIBUTE_LOCAL);
  info.Priority = 1;
  info.Status = printer_status(resp);
  info.cJobs = (uint32_t)number(resp, "queued-job-count", 0);
  memcpy(buffer, &info, sizeof(info));
  ippDelete(resp);
  return 1;
}

/* A job CUPS finished this many seconds ago still shows, as printed: the Windows spooler
 * shows a printed job before it deletes it, and a PDF queue finishes within milliseconds. */
#define PRINTED_SHOWN_SECONDS 2

typedef struct {
  int id, state, priority, impressions, done;
  uint32_t reasons;
  time_t created, completed;
  const char *title, *user, *host, *format;
} job_t;

typedef struct {
  job_t *items;
  int n, cap;
} job_list;

static uint32_t job_status(const job_t *j) {
  uint32_t status = j->reasons;
  if (j->state == IPP_JSTATE_HELD || j->state == IPP_JSTATE_STOPPED) status |= JOB_STATUS_PAUSED;
  else if (j->state == IPP_JSTATE_PROCESSING) status |= JOB_STATUS_PRINTING;
  else if (j->state == IPP_JSTATE_COMPLETED) status |= JOB_STATUS_PRINTED;
  return status;
}

/* Adds the jobs of a Get-Jobs answer (completed ones only when finished since `since`) */
static int collect(ipp_t *resp, job_list *list, time_t since) {
  ipp_attribute_t *a = ippFirstAttribute(resp);
  while (a) {
    while (a && ippGetGroupTag(a) != IPP_TAG_JOB) a = ippNextAttribute(resp);
    if (!a) break;
    job_t j = {0};
    j.impressions = j.done = -1;
    for (; a && ippGetGroupTag(a) == IPP_TAG_JOB; a = ippNextAttribute(resp)) {
      const char *name = ippGetName(a);
      if (!name) break;
      if (!strcmp(name, "job-id")) j.id = ippGetInteger(a, 0);
      else if (!strcmp(name, "job-state")) j.state = ippGetInteger(a, 0);
      else if (!strcmp(name, "job-priority")) j.priority = ippGetInteger(a, 0);
      else if (!strcmp(name, "job-impressions")) j.impressions = ippGetInteger(a, 0);
      else if (!strcmp(name, "job-impressions-completed")) j.done = ippGetInteger(a, 0);
      else if (!strcmp(name, "job-media-sheets-completed") && j.done < 0) j.done = ippGetInteger(a, 0);
      else if (!strcmp(name, "time-at-creation")) j.created = ippGetInteger(a, 0);
      else if (!strcmp(name, "time-at-completed") && ippGetValueTag(a) == IPP_TAG_INTEGER) j.completed = ippGetInteger(a, 0);
      else if (!strcmp(name, "job-name")) j.title = ippGetString(a, 0, NULL);
      else if (!strcmp(name, "job-originating-user-name")) j.user = ippGetString(a, 0, NULL);
      else if (!strcmp(name, "job-originating-host-name")) j.host = ippGetString(a, 0, NULL);
      else if (!strcmp(name, "document-format")) j.format = ippGetString(a, 0, NULL);
      else if (!strcmp(name, "job-state-reasons"))
        for (int i = 0; i < ippGetCount(a); i++) {
          const char *r = ippGetString(a, i, NULL);
          size_t len = strlen(r);
          if (!strcmp(r, "job-incoming") || !strcmp(r, "job-data-insufficient")) j.reasons |= JOB_STATUS_SPOOLING;
          else if (len > 6 && !strcmp(r + len - 6, "-error")) j.reasons |= JOB_STATUS_ERROR;
        }
    }
    if (j.id <= 0 || (since && (j.state != IPP_JSTATE_COMPLETED || j.completed < since))) continue;
    if (j.state == IPP_JSTATE_COMPLETED) j.reasons = 0;
    if (list->n == list->cap) {
      int cap = list->cap ? list->cap * 2 : 16;
      job_t *more = realloc(list->items, (size_t)cap * sizeof(job_t));
      if (!more) return 0;
      list->items = more;
      list->cap = cap;
    }
    list->items[list->n++] = j;
  }
  return 1;
}

BOOL EnumJobs(void *handle, int first, int count, int level, void *buffer, int size, int *needed, int *returned) {
  printer_handle *p = handle_of(handle);
  if (!p) return fail(ERROR_INVALID_HANDLE);
  if (level != 1) return fail(ERROR_INVALID_LEVEL);
  if (!needed || !returned || first < 0 || count < 0 || size < 0) return fail(ERROR_INVALID_PARAMETER);
  *needed = *returned = 0;
  static const char *attrs[] = {"job-id", "job-name", "job-state", "job-state-reasons", "job-priority",
                                "job-originating-user-name", "job-originating-host-name", "document-format",
                                "job-impressions", "job-impressions-completed", "job-media-sheets-completed",
                                "time-at-creation", "time-at-completed"};
  int nattrs = (int)(sizeof(attrs) / sizeof(attrs[0]));
  ipp_t *active = ask(IPP_OP_GET_JOBS, p->name, attrs, nattrs, "not-completed", 0);
  if (!active) return fail(spooler_error());
  /* CUPS answers the completed jobs newest first */
  ipp_t *done = ask(IPP_OP_GET_JOBS, p->name, attrs, nattrs, "completed", 16);
  job_list jobs = {NULL, 0, 0};
  int ok = collect(active, &jobs, 0) && (!done || collect(done, &jobs, time(NULL) - PRINTED_SHOWN_SECONDS));
  if (!ok) { free(jobs.items); ippDelete(active); ippDelete(done); return fail(ERROR_NOT_ENOUGH_MEMORY); }

  int n = jobs.n;
  int from = first < n ? first : n;
  int take = n - from < count ? n - from : count;
  packer pk = {NULL, 0, (size_t)take * sizeof(JOB_INFO_1)};
  for (int pass = 0; pass < 2; pass++) {
    for (int i = 0; i < take; i++) {
      const job_t *j = &jobs.items[from + i];
      JOB_INFO_1 info;
      memset(&info, 0, sizeof(info));
      info.JobId = (uint32_t)j->id;
      info.pPrinterName = pack(&pk, p->name);
      info.pMachineName = pack(&pk, j->host);
      info.pUserName = pack(&pk, j->user);
      info.pDocument = pack(&pk, j->title ? j->title : "");
      info.pDatatype = pack(&pk, j->format);
      info.Status = job_status(j);
      info.Priority = (uint32_t)j->priority;
      info.Position = (uint32_t)(from + i + 1);
      info.TotalPages = j->impressions > 0 ? (uint32_t)j->impressions : 0;
      info.PagesPrinted = j->done > 0 ? (uint32_t)j->done : 0;
      struct tm tm;
      time_t t = j->created;
      if (gmtime_r(&t, &tm)) {
        info.Submitted = (SYSTEMTIME){(uint16_t)(tm.tm_year + 1900), (uint16_t)(tm.tm_mon + 1), (uint16_t)tm.tm_wday,
                                      (uint16_t)tm.tm_mday, (uint16_t)tm.tm_hour, (uint16_t)tm.tm_min,
                                      (uint16_t)tm.tm_sec, 0};
      }
      if (pk.buf) memcpy(pk.buf + (size_t)i * sizeof(JOB_INFO_1), &info, sizeof(info));
    }
    *needed = (int)pk.used;
    if (pass || !buffer || (size_t)size < pk.used) break;
    pk = (packer){buffer, (size_t)size, (size_t)take * sizeof(JOB_INFO_1)};
  }
  free(jobs.items);
  ippDelete(active);
  ippDelete(done);
  if (take > 0 && !pk.buf) return fail(ERROR_INSUFFICIENT_BUFFER);
  *returned = take;
  return 1;
}

BOOL SetJob(void *handle, int jobId, int level, void *job, int command) {
  (void)job;
  printer_handle *p = handle_of(handle);
  if (!p) return fail(ERROR_INVALID_HANDLE);
  if (level != 0) return fail(ERROR_INVALID_LEVEL);
  if (command != JOB_CONTROL_DELETE) return fail(ERROR_NOT_SUPPORTED);
  if (cupsCancelJob2(CUPS_HTTP_DEFAULT, p->name, jobId, 0) <= IPP_STATUS_OK_CONFLICTING) return 1;
  ipp_status_t s = cupsLastError();
  return fail(s == IPP_STATUS_ERROR_NOT_FOUND || s == IPP_STATUS_ERROR_NOT_POSSIBLE ? ERROR_INVALID_PARAMETER
              : s == IPP_STATUS_ERROR_FORBIDDEN || s == IPP_STATUS_ERROR_NOT_AUTHORIZED ? 5 /* ERROR_ACCESS_DENIED */
              : RPC_S_SERVER_UNAVAILABLE);
}
