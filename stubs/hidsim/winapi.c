/*
 * winapi.c -- part of the stand-in for the Windows HID stack and the USB power sensor
 * (libhidsim.so, built by stubs/Makefile; HID_SICL.dll.config maps hid.dll, setupapi.dll,
 * kernel32.dll and user32.dll onto it, see README "HID stand-in").
 * The Windows entry points HID_SICL calls, written from its callers:
 *   SetupAPI enumeration of the simulated sensors (config.c), HidD_ / HidP_ queries,
 *   CreateFile, FormatMessage and the last-error codes, Register/UnregisterDeviceNotification,
 *   HideCaret and LockWindowUpdate (005's forms),
 *   and a watcher that posts WM_DEVICECHANGE (DBT_DEVNODES_CHANGED) to the program's top-level
 *   windows when the settings change which sensors are present.
 * CreateFile with read/write access opens a handle through Mono (System.IO.MonoIO.Open, so
 * that FileStream accepts it), puts one end of a socket pair behind it and serves the other end
 * from a thread: every 129-byte output report gets one 129-byte input report from the simulated
 * sensor (sensor.c).
 * Strings are 8-bit: Mono marshals Declare Auto strings as ANSI.
 */
#define _GNU_SOURCE
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>
#include <errno.h>
#include <fcntl.h>
#include <unistd.h>
#include <sys/socket.h>
#include <pthread.h>
#include <mono/jit/jit.h>
#include <mono/metadata/appdomain.h>
#include <mono/metadata/assembly.h>
#include <mono/metadata/class.h>
#include <mono/metadata/object.h>
#include <mono/metadata/threads.h>
#include "hidsim.h"

typedef int BOOL;

/* Win32 error codes, set as the last error (Mono reads errno after a Declare call) */
#define ERROR_SUCCESS              0
#define ERROR_FILE_NOT_FOUND       2
#define ERROR_INVALID_HANDLE       6
#define ERROR_GEN_FAILURE          31
#define ERROR_INVALID_PARAMETER    87
#define ERROR_INSUFFICIENT_BUFFER  122
#define ERROR_NO_MORE_ITEMS        259

#define GENERIC_READ   0x80000000u
#define GENERIC_WRITE  0x40000000u
#define HIDP_STATUS_SUCCESS 0x00110000
#define WM_DEVICECHANGE     0x0219
#define DBT_DEVNODES_CHANGED 0x0007

static const unsigned char hid_guid[16] = {     /* {4D1E55B2-F16F-11CF-88CB-001111000030} */
    0xB2, 0x55, 0x1E, 0x4D, 0x6F, 0xF1, 0xCF, 0x11, 0x88, 0xCB, 0x00, 0x11, 0x11, 0x00, 0x00, 0x30 };

static void start_watcher(void);

/* ---- handles: which sensor a handle from CreateFile belongs to ------------------------------ */
#define MAX_HANDLES 4096   /* open handles (files the program has not closed yet) */
static struct { intptr_t h; hidsim_devcfg dev; int used; } handles[MAX_HANDLES];

static void handle_add(intptr_t h, const hidsim_devcfg *d)
{
    int slot = -1;
    for (int i = 0; i < MAX_HANDLES; i++) {
        if (handles[i].used && handles[i].h == h) { slot = i; break; }   /* a reused handle value */
        if (!handles[i].used && slot < 0) slot = i;
    }
    if (slot < 0) slot = (int)(h % MAX_HANDLES);
    handles[slot].h = h; handles[slot].dev = *d; handles[slot].used = 1;
}

static const hidsim_devcfg *handle_dev(intptr_t h)
{
    for (int i = 0; i < MAX_HANDLES; i++)
        if (handles[i].used && handles[i].h == h) return &handles[i].dev;
    return NULL;
}

/* ---- SetupAPI ------------------------------------------------------------------------------ */
typedef struct { int count; char path[HIDSIM_MAX_DEV][192]; } devinfo_set;

typedef struct {            /* SP_DEVICE_INTERFACE_DATA (64-bit layout) */
    int32_t  cbSize;
    unsigned char guid[16];
    int32_t  flags;
    intptr_t reserved;
} sp_device_interface_data;

void HidD_GetHidGuid(unsigned char *guid)
{
    memcpy(guid, hid_guid, 16);
    errno = ERROR_SUCCESS;
}

