/*
 * sensor.c -- part of the stand-in for the Windows HID stack and the USB power sensor
 * (libhidsim.so, see README "HID stand-in").
 * The simulated sensor.  It decodes the output reports HID_SICL writes, runs the commands they
 * carry against the state it keeps (settings, persona, error queue, output queue) and answers
 * the read polls with its replies, framed as HID_SICL parses them.
 *
 * Output report (from the program):  [0] report ID 0, [1] 0, [2] '%' single/first, '+' middle,
 *   '*' last, [3] digit count d as ASCII, [4..4+d) byte count as ASCII, then the bytes; the
 *   message ends with LF.  A '%' or '*' report with count 0 is a read poll.
 * Input report (to the program):  [0] 0, [1] status (4 while the error queue is not empty),
 *   [2] '*' on the last report of a reply, [3] digit count, count of reply bytes still to come
 *   from this report on, then as many of them as fit.
 *
 * Commands are split at ';'.  Add a command to cmd_table (a handler) or a plain setting to
 * setting_table (header and default; "H value" sets it, "H?" returns it).
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <ctype.h>
#include <math.h>
#include "hidsim.h"

#define MAX_ERR   30
#define MAX_OUTQ  16
#define MAX_SET   64

typedef struct { unsigned char *data; int len; } msg;

typedef struct {
    char  serial[64];
    int   used;
    /* persona; empty means "the default" */
    char  pers_mfg[64], pers_model[64], pers_sn[64], pers_fw[64];
    char *setting[MAX_SET];                 /* values, indexed like setting_table */
    int   err_code[MAX_ERR]; const char *err_text[MAX_ERR]; int nerr;
    msg   outq[MAX_OUTQ]; int noutq;        /* replies waiting to be read */
    msg   cur; int curpos; int curactive;   /* reply being read */
    unsigned char *in; int inlen, intotal;  /* message being written */
    double reading; int have_reading;
    const hidsim_devcfg *cfg; const hidsim_config *all;   /* valid during one report */
} sensor;

static sensor sensors[HIDSIM_MAX_DEV * 2];

#define DEF_MFG   "HIDSIM"
#define DEF_MODEL "SIMPS-1"

/* ---- settings: header, default value ---------------------------------------------------- */
static const struct { const char *hdr; const char *def; } setting_table[] = {
    { "FORM",          "ASC"  },   /* ASC: ASCII readings, REAL: # block of little-endian Singles */
    { "UNIT:POW",      "DBM"  },   /* DBM or W */
    { "FREQ",          "1000000000" },
    { "AVER:COUN",     "1"    },
    { "TRIG:SOUR",     "IMM"  },
    { "INIT:CONT",     "0"    },
    { "MEM:TABL:FREQ", ""     },
    { "MEM:TABL:GAIN", ""     },
};
#define NSETTINGS ((int)(sizeof setting_table / sizeof setting_table[0]))

static const char *setting_get(sensor *s, const char *hdr)
{
    for (int i = 0; i < NSETTINGS; i++)
        if (strcmp(setting_table[i].hdr, hdr) == 0) return s->setting[i] ? s->setting[i] : setting_table[i].def;
    return NULL;
}

static void settings_reset(sensor *s)
{
    for (int i = 0; i < MAX_SET; i++) { free(s->setting[i]); s->setting[i] = NULL; }
}

/* ---- queues -------------------------------------------------------------------------------- */
static void push_error(sensor *s, int code, const char *text)
{
    if (s->nerr < MAX_ERR) { s->err_code[s->nerr] = code; s->err_text[s->nerr++] = text; }
    else { s->err_code[MAX_ERR - 1] = -350; s->err_text[MAX_ERR - 1] = "Queue overflow"; }
}

static void clear_output(sensor *s)
{
    for (int i = 0; i < s->noutq; i++) free(s->outq[i].data);
    s->noutq = 0;
    free(s->cur.data); s->cur.data = NULL; s->cur.len = 0; s->curactive = 0;
}

/* reply text of the message being run; queued when the message ends */
static unsigned char *reply; static int replylen, replycap, nreplies;

static void reply_bytes(const void *p, int n)
{
    if (replylen + n + 1 > replycap) {
        replycap = (replylen + n + 1) * 2;
        reply = realloc(reply, replycap);
    }
    if (nreplies++ > 0) reply[replylen++] = ';';
    memcpy(reply + replylen, p, n);
    replylen += n;
}
static void reply_text(const char *t) { reply_bytes(t, (int)strlen(t)); }

