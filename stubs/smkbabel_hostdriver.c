/*
 * Stand-in for the native driver SMKBABEL_HOSTDRIVER.dll and the I/O modules it talks to.
 * It connects to nothing: the modules are a plain-text file named by the environment variable
 * SMKBABEL_MODULES, a line per module followed by a line per signal of that module:
 *
 *   NAME IP STATUS            STATUS is 1 when the module answers, 0 when it is unavailable
 *   TYPE NAME VALUE [TEXT]    TYPE: 1 binary input, 2 analog input, 0 binary output,
 *                             3 numeric/PWM output, 7 char output (physical module),
 *                             4 char output (virtual module); TEXT, the rest of the line,
 *                             is a char output's text
 *
 * A line that starts with a digit is a signal; any other line starts a module. What the window
 * sends is written back into the file, and the file is read again when it changes on disk.
 * Build: gcc -shared -fPIC -o libSMKBABEL_HOSTDRIVER.so smkbabel_hostdriver.c
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

#define MAX_MODULES 32
#define MAX_SIGNALS 2048
#define MAX_CALIBRATIONS 256

typedef struct { char name[64], ip[64]; int status; } module_t;
typedef struct { int module, type; char name[64]; float value; char text[256]; } signal_t;
typedef struct { char name[64]; float min, max; } calibration_t;

static const char *path;
static struct stat seen;
static module_t modules[MAX_MODULES];
static signal_t signals[MAX_SIGNALS];
static calibration_t calibrations[MAX_CALIBRATIONS];
static int module_count, signal_count, calibration_count;

static int load(void)
{
    char line[512];
    FILE *f = fopen(path, "r");
    if (!f)
        return 0;
    module_count = signal_count = 0;
    while (fgets(line, sizeof line, f)) {
        line[strcspn(line, "\r\n")] = 0;
        if (isdigit((unsigned char)line[0])) {
            signal_t *s = &signals[signal_count];
            int text_at = 0;
            if (module_count == 0 || signal_count == MAX_SIGNALS
                || sscanf(line, "%d %63s %f %n", &s->type, s->name, &s->value, &text_at) < 3)
                continue;
            snprintf(s->text, sizeof s->text, "%s", line + text_at);
            s->module = module_count - 1;
            signal_count++;
        } else if (module_count < MAX_MODULES) {
            module_t *m = &modules[module_count];
            if (sscanf(line, "%63s %63s %d", m->name, m->ip, &m->status) == 3)
                module_count++;
        }
    }
    fclose(f);
    stat(path, &seen);
    return 1;
}

static void save(void)
{
    int m, i;
    FILE *f = fopen(path, "w");
    if (!f)
        return;
    for (m = 0; m < module_count; m++) {
        fprintf(f, "%s %s %d\n", modules[m].name, modules[m].ip, modules[m].status);
        for (i = 0; i < signal_count; i++)
            if (signals[i].module == m)
                fprintf(f, "%d %s %g%s%s\n", signals[i].type, signals[i].name, signals[i].value,
                        signals[i].text[0] ? " " : "", signals[i].text);
    }
    fclose(f);
    stat(path, &seen);
}

/* Reads the file again when it has changed since it was last read or written. */
static void refresh(void)
{
    struct stat now;
    if (path && stat(path, &now) == 0
        && (now.st_mtim.tv_sec != seen.st_mtim.tv_sec || now.st_mtim.tv_nsec != seen.st_mtim.tv_nsec
            || now.st_size != seen.st_size))
        load();
}

static signal_t *find(const char *name)
{
    int i;
    refresh();
    for (i = 0; name && i < signal_count; i++)
        if (strcmp(signals[i].name, name) == 0)
            return &signals[i];
    return NULL;
}

static calibration_t *calibration(const char *name)
{
    int i;
    for (i = 0; i < calibration_count; i++)
        if (strcmp(calibrations[i].name, name) == 0)
            return &calibrations[i];
    return NULL;
}

static module_t *module(int id)
{
    refresh();
    return id >= 0 && id < module_count ? &modules[id] : NULL;
}

int start_SMKBabel(void)
{
    path = getenv("SMKBABEL_MODULES");
    calibration_count = 0;
    if (!path)
        return -1;
    return load() ? 1 : -2;
}

int getModuleNumber_SMKBabel(void)
{
    refresh();
    return module_count;
}

const char *getModuleName_SMKBabel(int id)
{
    module_t *m = module(id);
    return m ? m->name : NULL;
}

const char *getModuleIP_SMKBabel(int id)
{
    module_t *m = module(id);
    return m ? m->ip : NULL;
}

int getModuleStatus_SMKBabel(int id)
{
    module_t *m = module(id);
    return m ? m->status : 0;
}

/* The n-th signal of a type in a module; NULL past the last one. */
const char *getSignalName_SMKBabel(int moduleNumber, int signalType, int signalNumber)
{
    int i;
    refresh();
    for (i = 0; i < signal_count; i++)
        if (signals[i].module == moduleNumber && signals[i].type == signalType && signalNumber-- == 0)
            return signals[i].name;
    return NULL;
}

float getAIValueForCalibration_SMKBabel(const char *s)
{
    signal_t *signal = find(s);
    return signal ? signal->value : 0;
}

/* A calibrated analog input reads (raw - min) / (max - min). */
float getValue_SMKBabel(const char *s)
{
    signal_t *signal = find(s);
    calibration_t *c;
    if (!signal)
        return 0;
    c = signal->type == 2 ? calibration(s) : NULL;
    return c ? (signal->value - c->min) / (c->max - c->min) : signal->value;
}

int setValue_SMKBabel(const char *s, float value)
{
    signal_t *signal = find(s);
    if (!signal)
        return 0;
    signal->value = value;
    save();
    return 1;
}

int setValueChar_SMKBabel(const char *s, const char *message)
{
    signal_t *signal = find(s);
    if (!signal)
        return 0;
    snprintf(signal->text, sizeof signal->text, "%s", message ? message : "");
    save();
    return 1;
}

int setCalibration_SMKBabel(const char *s, float valueA, float valueB)
{
    calibration_t *c = calibration(s);
    if (valueB <= valueA)
        return 0;
    if (!c) {
        if (calibration_count == MAX_CALIBRATIONS)
            return 0;
        c = &calibrations[calibration_count++];
        snprintf(c->name, sizeof c->name, "%s", s);
    }
    c->min = valueA;
    c->max = valueB;
    return 1;
}