void *SetupDiGetClassDevs(const unsigned char *guid, void *enumerator, void *hwnd, int flags)
{
    (void)guid; (void)enumerator; (void)hwnd; (void)flags;
    start_watcher();
    hidsim_config cfg;
    hidsim_lock();
    hidsim_config_load(&cfg);
    hidsim_unlock();
    devinfo_set *set = calloc(1, sizeof *set);
    set->count = cfg.count;
    for (int i = 0; i < cfg.count; i++) snprintf(set->path[i], sizeof set->path[i], "%s", cfg.dev[i].path);
    errno = ERROR_SUCCESS;
    return set;
}

BOOL SetupDiEnumDeviceInterfaces(devinfo_set *set, void *devinfo, const unsigned char *guid,
                                 int index, sp_device_interface_data *data)
{
    (void)devinfo;
    if (!set || !data) { errno = ERROR_INVALID_PARAMETER; return 0; }
    if (index < 0 || index >= set->count) { errno = ERROR_NO_MORE_ITEMS; return 0; }
    memcpy(data->guid, guid ? guid : hid_guid, 16);
    data->flags = 1;                         /* SPINT_ACTIVE */
    data->reserved = index + 1;
    errno = ERROR_SUCCESS;
    return 1;
}

/* First call (no buffer) gives RequiredSize; the second writes the path at offset 4. */
BOOL SetupDiGetDeviceInterfaceDetail(devinfo_set *set, sp_device_interface_data *data,
                                     unsigned char *detail, int detailsize, int *required, void *devinfo)
{
    (void)devinfo;
    if (!set || !data || data->reserved < 1 || data->reserved > set->count) { errno = ERROR_INVALID_PARAMETER; return 0; }
    const char *path = set->path[data->reserved - 1];
    int need = 4 + (int)strlen(path) + 1;
    if (required) *required = need;
    if (!detail || detailsize < need) { errno = ERROR_INSUFFICIENT_BUFFER; return 0; }
    memcpy(detail + 4, path, strlen(path) + 1);
    errno = ERROR_SUCCESS;
    return 1;
}

int SetupDiDestroyDeviceInfoList(devinfo_set *set)
{
    free(set);
    errno = ERROR_SUCCESS;
    return 1;
}

/* ---- Mono: open a file so that FileStream accepts the handle ------------------------------- */
static intptr_t mono_open(const char *path, int access /* FileAccess: 1 read, 3 read/write */)
{
    static MonoMethod *open;
    if (!open) {
        MonoClass *k = mono_class_from_name(mono_get_corlib(), "System.IO", "MonoIO");
        void *iter = NULL;
        MonoMethod *m;
        while (k && (m = mono_class_get_methods(k, &iter))) {
            if (strcmp(mono_method_get_name(m), "Open") != 0) continue;
            MonoMethodSignature *sig = mono_method_signature(m);
            void *piter = NULL;
            MonoType *first = mono_signature_get_params(sig, &piter);
            if (mono_signature_get_param_count(sig) == 6 && mono_type_get_type(first) == MONO_TYPE_STRING) { open = m; break; }
        }
        if (!open) return -1;
    }
    int mode = 3 /* FileMode.Open */, share = 3 /* FileShare.ReadWrite */, options = 0, error = 0;
    void *args[6] = { mono_string_new(mono_domain_get(), path), &mode, &access, &share, &options, &error };
    MonoObject *exc = NULL;
    MonoObject *ret = mono_runtime_invoke(open, NULL, args, &exc);
    if (exc || !ret) return -1;
    return *(intptr_t *)mono_object_unbox(ret);
}

/* ---- the sensor behind one read/write handle ------------------------------------------------ */
typedef struct { int fd; char serial[64]; } session;

static int read_full(int fd, unsigned char *b, int n)
{
    int got = 0;
    while (got < n) {
        ssize_t r = read(fd, b + got, n - got);
        if (r < 0 && errno == EINTR) continue;
        if (r <= 0) return 0;               /* 0 once the program closed its handle */
        got += (int)r;
    }
    return 1;
}

static void *serve(void *arg)
{
    session *ss = arg;
    unsigned char out[HIDSIM_REPORT], in[HIDSIM_REPORT];
    while (read_full(ss->fd, out, HIDSIM_REPORT)) {
        hidsim_config cfg;
        hidsim_lock();
        hidsim_config_load(&cfg);
        int found = -1;
        for (int i = 0; i < cfg.count; i++)
            if (strcmp(cfg.dev[i].serial, ss->serial) == 0) found = i;
        if (found >= 0) hidsim_sensor_report(&cfg.dev[found], &cfg, out, in);
        hidsim_unlock();
        if (found < 0) break;               /* the sensor left: no answer, the read fails */
        for (int done = 0; done < HIDSIM_REPORT;) {
            ssize_t w = write(ss->fd, in + done, HIDSIM_REPORT - done);
            if (w < 0 && errno == EINTR) continue;
            if (w <= 0) break;
            done += (int)w;
        }
    }
    close(ss->fd);
    free(ss);
    return NULL;
}