/* ---- measurement --------------------------------------------------------------------------- */
static double gauss(void)
{
    double u1 = (rand() + 1.0) / (RAND_MAX + 2.0), u2 = (rand() + 1.0) / (RAND_MAX + 2.0);
    return sqrt(-2.0 * log(u1)) * cos(2.0 * M_PI * u2);
}

static void measure(sensor *s)
{
    s->reading = s->cfg->power_dbm + s->all->noise_db * gauss();
    s->have_reading = 1;
}

static void reply_reading(sensor *s)
{
    double v = s->reading;
    int watts = strncmp(setting_get(s, "UNIT:POW"), "W", 1) == 0;
    if (watts) v = pow(10.0, v / 10.0) / 1000.0;
    if (strncmp(setting_get(s, "FORM"), "REAL", 4) == 0) {
        float f = (float)v;                      /* x86: already little-endian */
        unsigned char blk[3 + sizeof f];
        memcpy(blk, "#14", 3);
        memcpy(blk + 3, &f, sizeof f);
        reply_bytes(blk, sizeof blk);
    } else {
        char t[64];
        snprintf(t, sizeof t, watts ? "%.6E" : "%.4f", v);
        reply_text(t);
    }
}

/* ---- arguments: comma-separated, quotes removed --------------------------------------------- */
static int split_args(char *arg, char **field, int max)
{
    int n = 0;
    char *p = arg;
    while (*p && n < max) {
        while (isspace((unsigned char)*p)) p++;
        char *start = p, *w = p;
        int quoted = 0;
        while (*p && (quoted || *p != ',')) {
            if (*p == '"') quoted = !quoted; else *w++ = *p;
            p++;
        }
        if (*p == ',') p++;
        *w = 0;
        while (w > start && isspace((unsigned char)w[-1])) *--w = 0;
        field[n++] = start;
    }
    return n;
}

/* ---- commands -------------------------------------------------------------------------------- */
typedef void (*cmd_fn)(sensor *s, char *arg);

static const char *pers(const char *v, const char *def) { return v[0] ? v : def; }

static void q_idn(sensor *s, char *arg)
{
    char t[300];
    (void)arg;
    snprintf(t, sizeof t, "%s,%s,%s,%s", pers(s->pers_mfg, DEF_MFG), pers(s->pers_model, DEF_MODEL),
             pers(s->pers_sn, s->cfg->serial), pers(s->pers_fw, s->all->firmware));
    reply_text(t);
}
static void q_vers(sensor *s, char *arg) { (void)arg; reply_text(s->all->firmware); }
static void q_man_def(sensor *s, char *arg) { (void)s; (void)arg; reply_text(DEF_MFG); }
static void q_mod_def(sensor *s, char *arg)
{
    char t[200];
    (void)arg;
    snprintf(t, sizeof t, "%s,%s,%s", DEF_MODEL, s->cfg->serial, s->all->firmware);
    reply_text(t);
}
static void c_man(sensor *s, char *arg)
{
    char *f[1];
    if (split_args(arg, f, 1) < 1) { push_error(s, -109, "Missing parameter"); return; }
    snprintf(s->pers_mfg, sizeof s->pers_mfg, "%s", f[0]);
}
static void c_mod(sensor *s, char *arg)
{
    char *f[3];
    if (split_args(arg, f, 3) < 3) { push_error(s, -109, "Missing parameter"); return; }
    snprintf(s->pers_model, sizeof s->pers_model, "%s", f[0]);
    snprintf(s->pers_sn, sizeof s->pers_sn, "%s", f[1]);
    snprintf(s->pers_fw, sizeof s->pers_fw, "%s", f[2]);
}
static void c_man_def(sensor *s, char *arg) { (void)arg; s->pers_mfg[0] = 0; }
static void c_mod_def(sensor *s, char *arg) { (void)arg; s->pers_model[0] = s->pers_sn[0] = s->pers_fw[0] = 0; }
static void c_rst(sensor *s, char *arg) { (void)arg; settings_reset(s); s->have_reading = 0; }
static void c_cls(sensor *s, char *arg) { (void)arg; s->nerr = 0; }
volatile int hidsim_replugged;
static void c_boot(sensor *s, char *arg)
{
    (void)arg;
    settings_reset(s); s->have_reading = 0; s->nerr = 0; clear_output(s);
    hidsim_replugged = 1;
}
static void c_dcl(sensor *s, char *arg) { (void)arg; clear_output(s); }
static void c_nop(sensor *s, char *arg) { (void)s; (void)arg; }
static void q_err(sensor *s, char *arg)
{
    char t[160];
    (void)arg;
    if (s->nerr == 0) { reply_text("0,\"No error\""); return; }
    snprintf(t, sizeof t, "%d,\"%s\"", s->err_code[0], s->err_text[0]);
    memmove(s->err_code, s->err_code + 1, (s->nerr - 1) * sizeof s->err_code[0]);
    memmove(s->err_text, s->err_text + 1, (s->nerr - 1) * sizeof s->err_text[0]);
    s->nerr--;
    reply_text(t);
}
static void q_fetch(sensor *s, char *arg) { (void)arg; if (!s->have_reading) measure(s); reply_reading(s); }
static void q_read(sensor *s, char *arg) { (void)arg; measure(s); reply_reading(s); }

