/*
 * hidsim.h -- part of the stand-in for the Windows HID stack and the USB power sensor
 * (libhidsim.so, built by stubs/Makefile, see README "HID stand-in").
 * Shared declarations of the settings (config.c), the simulated sensor (sensor.c) and the
 * Windows entry points (winapi.c).
 */
#ifndef HIDSIM_H
#define HIDSIM_H

#include <stddef.h>

#define HIDSIM_MAX_DEV   16
#define HIDSIM_REPORT    129          /* one report ID byte plus 128 data bytes */
#define HIDSIM_VID       0x1A0D

/* One sensor as the settings describe it. */
typedef struct {
    char   serial[64];
    char   path[192];
    int    pid;
    double power_dbm;
} hidsim_devcfg;

typedef struct {
    int           count;
    hidsim_devcfg dev[HIDSIM_MAX_DEV];
    double        noise_db;
    char          firmware[64];
} hidsim_config;

/* config.c */
void hidsim_config_load(hidsim_config *cfg);          /* environment, then the HIDSIM_FILE file */
int  hidsim_config_find_path(const hidsim_config *cfg, const char *path);
void hidsim_lock(void);
void hidsim_unlock(void);

/* set by a cold or warm boot: the sensor drops off the bus and comes back (winapi.c tells the
   windows) */
extern volatile int hidsim_replugged;

/* sensor.c: answers one 129-byte output report with one 129-byte input report.
   Called with the lock held; cfg is the device's current settings. */
void hidsim_sensor_report(const hidsim_devcfg *cfg, const hidsim_config *all,
                          const unsigned char *out, unsigned char *in);

#endif