/* A handle Mono opened (so FileStream takes it) whose descriptor is then replaced by one end of
   a SOCK_SEQPACKET socket pair: every write is one report and every read returns one whole
   report.  (A pseudo-terminal was tried first, but this kernel returns at most 64 bytes per
   read from it, which breaks the 129-byte lockstep.)  Mono's handle is the descriptor number. */
static intptr_t open_session(const hidsim_devcfg *dev)
{
    int sv[2];
    if (socketpair(AF_UNIX, SOCK_SEQPACKET | SOCK_CLOEXEC, 0, sv)) return -1;
    intptr_t h = mono_open("/dev/null", 3);
    if (h == -1 || dup3(sv[0], (int)h, O_CLOEXEC) < 0) {
        close(sv[0]); close(sv[1]);
        return -1;
    }
    close(sv[0]);
    session *ss = calloc(1, sizeof *ss);
    ss->fd = sv[1];
    snprintf(ss->serial, sizeof ss->serial, "%s", dev->serial);
    pthread_t th;
    pthread_attr_t a;
    pthread_attr_init(&a);
    pthread_attr_setdetachstate(&a, PTHREAD_CREATE_DETACHED);
    pthread_create(&th, &a, serve, ss);
    pthread_attr_destroy(&a);
    return h;
}

/* ---- kernel32 --------------------------------------------------------------------------------- */
intptr_t CreateFile(const char *name, uint32_t access, int share, void *sa, int disposition,
                    int flags, int template_file)
{
    (void)share; (void)sa; (void)disposition; (void)flags; (void)template_file;
    hidsim_config cfg;
    hidsim_lock();
    hidsim_config_load(&cfg);
    hidsim_unlock();
    int i = hidsim_config_find_path(&cfg, name);
    if (i < 0) { errno = ERROR_FILE_NOT_FOUND; return -1; }
    intptr_t h = (access & (GENERIC_READ | GENERIC_WRITE)) ? open_session(&cfg.dev[i])
                                                           : mono_open("/dev/null", 1);
    if (h == -1) { errno = ERROR_GEN_FAILURE; return -1; }
    hidsim_lock();
    handle_add(h, &cfg.dev[i]);
    hidsim_unlock();
    errno = ERROR_SUCCESS;
    return h;
}

static const struct { int code; const char *text; } messages[] = {
    { ERROR_SUCCESS,             "The operation completed successfully." },
    { ERROR_FILE_NOT_FOUND,      "The system cannot find the file specified." },
    { ERROR_INVALID_HANDLE,      "The handle is invalid." },
    { ERROR_GEN_FAILURE,         "A device attached to the system is not functioning." },
    { ERROR_INVALID_PARAMETER,   "The parameter is incorrect." },
    { ERROR_INSUFFICIENT_BUFFER, "The data area passed to a system call is too small." },
    { ERROR_NO_MORE_ITEMS,       "No more data is available." },
};

/* FORMAT_MESSAGE_FROM_SYSTEM: the text of a code set above, ending in CR LF. */
int FormatMessage(int flags, int64_t *source, int id, int lang, char *buffer, int size, int arguments)
{
    (void)flags; (void)source; (void)lang; (void)arguments;
    for (size_t i = 0; i < sizeof messages / sizeof messages[0]; i++) {
        if (messages[i].code != id) continue;
        int n = snprintf(buffer, size > 0 ? (size_t)size : 0, "%s\r\n", messages[i].text);
        if (n >= size) { errno = ERROR_INSUFFICIENT_BUFFER; return 0; }
        errno = ERROR_SUCCESS;
        return n;
    }
    errno = 317;                             /* ERROR_MR_MID_NOT_FOUND */
    return 0;
}

/* ---- hid.dll ---------------------------------------------------------------------------------- */
typedef struct { int32_t size; uint16_t vid, pid, version; } hidd_attributes;