static const struct { const char *hdr; cmd_fn fn; } cmd_table[] = {
    { "*IDN?",              q_idn },
    { "*RST",               c_rst },
    { "SYST:PRES",          c_rst },
    { "*CLS",               c_cls },
    { "DCL",                c_dcl },
    { "ABOR",               c_dcl },
    { "ABORT",              c_dcl },
    { "SYST:ERR?",          q_err },
    { "SERV:VERS:SYST?",    q_vers },
    { "SYST:PERS:MAN",      c_man },
    { "SYST:PERS:MOD",      c_mod },
    { "SYST:PERS:MAN:DEF",  c_man_def },
    { "SYST:PERS:MOD:DEF",  c_mod_def },
    { "SYST:PERS:MAN:DEF?", q_man_def },
    { "SYST:PERS:MOD:DEF?", q_mod_def },
    { "DIAG:BOOT:COLD",     c_boot },
    { "DIAG:BOOT:WARM",     c_boot },
    { "SYST:BLIN",          c_nop },
    { "FETC?",              q_fetch },
    { "READ?",              q_read },
    { "MEAS?",              q_read },
};

/* Runs one command: header (upper-cased, leading ':' dropped) and the rest as argument. */
static void run_command(sensor *s, char *cmd)
{
    while (isspace((unsigned char)*cmd) || *cmd == ':') cmd++;
    if (!*cmd) return;
    char *arg = cmd;
    while (*arg && !isspace((unsigned char)*arg)) { *arg = (char)toupper((unsigned char)*arg); arg++; }
    if (*arg) *arg++ = 0;
    while (isspace((unsigned char)*arg)) arg++;
    size_t n = strlen(arg);
    while (n > 0 && isspace((unsigned char)arg[n - 1])) arg[--n] = 0;

    for (size_t i = 0; i < sizeof cmd_table / sizeof cmd_table[0]; i++)
        if (strcmp(cmd_table[i].hdr, cmd) == 0) { cmd_table[i].fn(s, arg); return; }

    size_t hl = strlen(cmd);
    int query = hl > 0 && cmd[hl - 1] == '?';
    if (query) cmd[hl - 1] = 0;
    for (int i = 0; i < NSETTINGS; i++) {
        if (strcmp(setting_table[i].hdr, cmd) != 0) continue;
        if (query) reply_text(setting_get(s, cmd));
        else if (!*arg) push_error(s, -109, "Missing parameter");
        else { free(s->setting[i]); s->setting[i] = strdup(arg); }
        return;
    }
    push_error(s, -113, "Undefined header");
}

/* Runs a whole message (LF removed) and queues its reply, if any (the count frames it; no LF). */
static void run_message(sensor *s, unsigned char *text, int len)
{
    while (len > 0 && (text[len - 1] == '\n' || text[len - 1] == '\r' || text[len - 1] == 0)) len--;
    char *buf = malloc(len + 1);
    memcpy(buf, text, len);
    buf[len] = 0;
    replylen = 0; nreplies = 0;
    char *p = buf;
    for (;;) {
        char *q = p;
        int quoted = 0;
        while (*q && (quoted || *q != ';')) { if (*q == '"') quoted = !quoted; q++; }
        int last = *q == 0;
        *q = 0;
        run_command(s, p);
        if (last) break;
        p = q + 1;
    }
    free(buf);
    if (replylen > 0) {
        if (s->noutq == MAX_OUTQ) { push_error(s, -350, "Queue overflow"); return; }
        s->outq[s->noutq].data = malloc(replylen);
        memcpy(s->outq[s->noutq].data, reply, replylen);
        s->outq[s->noutq++].len = replylen;
    }
}

