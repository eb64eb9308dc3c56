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
#include <time.h>
#include "hidsim.h"

#define MAX_ERR   30
#define MAX_OUTQ  16
#define MAX_SET   64

typedef struct { unsigned char *data; int len; } msg;

#define NREGS       10                 /* saved states *SAV / *RCL 0..9 */
#define NTABLES     10                 /* frequency dependent offset tables */
#define MAX_POINTS  80                 /* points per table */
#define NAME_LEN    32
#define STATE_MEMORY 8192
#define TABLE_MEMORY 4800              /* 3 bytes a frequency or gain */
typedef struct { char name[NAME_LEN]; int saved; char *setting[MAX_SET]; } saved_state;
typedef struct { char name[NAME_LEN]; char *freq, *gain; int nfreq, ngain; } offset_table;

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
    saved_state reg[NREGS];                 /* memory: see memory_init */
    offset_table tbl[NTABLES]; int tblsel, cset2;   /* table edited, table applied (-1: none) */
    long clock_offset;                      /* sensor clock less the PC clock, seconds */
    double uop_next, *uop_t, *uop_v; int uop_n, uop_cap;   /* UOP: next record due, records kept */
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
    /* the sensor window's state (005 frmSensor.ReadSensorState reads each back with "H?") */
    { "*OPT",          "001,UOP" },  /* options: recorder out (001), unattended operation (UOP) */
    { "SERV:VERS:PROC", "P1.0 F1.0" },
    { "SERV:SENS:FREQ:MAX", "18000000000" },
    { "SERV:SENS:FREQ:MIN", "10000000" },
    { "SERV:SENS:POW:USAB:MAX", "20" },
    { "SERV:SENS:POW:USAB:MIN", "-60" },
    { "SENS:AVER:COUN", "1"    },
    { "AVER:COUN:AUTO", "0"    },
    { "AVER:STAT",     "1"    },
    { "AVER:SDET",     "1"    },
    { "MRAT",          "NORMAL" },
    { "POW:AC:RANG",   "1"    },
    { "POW:AC:RANG:AUTO", "1" },
    { "CORR:DCYC",     "1"    },
    { "CORR:DCYC:STAT", "0"   },
    { "CORR:GAIN2",    "0"    },
    { "CORR:GAIN2:STAT", "0"  },
    { "TRIG:SLOP",     "POS"  },
    { "TRIG:LEV",      "0"    },
    { "TRIG:HYST",     "0"    },
    { "TRIG:DEL",      "0"    },
    { "TRIG:DELAY:AUTO", "1"  },
    { "INP:TRIG:IMP",  "HIGH" },
    { "OUTP:REC:LIM:LOW", "-33" },
    { "OUTP:REC:LIM:UPP", "20" },
    { "OUTP:REC:STAT", "0"    },
    { "UOP:ACT",       "OFF"  },  /* BAS, NSAV or OFF */
    { "UOP:BAS:ROEN",  "0"    },
    { "UOP:INT",       "0"    },  /* seconds between UOP records; 0: as fast as it measures */
    { "TRAC:STAT",     "0"    },
    { "SENS:TRAC:TIME", "0.01" },  /* trace (sweep) time, seconds */
    { "SENS:CORR:CSET2:STAT", "0" }, /* offset table applied (SENS:CORR:CSET2 picks it, on) */
};
#define NSETTINGS ((int)(sizeof setting_table / sizeof setting_table[0]))

static const char *setting_get(sensor *s, const char *hdr)
{
    for (int i = 0; i < NSETTINGS; i++)
        if (strcmp(setting_table[i].hdr, hdr) == 0) return s->setting[i] ? s->setting[i] : setting_table[i].def;
    return NULL;
}