BOOL HidD_GetAttributes(intptr_t h, hidd_attributes *a)
{
    hidsim_lock();
    const hidsim_devcfg *d = handle_dev(h);
    if (d && a) { a->vid = HIDSIM_VID; a->pid = (uint16_t)d->pid; a->version = 0x0100; }
    hidsim_unlock();
    errno = d ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
    return d != NULL;
}

/* The serial as UTF-16LE, the rest of the buffer NUL. */
BOOL HidD_GetSerialNumberString(intptr_t h, unsigned char *buf, int len)
{
    hidsim_lock();
    const hidsim_devcfg *d = handle_dev(h);
    int ok = d && buf && (int)(2 * strlen(d->serial) + 2) <= len;
    if (ok) {
        memset(buf, 0, len);
        for (size_t i = 0; d->serial[i]; i++) buf[2 * i] = (unsigned char)d->serial[i];
    }
    hidsim_unlock();
    errno = ok ? ERROR_SUCCESS : (d ? ERROR_INSUFFICIENT_BUFFER : ERROR_INVALID_HANDLE);
    return ok;
}

BOOL HidD_GetPreparsedData(intptr_t h, void **data)
{
    hidsim_lock();
    const hidsim_devcfg *d = handle_dev(h);
    if (d) { hidsim_devcfg *copy = malloc(sizeof *copy); *copy = *d; *data = copy; }
    hidsim_unlock();
    errno = d ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
    return d != NULL;
}

BOOL HidD_FreePreparsedData(void *data)
{
    free(data);
    errno = ERROR_SUCCESS;
    return 1;
}

typedef struct {            /* HIDP_CAPS */
    int16_t usage, usage_page, input_len, output_len, feature_len;
    int16_t reserved[17];
    int16_t link_nodes, in_button_caps, in_value_caps, in_data_indices,
            out_button_caps, out_value_caps, out_data_indices,
            feat_button_caps, feat_value_caps, feat_data_indices;
} hidp_caps;

int HidP_GetCaps(void *preparsed, hidp_caps *caps)
{
    if (!preparsed || !caps) return 0xC0110001;   /* HIDP_STATUS_INVALID_PREPARSED_DATA */
    memset(caps, 0, sizeof *caps);
    caps->usage_page = (int16_t)0xFF00;          /* vendor-defined */
    caps->usage = 1;
    caps->input_len = HIDSIM_REPORT;
    caps->output_len = HIDSIM_REPORT;
    caps->link_nodes = 1;
    return HIDP_STATUS_SUCCESS;
}

/* The sensor has no value caps: nothing is written, the length comes back 0. */
int HidP_GetValueCaps(int report_type, void *caps, int *length, void *preparsed)
{
    (void)report_type; (void)caps;
    if (!preparsed) return 0xC0110001;
    if (length) *length = 0;
    return HIDP_STATUS_SUCCESS;
}

/* ---- user32 --------------------------------------------------------------------------------- */
void *RegisterDeviceNotification(void *recipient, void *filter, int flags)
{
    (void)filter; (void)flags;
    start_watcher();
    errno = ERROR_SUCCESS;
    return recipient ? recipient : (void *)1;   /* any non-zero handle */
}

BOOL UnregisterDeviceNotification(void *handle)
{
    errno = handle ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
    return handle != NULL;
}

/* Window-update calls of 005's forms: Mono's WinForms draws its own caret and windows, so there
 * is nothing to hide or lock; both report success as user32 does. */
BOOL HideCaret(void *hwnd) { (void)hwnd; return 1; }
BOOL LockWindowUpdate(void *hwnd) { (void)hwnd; return 1; }

/* ---- WM_DEVICECHANGE to the top-level windows ------------------------------------------------ */
static void find_swf(MonoAssembly *a, void *user)
{
    MonoImage **img = user;
    if (!*img && strcmp(mono_assembly_name_get_name(mono_assembly_get_name(a)), "System.Windows.Forms") == 0)
        *img = mono_assembly_get_image(a);
}

static MonoMethod *method(MonoClass *k, const char *name, int nparams)
{
    for (; k; k = mono_class_get_parent(k)) {
        MonoMethod *m = mono_class_get_method_from_name(k, name, nparams);
        if (m) return m;
    }
    return NULL;
}

/* Posts the message to every top-level window Mono's Windows Forms knows (its Hwnd table), as
   Windows broadcasts it to all top-level windows, hidden ones too. It runs on a thread of its
   own that attaches to Mono, posts, detaches and ends: a thread that stays attached (as the
   watcher did) is one that Mono waits for at exit, and no program ended after a device change. */