/* ---- report framing ------------------------------------------------------------------------- */
static int header_count(const unsigned char *r, int *offset)
{
    int d = r[3] - '0', n = 0;
    if (d < 0 || d > 9) d = 0;
    for (int i = 0; i < d; i++) n = n * 10 + (r[4 + i] - '0');
    *offset = 4 + d;
    return n;
}

/* Adds n payload bytes of a report, starting at off, to the message being written. */
static void append_in(sensor *s, const unsigned char *r, int off, int n)
{
    if (n < 0) n = 0;
    if (off + n > HIDSIM_REPORT) n = HIDSIM_REPORT - off;
    s->in = realloc(s->in, s->inlen + n + 1);
    memcpy(s->in + s->inlen, r + off, n);
    s->inlen += n;
}

static void finish_in(sensor *s)
{
    run_message(s, s->in, s->inlen);
    s->inlen = 0; s->intotal = 0;
}

/* One reply report: status, marker, count of bytes still to come, as many as fit. */
static void send_chunk(sensor *s, unsigned char *in)
{
    int rem = s->curactive ? s->cur.len - s->curpos : 0;
    char digits[16];
    int d = snprintf(digits, sizeof digits, "%d", rem);
    int cap = HIDSIM_REPORT - 4 - d;
    int n = rem < cap ? rem : cap;
    in[2] = (rem <= cap) ? '*' : (s->curpos == 0 ? '%' : '+');
    in[3] = (unsigned char)('0' + d);
    memcpy(in + 4, digits, d);
    if (n > 0) memcpy(in + 4 + d, s->cur.data + s->curpos, n);
    s->curpos += n;
    if (rem <= cap) { free(s->cur.data); s->cur.data = NULL; s->cur.len = 0; s->curactive = 0; }
}

static sensor *find_sensor(const char *serial)
{
    sensor *freeslot = NULL;
    for (size_t i = 0; i < sizeof sensors / sizeof sensors[0]; i++) {
        if (sensors[i].used && strcmp(sensors[i].serial, serial) == 0) return &sensors[i];
        if (!sensors[i].used && !freeslot) freeslot = &sensors[i];
    }
    if (!freeslot) freeslot = &sensors[0];
    memset(freeslot, 0, sizeof *freeslot);
    freeslot->used = 1;
    snprintf(freeslot->serial, sizeof freeslot->serial, "%s", serial);
    return freeslot;
}

void hidsim_sensor_report(const hidsim_devcfg *cfg, const hidsim_config *all,
                          const unsigned char *out, unsigned char *in)
{
    sensor *s = find_sensor(cfg->serial);
    s->cfg = cfg; s->all = all;
    memset(in, 0, HIDSIM_REPORT);
    int off, count = header_count(out, &off);
    unsigned char kind = out[2];

    if ((kind == '%' || kind == '*') && count == 0) {        /* read poll */
        if (kind == '%') {
            free(s->cur.data); s->cur.data = NULL; s->curactive = 0; s->curpos = 0;
            if (s->noutq > 0) {
                s->cur = s->outq[0];
                memmove(s->outq, s->outq + 1, (s->noutq - 1) * sizeof s->outq[0]);
                s->noutq--;
                s->curactive = 1;
            }
        }
        send_chunk(s, in);
    } else {                                                  /* write */
        if (kind == '%') {
            s->inlen = 0;
            s->intotal = count;
            int n = count < HIDSIM_REPORT - 9 ? count : HIDSIM_REPORT - 9;
            append_in(s, out, off, n);
            if (s->inlen >= s->intotal) finish_in(s);
        } else if (kind == '+' && s->intotal > 0) {
            append_in(s, out, off, count);
        } else if (kind == '*' && s->intotal > 0) {
            append_in(s, out, off, s->intotal - s->inlen);
            finish_in(s);
        } else {
            push_error(s, -100, "Command error");
        }
        in[2] = kind;
        in[3] = '1'; in[4] = '0';
    }
    in[1] = s->nerr > 0 ? 4 : 0;
}