/* Sets a setting_table setting, as a command would. */
static void setting_put(sensor *s, const char *hdr, const char *value)
{
    int i = 0;
    while (strcmp(setting_table[i].hdr, hdr) != 0) i++;
    free(s->setting[i]); s->setting[i] = strdup(value);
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

static double correction_db(sensor *s);

/* ---- measurement --------------------------------------------------------------------------- */
static double gauss(void)
{
    double u1 = (rand() + 1.0) / (RAND_MAX + 2.0), u2 = (rand() + 1.0) / (RAND_MAX + 2.0);
    return sqrt(-2.0 * log(u1)) * cos(2.0 * M_PI * u2);
}

static void measure(sensor *s)
{
    s->reading = s->cfg->power_dbm + s->all->noise_db * gauss() + correction_db(s);
    s->have_reading = 1;
}

static void reply_reading(sensor *s)
{
    double v = s->reading;
    int watts = strncmp(setting_get(s, "UNIT:POW"), "W", 1) == 0;
    if (watts) v = pow(10.0, v / 10.0) / 1000.0;
    if (strncmp(setting_get(s, "FORM"), "REAL", 4) == 0) {
        float f = (float)v;                      /* x86: already little-endian */
        unsigned char blk[3 + sizeof f + 1];     /* and the linefeed after the block, which */
        memcpy(blk, "#14", 3);                   /* HID_SICL's iblread drops */
        memcpy(blk + 3, &f, sizeof f);
        blk[3 + sizeof f] = '\n';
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
/* with INIT:CONT 1 the sensor measures all the time, so each fetch gets a fresh reading */
static void q_fetch(sensor *s, char *arg) { (void)arg; if (!s->have_reading || atoi(setting_get(s, "INIT:CONT"))) measure(s); reply_reading(s); }
static void q_read(sensor *s, char *arg) { (void)arg; measure(s); reply_reading(s); }
static void q_snum(sensor *s, char *arg) { (void)arg; reply_text(pers(s->pers_sn, s->cfg->serial)); }
static void q_type(sensor *s, char *arg) { (void)arg; reply_text(pers(s->pers_model, DEF_MODEL)); }
/* TRAC:DATA?: 230 readings (dBm, comma-separated) across the trace time, in trace mode only */
static void q_trace(sensor *s, char *arg)
{
    char t[230 * 16];
    int n = 0;
    (void)arg;
    if (!atoi(setting_get(s, "TRAC:STAT"))) { push_error(s, -221, "Settings conflict"); reply_text("0"); return; }
    for (int i = 0; i < 230; i++) {
        measure(s);
        n += snprintf(t + n, sizeof t - n, i ? ",%.3f" : "%.3f", s->reading);
    }
    reply_text(t);
}

/* ---- memory and clock: saved states (MEM:STAT:DEF names them, *SAV fills them, *RCL restores
 * the settings from them), the frequency dependent offset tables (MEM:TABL:SEL picks the one
 * MEM:TABL:FREQ / GAIN / MEM:CLE:TABL / MEM:TABL:MOVE act on; SENS:CORR:CSET2 picks the one
 * applied to readings) and the sensor clock (SYST:DATE / SYST:TIME). They outlive *RST. ---- */
static void memory_init(sensor *s)
{
    struct tm t = { 0 };
    for (int i = 0; i < NTABLES; i++) snprintf(s->tbl[i].name, NAME_LEN, "CUSTOM_%c", 'A' + i);
    s->cset2 = -1;
    t.tm_year = 100; t.tm_mday = 1; t.tm_isdst = -1;          /* an unset clock starts at 2000-01-01 */
    s->clock_offset = (long)(mktime(&t) - time(NULL));
}

static int state_size(const saved_state *r)
{
    int n = 0;
    for (int i = 0; r->saved && i < NSETTINGS; i++) n += (int)strlen(r->setting[i]) + 1;
    return n;
}

/* register number 0..9, or -1 after an error */
static int reg_arg(sensor *s, const char *a)
{
    char *end;
    long n = strtol(a, &end, 10);
    if (!*a || *end || n < 0 || n >= NREGS) { push_error(s, -222, "Data out of range"); return -1; }
    return (int)n;
}
static void c_sav(sensor *s, char *arg)
{
    int r = reg_arg(s, arg);
    if (r < 0) return;
    for (int i = 0; i < NSETTINGS; i++) {
        free(s->reg[r].setting[i]);
        s->reg[r].setting[i] = strdup(s->setting[i] ? s->setting[i] : setting_table[i].def);
    }
    s->reg[r].saved = 1;
}
static void c_rcl(sensor *s, char *arg)
{
    int r = reg_arg(s, arg);
    if (r < 0) return;
    if (!s->reg[r].saved) { push_error(s, -224, "Illegal parameter value"); return; }
    for (int i = 0; i < NSETTINGS; i++) { free(s->setting[i]); s->setting[i] = strdup(s->reg[r].setting[i]); }
    s->have_reading = 0;
}
static void c_stat_def(sensor *s, char *arg)
{
    char *f[2];
    if (split_args(arg, f, 2) < 2) { push_error(s, -109, "Missing parameter"); return; }
    int r = reg_arg(s, f[1]);
    if (r >= 0) snprintf(s->reg[r].name, NAME_LEN, "%s", f[0]);
}
/* used,free{,"name,STAT,size"}: size 0 for a register nothing was saved to */
static void q_cat_stat(sensor *s, char *arg)
{
    char t[NREGS * (NAME_LEN + 24) + 32];
    int used = 0, n;
    (void)arg;
    for (int r = 0; r < NREGS; r++) used += state_size(&s->reg[r]);
    n = snprintf(t, sizeof t, "%d,%d", used, STATE_MEMORY - used);
    for (int r = 0; r < NREGS; r++)
        n += snprintf(t + n, sizeof t - n, ",\"%s,STAT,%d\"", s->reg[r].name, state_size(&s->reg[r]));
    reply_text(t);
}

static int table_named(sensor *s, const char *name)
{
    for (int i = 0; i < NTABLES; i++) if (strcmp(s->tbl[i].name, name) == 0) return i;
    return -1;
}
/* the table a (quoted) name argument names, or -1 after an error */
static int table_arg(sensor *s, char *arg)
{
    char *f[1];
    int i = split_args(arg, f, 1) < 1 ? -1 : table_named(s, f[0]);
    if (i < 0) push_error(s, -224, "Illegal parameter value");
    return i;
}
static void c_tabl_sel(sensor *s, char *arg) { int i = table_arg(s, arg); if (i >= 0) s->tblsel = i; }
static void c_tabl_cle(sensor *s, char *arg)
{
    offset_table *t = &s->tbl[s->tblsel];
    (void)arg;
    free(t->freq); free(t->gain); t->freq = t->gain = NULL; t->nfreq = t->ngain = 0;
}
/* a list of up to 80 numbers, kept as sent; returns the count, or -1 after an error */
static int point_list(sensor *s, const char *arg, char **list)
{
    int n = 0;
    const char *p = arg;
    while (*p) {
        char *end;
        strtod(p, &end);
        if (end == p) { push_error(s, -104, "Data type error"); return -1; }
        n++;
        for (p = end; isspace((unsigned char)*p); p++) ;
        if (*p == ',') p++;
        else if (*p) { push_error(s, -104, "Data type error"); return -1; }
    }
    if (n > MAX_POINTS) { push_error(s, -223, "Too much data"); return -1; }
    free(*list);
    *list = n ? strdup(arg) : NULL;
    return n;
}
static void c_tabl_freq(sensor *s, char *arg)
{
    int n = point_list(s, arg, &s->tbl[s->tblsel].freq);
    if (n >= 0) s->tbl[s->tblsel].nfreq = n;
}
static void c_tabl_gain(sensor *s, char *arg)
{
    int n = point_list(s, arg, &s->tbl[s->tblsel].gain);
    if (n >= 0) s->tbl[s->tblsel].ngain = n;
}
static void q_tabl_freq(sensor *s, char *arg) { (void)arg; reply_text(s->tbl[s->tblsel].freq ? s->tbl[s->tblsel].freq : ""); }
static void q_tabl_gain(sensor *s, char *arg) { (void)arg; reply_text(s->tbl[s->tblsel].gain ? s->tbl[s->tblsel].gain : ""); }
static void reply_int(int v) { char t[16]; snprintf(t, sizeof t, "%d", v); reply_text(t); }
static void q_tabl_freq_poin(sensor *s, char *arg) { (void)arg; reply_int(s->tbl[s->tblsel].nfreq); }
static void q_tabl_gain_poin(sensor *s, char *arg) { (void)arg; reply_int(s->tbl[s->tblsel].ngain); }
/* MEM:TABL:MOVE "old","new": the new name must be free and hold no comma */
static void c_tabl_move(sensor *s, char *arg)
{
    char *f[2];
    if (split_args(arg, f, 2) < 2) { push_error(s, -109, "Missing parameter"); return; }
    int i = table_named(s, f[0]), j = table_named(s, f[1]);
    if (i < 0 || !f[1][0] || strlen(f[1]) >= NAME_LEN || strchr(f[1], ',') || (j >= 0 && j != i)) {
        push_error(s, -224, "Illegal parameter value");
        return;
    }
    snprintf(s->tbl[i].name, NAME_LEN, "%s", f[1]);
}
/* used,free{,"name,TABL,size"} */
static void q_cat_tabl(sensor *s, char *arg)
{
    char t[NTABLES * (NAME_LEN + 24) + 32];
    int used = 0, n;
    (void)arg;
    for (int i = 0; i < NTABLES; i++) used += 3 * (s->tbl[i].nfreq + s->tbl[i].ngain);
    n = snprintf(t, sizeof t, "%d,%d", used, TABLE_MEMORY - used);
    for (int i = 0; i < NTABLES; i++)
        n += snprintf(t + n, sizeof t - n, ",\"%s,TABL,%d\"", s->tbl[i].name, 3 * (s->tbl[i].nfreq + s->tbl[i].ngain));
    reply_text(t);
}
/* SENS:CORR:CSET2[:SEL] "name": a table with as many gains as frequencies (at least one); the
   table selected is applied (SENS:CORR:CSET2:STAT on), as the programs select a table to apply it */
static void c_cset2(sensor *s, char *arg)
{
    int i = table_arg(s, arg);
    if (i < 0) return;
    if (s->tbl[i].nfreq == 0 || s->tbl[i].nfreq != s->tbl[i].ngain) { push_error(s, -224, "Illegal parameter value"); return; }
    s->cset2 = i;
    setting_put(s, "SENS:CORR:CSET2:STAT", "1");
}
static void q_cset2(sensor *s, char *arg) { (void)arg; reply_text(s->cset2 < 0 ? "\"\"" : s->tbl[s->cset2].name); }

/* The applied table's gain (percent) at FREQ, interpolated between the points around it. */
static double table_gain_pct(sensor *s, const offset_table *t)
{
    double f[MAX_POINTS], g[MAX_POINTS], fr = atof(setting_get(s, "FREQ"));
    int n = 0, lo = -1, hi = -1;
    char *fp = t->freq, *gp = t->gain;
    while (n < t->nfreq && n < MAX_POINTS) {
        f[n] = strtod(fp, &fp); g[n] = strtod(gp, &gp);
        if (*fp == ',') fp++;
        if (*gp == ',') gp++;
        n++;
    }
    for (int i = 0; i < n; i++) {
        if (f[i] <= fr && (lo < 0 || f[i] > f[lo])) lo = i;
        if (f[i] >= fr && (hi < 0 || f[i] < f[hi])) hi = i;
    }
    if (lo < 0) return g[hi];
    if (hi < 0 || f[hi] == f[lo]) return g[lo];
    return g[lo] + (g[hi] - g[lo]) * (fr - f[lo]) / (f[hi] - f[lo]);
}
/* dB a reading gains: CORR:GAIN2 while CORR:GAIN2:STAT is on, the offset table's gain at FREQ
   while SENS:CORR:CSET2:STAT is on */
static double correction_db(sensor *s)
{
    const char *on = setting_get(s, "CORR:GAIN2:STAT"), *fdo = setting_get(s, "SENS:CORR:CSET2:STAT");
    double db = 0;
    if (on && atoi(on)) db += atof(setting_get(s, "CORR:GAIN2"));
    if (fdo && atoi(fdo) && s->cset2 >= 0 && s->tbl[s->cset2].nfreq > 0 && s->tbl[s->cset2].nfreq == s->tbl[s->cset2].ngain)
        db += 10.0 * log10(table_gain_pct(s, &s->tbl[s->cset2]) / 100.0);
    return db;
}

/* SYST:DATE y,m,d or SYST:TIME h,m,s: the clock runs on from the time set */
static void clock_set(sensor *s, char *arg, int date)
{
    char *f[3];
    time_t now = time(NULL) + s->clock_offset;
    struct tm t;
    if (split_args(arg, f, 3) < 3) { push_error(s, -109, "Missing parameter"); return; }
    int a = atoi(f[0]), b = atoi(f[1]), c = atoi(f[2]);
    if (date ? (a < 1970 || b < 1 || b > 12 || c < 1 || c > 31) : (a < 0 || a > 23 || b < 0 || b > 59 || c < 0 || c > 59)) {
        push_error(s, -222, "Data out of range");
        return;
    }
    localtime_r(&now, &t);
    if (date) { t.tm_year = a - 1900; t.tm_mon = b - 1; t.tm_mday = c; }
    else { t.tm_hour = a; t.tm_min = b; t.tm_sec = c; }
    t.tm_isdst = -1;
    s->clock_offset = (long)(mktime(&t) - time(NULL));
}
static void c_date(sensor *s, char *arg) { clock_set(s, arg, 1); }
static void c_time(sensor *s, char *arg) { clock_set(s, arg, 0); }
static void q_clock(sensor *s, int date)
{
    char b[48];
    time_t now = time(NULL) + s->clock_offset;
    struct tm t;
    localtime_r(&now, &t);
    if (date) snprintf(b, sizeof b, "%d,%d,%d", t.tm_year + 1900, t.tm_mon + 1, t.tm_mday);
    else snprintf(b, sizeof b, "%d,%d,%d", t.tm_hour, t.tm_min, t.tm_sec);
    reply_text(b);
}
static void q_date(sensor *s, char *arg) { (void)arg; q_clock(s, 1); }
static void q_time(sensor *s, char *arg) { (void)arg; q_clock(s, 0); }

/* ---- unattended operation (UOP): while UOP:ACT is BAS the sensor keeps a record (sensor clock
 * time, reading in dBm) every UOP:INT seconds from the start, worked out from the elapsed time
 * whenever the program talks to the sensor; NSAV runs without keeping records, OFF halts, RESET
 * clears the records.  UOP:RBAC? answers the record count, then the first and the last record;
 * UOP:RBAC? start,count answers how many follow, then the records from index start on.  A record
 * reads "index,MM/DD/YYYY,HH:MM:SS.sss,dBm,flags", one a line. ---- */
#define UOP_MEMORY  1000000            /* records kept */
#define UOP_FASTEST 0.01               /* seconds between records at UOP:INT 0 */
static double now_s(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_REALTIME, &ts);
    return ts.tv_sec + ts.tv_nsec / 1e9;
}
static void uop_update(sensor *s)
{
    double now = now_s(), iv = atof(setting_get(s, "UOP:INT"));
    if (strcmp(setting_get(s, "UOP:ACT"), "BAS") != 0) return;
    if (iv < UOP_FASTEST) iv = UOP_FASTEST;
    if (s->uop_next <= 0) s->uop_next = now;                  /* BAS restored by *RCL */
    while (s->uop_next <= now && s->uop_n < UOP_MEMORY) {
        if (s->uop_n == s->uop_cap) {
            s->uop_cap = s->uop_cap ? s->uop_cap * 2 : 1024;
            s->uop_t = realloc(s->uop_t, s->uop_cap * sizeof *s->uop_t);
            s->uop_v = realloc(s->uop_v, s->uop_cap * sizeof *s->uop_v);
        }
        measure(s);
        s->uop_t[s->uop_n] = s->uop_next + s->clock_offset;
        s->uop_v[s->uop_n++] = s->reading;
        s->uop_next += iv;
    }
}
static void c_uop_act(sensor *s, char *arg)
{
    for (char *p = arg; *p; p++) *p = (char)toupper((unsigned char)*p);
    if (strcmp(arg, "RESET") == 0) { s->uop_n = 0; return; }
    if (strcmp(arg, "BAS") != 0 && strcmp(arg, "NSAV") != 0 && strcmp(arg, "OFF") != 0) {
        push_error(s, -224, "Illegal parameter value");
        return;
    }
    if (strcmp(arg, "BAS") == 0 && strcmp(setting_get(s, "UOP:ACT"), "BAS") != 0) s->uop_next = now_s();
    setting_put(s, "UOP:ACT", arg);
}
static int uop_record(sensor *s, int i, char *t)
{
    time_t sec = (time_t)floor(s->uop_t[i]);
    struct tm tm;
    localtime_r(&sec, &tm);
    return sprintf(t, "\n%d,%02d/%02d/%04d,%02d:%02d:%02d.%03d,%.4f,0", i + 1, tm.tm_mon + 1, tm.tm_mday,
                   tm.tm_year + 1900, tm.tm_hour, tm.tm_min, tm.tm_sec, (int)((s->uop_t[i] - sec) * 1000.0), s->uop_v[i]);
}
static void q_uop_rbac(sensor *s, char *arg)
{
    char *f[2];
    int all = split_args(arg, f, 2) < 2, first = 1, last = s->uop_n;
    if (!all) {
        first = atoi(f[0]); last = first + atoi(f[1]) - 1;
        if (first < 1) first = 1;
        if (last > s->uop_n) last = s->uop_n;
    }
    int nrec = last >= first ? last - first + 1 : 0, nout = all ? (nrec ? 2 : 0) : nrec;
    char *t = malloc(16 + 80 * (size_t)nout);
    int n = sprintf(t, "%d", all ? s->uop_n : nrec);
    for (int k = 0; k < nout; k++) n += uop_record(s, (all ? (k ? last : first) : first + k) - 1, t + n);
    reply_text(t);
    free(t);
}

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
    { "SERV:SENS:SNUM?",    q_snum },
    { "SERV:SENS:TYPE?",    q_type },
    { "TRAC:DATA?",         q_trace },
    { "*SAV",               c_sav },
    { "*RCL",               c_rcl },
    { "MEM:STAT:DEF",       c_stat_def },
    { "MEM:CAT:STAT?",      q_cat_stat },
    { "MEM:CAT:TABL?",      q_cat_tabl },
    { "MEM:TABL:SEL",       c_tabl_sel },
    { "MEM:CLE:TABL",       c_tabl_cle },
    { "MEM:TABL:FREQ",      c_tabl_freq },
    { "MEM:TABL:GAIN",      c_tabl_gain },
    { "MEM:TABL:FREQ?",     q_tabl_freq },
    { "MEM:TABL:GAIN?",     q_tabl_gain },
    { "MEM:TABL:FREQ:POIN?", q_tabl_freq_poin },
    { "MEM:TABL:GAIN:POIN?", q_tabl_gain_poin },
    { "MEM:TABL:MOVE",      c_tabl_move },
    { "SENS:CORR:CSET2",    c_cset2 },
    { "SENS:CORR:CSET2:SEL", c_cset2 },
    { "SENS:CORR:CSET2:SEL?", q_cset2 },
    { "CORR:CSET2?",        q_cset2 },
    { "SYST:DATE",          c_date },
    { "SYST:TIME",          c_time },
    { "SYST:DATE?",         q_date },
    { "SYST:TIME?",         q_time },
    { "UOP:ACT",            c_uop_act },
    { "UOP:RBAC?",          q_uop_rbac },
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
    memory_init(freeslot);
    return freeslot;
}

void hidsim_sensor_report(const hidsim_devcfg *cfg, const hidsim_config *all,
                          const unsigned char *out, unsigned char *in)
{
    sensor *s = find_sensor(cfg->serial);
    s->cfg = cfg; s->all = all;
    uop_update(s);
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