static void *post_device_change(void *arg)
{
    (void)arg;
    MonoDomain *domain = mono_get_root_domain();
    if (!domain) return NULL;
    MonoThread *self = mono_thread_attach(domain);
    MonoImage *img = NULL;
    mono_assembly_foreach((MonoFunc)find_swf, &img);
    MonoClass *hwnd = img ? mono_class_from_name(img, "System.Windows.Forms", "Hwnd") : NULL;
    MonoClass *xplat = img ? mono_class_from_name(img, "System.Windows.Forms", "XplatUI") : NULL;
    MonoClassField *fwin = hwnd ? mono_class_get_field_from_name(hwnd, "windows") : NULL;
    MonoClassField *fpar = hwnd ? mono_class_get_field_from_name(hwnd, "parent") : NULL;
    MonoClassField *fcli = hwnd ? mono_class_get_field_from_name(hwnd, "client_window") : NULL;
    MonoMethod *post = xplat ? mono_class_get_method_from_name(xplat, "PostMessage", 4) : NULL;
    MonoObject *table = NULL, *exc = NULL;
    if (fwin && fpar && fcli && post) mono_field_static_get_value(mono_class_vtable(domain, hwnd), fwin, &table);
    if (table) {
        MonoObject *values = mono_runtime_invoke(method(mono_object_get_class(table), "get_Values", 0), table, NULL, &exc);
        MonoObject *cnt = exc ? NULL : mono_runtime_invoke(method(mono_object_get_class(table), "get_Count", 0), table, NULL, &exc);
        int n = cnt ? *(int *)mono_object_unbox(cnt) : 0;
        MonoArray *arr = mono_array_new(domain, mono_get_object_class(), n);
        int zero = 0;
        void *cargs[2] = { arr, &zero };
        if (values && !exc) mono_runtime_invoke(method(mono_object_get_class(values), "CopyTo", 2), values, cargs, &exc);
        static intptr_t done[4096]; int ndone = 0;   /* top-level windows: forms, dialogs, menus */
        for (int i = 0; i < n && !exc; i++) {
            MonoObject *o = mono_array_get(arr, MonoObject *, i);
            MonoObject *parent = NULL;
            intptr_t client = 0;
            if (!o) continue;
            mono_field_get_value(o, fpar, &parent);
            mono_field_get_value(o, fcli, &client);
            int seen = 0;
            for (int j = 0; j < ndone; j++) seen |= done[j] == client;
            if (parent || seen || !client || ndone == 4096) continue;
            done[ndone++] = client;
            int msgid = WM_DEVICECHANGE;
            intptr_t wparam = DBT_DEVNODES_CHANGED, lparam = 0;
            void *pargs[4] = { &client, &msgid, &wparam, &lparam };
            MonoObject *e2 = NULL;
            mono_runtime_invoke(post, NULL, pargs, &e2);
        }
    }
    mono_thread_detach(self);
    return NULL;
}

/* Every half second: when the settings change which sensors are present, or a sensor rebooted,
   tell the windows. */
static void *watch(void *arg)
{
    (void)arg;
    char last[HIDSIM_MAX_DEV * 80 + 16] = "";
    int first = 1;
    for (;;) {
        hidsim_config cfg;
        char sig[sizeof last];
        hidsim_lock();
        hidsim_config_load(&cfg);
        hidsim_unlock();
        int n = snprintf(sig, sizeof sig, "%d", cfg.count);
        for (int i = 0; i < cfg.count && n < (int)sizeof sig; i++)
            n += snprintf(sig + n, sizeof sig - n, "|%s:%x", cfg.dev[i].serial, cfg.dev[i].pid);
        pthread_t th;
        if (!first && (strcmp(sig, last) != 0 || hidsim_replugged) && pthread_create(&th, NULL, post_device_change, NULL) == 0)
            pthread_join(th, NULL);
        hidsim_replugged = 0;
        memcpy(last, sig, sizeof last);
        first = 0;
        usleep(500000);
    }
    return NULL;
}

static pthread_once_t watcher_once = PTHREAD_ONCE_INIT;
static void watcher_start_once(void)
{
    pthread_t th;
    pthread_attr_t a;
    pthread_attr_init(&a);
    pthread_attr_setdetachstate(&a, PTHREAD_CREATE_DETACHED);
    pthread_create(&th, &a, watch, NULL);
    pthread_attr_destroy(&a);
}
static void start_watcher(void) { pthread_once(&watcher_once, watcher_start_once); }
