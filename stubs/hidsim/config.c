/*
 * config.c -- part of the stand-in for the Windows HID stack and the USB power sensor
 * (libhidsim.so, see README "HID stand-in").
 * The settings of the simulated sensors: which are present, their serials, product IDs and
 * power levels, the noise and the firmware version.  Read from environment variables, then
 * overridden by KEY=VALUE lines of the file named by HIDSIM_FILE, which is re-read on every
 * use so that a change made while a program runs is seen.
 *
 *   HIDSIM_COUNT     number of sensors present (default 2; 0 = none)
 *   HIDSIM_SERIALS   comma-separated serials (default SIM0001,SIM0002,...; a sensor past the
 *                    end of the list gets SIM000n)
 *   HIDSIM_PIDS      comma-separated product IDs, hex with 0x or decimal (default 0x15D8)
 *   HIDSIM_POWER     comma-separated power levels in dBm (default -20)
 *   HIDSIM_NOISE     standard deviation of the reading noise in dB (default 0.02)
 *   HIDSIM_FIRMWARE  firmware version maj.min.build (default 1.0.170)
 *   HIDSIM_FILE      settings file with the same keys, one KEY=VALUE a line
 * A PID or power list shorter than the count repeats its last entry.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <ctype.h>
#include <pthread.h>
#include <unistd.h>
#include "hidsim.h"

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
void hidsim_lock(void)   { pthread_mutex_lock(&lock); }
void hidsim_unlock(void) { pthread_mutex_unlock(&lock); }

enum { K_COUNT, K_SERIALS, K_PIDS, K_POWER, K_NOISE, K_FIRMWARE, K_N };
static const char *keys[K_N] = { "HIDSIM_COUNT", "HIDSIM_SERIALS", "HIDSIM_PIDS",
                                 "HIDSIM_POWER", "HIDSIM_NOISE", "HIDSIM_FIRMWARE" };

static char *trim(char *s)
{
    while (isspace((unsigned char)*s)) s++;
    size_t n = strlen(s);
    while (n > 0 && isspace((unsigned char)s[n - 1])) s[--n] = 0;
    return s;
}

/* Item i of a comma-separated list into out; past its end the last item repeats when repeat is
   set.  Returns 0 (out = "") when there is no such item. */
static int list_item(const char *list, int i, char *out, size_t outlen, int repeat)
{
    char buf[1024];
    snprintf(buf, sizeof buf, "%s", list ? list : "");
    char *items[HIDSIM_MAX_DEV];
    int n = 0;
    for (char *tok = strtok(buf, ","); tok && n < HIDSIM_MAX_DEV; tok = strtok(NULL, ","))
        items[n++] = trim(tok);
    out[0] = 0;
    if (n == 0 || (i >= n && !repeat)) return 0;
    snprintf(out, outlen, "%s", items[i < n ? i : n - 1]);
    return out[0] != 0;
}

void hidsim_config_load(hidsim_config *cfg)
{
    char val[K_N][1024];
    for (int k = 0; k < K_N; k++) {
        const char *e = getenv(keys[k]);
        snprintf(val[k], sizeof val[k], "%s", e ? e : "");
    }
    const char *file = getenv("HIDSIM_FILE");
    FILE *f = (file && *file) ? fopen(file, "r") : NULL;
    /* A file being rewritten (truncated, then written) reads empty for a moment: wait for it. */
    for (int tries = 0; f && tries < 50 && fgetc(f) == EOF; tries++) {
        usleep(2000);
        rewind(f);
    }
    if (f) {
        char line[1200];
        rewind(f);
        while (fgets(line, sizeof line, f)) {
            char *eq = strchr(line, '=');
            if (!eq || line[0] == '#') continue;
            *eq = 0;
            char *k = trim(line), *v = trim(eq + 1);
            for (int i = 0; i < K_N; i++)
                if (strcmp(k, keys[i]) == 0) snprintf(val[i], sizeof val[i], "%s", v);
        }
        fclose(f);
    }

    memset(cfg, 0, sizeof *cfg);
    cfg->count = val[K_COUNT][0] ? atoi(val[K_COUNT]) : 2;
    if (cfg->count < 0) cfg->count = 0;
    if (cfg->count > HIDSIM_MAX_DEV) cfg->count = HIDSIM_MAX_DEV;
    cfg->noise_db = val[K_NOISE][0] ? atof(val[K_NOISE]) : 0.02;
    snprintf(cfg->firmware, sizeof cfg->firmware, "%.63s", val[K_FIRMWARE][0] ? val[K_FIRMWARE] : "1.0.170");

    for (int i = 0; i < cfg->count; i++) {
        hidsim_devcfg *d = &cfg->dev[i];
        char item[256];
        if (list_item(val[K_SERIALS], i, item, sizeof item, 0))
            snprintf(d->serial, sizeof d->serial, "%.63s", item);
        else
            snprintf(d->serial, sizeof d->serial, "SIM%04d", i + 1);

        list_item(val[K_PIDS], i, item, sizeof item, 1);
        d->pid = item[0] ? (int)strtol(item, NULL, 0) : 0x15D8;
        list_item(val[K_POWER], i, item, sizeof item, 1);
        d->power_dbm = item[0] ? atof(item) : -20.0;

        char lower[64];
        size_t n;
        for (n = 0; d->serial[n] && n < sizeof lower - 1; n++) lower[n] = (char)tolower((unsigned char)d->serial[n]);
        lower[n] = 0;
        snprintf(d->path, sizeof d->path,
                 "\\\\?\\hid#vid_%04x&pid_%04x#%s#{4d1e55b2-f16f-11cf-88cb-001111000030}",
                 HIDSIM_VID, d->pid, lower);
    }
}

int hidsim_config_find_path(const hidsim_config *cfg, const char *path)
{
    if (!path) return -1;
    for (int i = 0; i < cfg->count; i++)
        if (strcasecmp(cfg->dev[i].path, path) == 0) return i;
    return -1;
}
