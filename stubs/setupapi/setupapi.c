/*
 * Stands in for Windows' setupapi.dll: the SetupDi* calls that 001_CyvaRia's DeviceManager makes,
 * answered from this machine's serial ports. Built by 001's project into libsetupapi.so, which
 * CyvaRia.dll.config maps "setupapi.dll" to.
 *
 * The "Ports" device class is the set of serial ports named COM<n> in the ports folder (the
 * environment variable SETUPAPI_PORTS, else the current folder, which is where Mono's SerialPort
 * opens a port named "COM<n>"): each a link to a tty device (a USB serial device, or the
 * pseudo-terminal of a simulated one). A port's friendly name is the text of COM<n>.name beside it,
 * else the product string of the USB device behind the tty (sysfs), else "Communications Port",
 * followed by " (COM<n>)" as Windows shows it. Disabling a port renames its link to
 * COM<n>.disabled, enabling it renames it back. As Windows does, a call refuses an SP_DEVINFO_DATA
 * whose cbSize is not the structure's size in the calling process (28 bytes for 32 bit, 32 for 64 bit).
 */
#include <ctype.h>
#include <dirent.h>
#include <libgen.h>
#include <limits.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <unistd.h>

typedef int BOOL;
typedef unsigned int DWORD;
typedef struct { unsigned char b[16]; } GUID;

typedef struct {
    DWORD cbSize;
    GUID ClassGuid;
    DWORD DevInst;
    uintptr_t Reserved;
} SP_DEVINFO_DATA;

typedef struct {
    DWORD cbSize;
    DWORD InstallFunction;
    DWORD StateChange;
    DWORD Scope;
    DWORD HwProfile;
} SP_PROPCHANGE_PARAMS;

#define DIGCF_PRESENT 0x2
#define SPDRP_DEVICEDESC 0
#define SPDRP_FRIENDLYNAME 12
#define DIF_PROPERTYCHANGE 0x12
#define DICS_ENABLE 1
#define DICS_DISABLE 2
#define INVALID_HANDLE_VALUE ((void *)(intptr_t)-1)

#define MAX_SETS 64
#define MAX_PORTS 256
#define DEVINST_BASE 0x00AD0000u

/* {4D36E978-E325-11CE-BFC1-08002BE10318}, the Ports class, in memory order */
static const GUID ports_guid = { { 0x78, 0xE9, 0x36, 0x4D, 0x25, 0xE3, 0xCE, 0x11,
                                   0xBF, 0xC1, 0x08, 0x00, 0x2B, 0xE1, 0x03, 0x18 } };

struct port { int number; int disabled; };

struct devinfo_set {
    int used;
    int count;
    struct port ports[MAX_PORTS];
    int has_params;
    SP_PROPCHANGE_PARAMS params;
};

static struct devinfo_set sets[MAX_SETS];
static int next_set;

static const char *ports_folder(void)
{
    const char *dir = getenv("SETUPAPI_PORTS");
    return (dir != NULL && *dir != '\0') ? dir : ".";
}

static void port_path(const struct port *p, char *path, size_t size)
{
    snprintf(path, size, "%s/COM%d%s", ports_folder(), p->number, p->disabled ? ".disabled" : "");
}

static struct devinfo_set *get_set(void *handle)
{
    intptr_t slot = (intptr_t)handle - 1;
    if (slot < 0 || slot >= MAX_SETS || !sets[slot].used)
        return NULL;
    return &sets[slot];
}

static struct port *get_port(struct devinfo_set *set, const SP_DEVINFO_DATA *data)
{
    DWORD index;
    if (set == NULL || data == NULL || data->cbSize != sizeof(SP_DEVINFO_DATA))
        return NULL;
    index = data->DevInst - DEVINST_BASE;
    if (data->DevInst < DEVINST_BASE || index >= (DWORD)set->count)
        return NULL;
    return &set->ports[index];
}

static int by_number(const void *a, const void *b)
{
    return ((const struct port *)a)->number - ((const struct port *)b)->number;
}

/* the USB product string above a tty device in sysfs, if there is one */
static int usb_product(const char *device, char *name, size_t size)
{
    char real[PATH_MAX], sys[PATH_MAX], dir[PATH_MAX], file[PATH_MAX + 16];
    int level;
    if (realpath(device, real) == NULL)
        return 0;
    snprintf(sys, sizeof sys, "/sys/class/tty/%s/device", basename(real));
    if (realpath(sys, dir) == NULL)
        return 0;
    for (level = 0; level < 4 && strlen(dir) > 1; level++) {
        FILE *f;
        snprintf(file, sizeof file, "%s/product", dir);
        f = fopen(file, "r");
        if (f != NULL) {
            int ok = fgets(name, (int)size, f) != NULL;
            fclose(f);
            name[strcspn(name, "\r\n")] = '\0';
            return ok && *name != '\0';
        }
        strcpy(dir, dirname(dir));
    }
    return 0;
}

static void friendly_name(const struct port *p, char *out, size_t size)
{
    char path[PATH_MAX], name[512] = "";
    FILE *f;
    snprintf(path, sizeof path, "%s/COM%d.name", ports_folder(), p->number);
    f = fopen(path, "r");
    if (f != NULL) {
        if (fgets(name, sizeof name, f) == NULL)
            name[0] = '\0';
        fclose(f);
        name[strcspn(name, "\r\n")] = '\0';
    }
    if (name[0] == '\0') {
        port_path(p, path, sizeof path);
        if (!usb_product(path, name, sizeof name))
            strcpy(name, "Communications Port");
    }
    snprintf(out, size, "%s (COM%d)", name, p->number);
}

BOOL SetupDiClassGuidsFromNameA(const char *className, GUID *guidList, DWORD guidListSize, DWORD *requiredSize)
{
    if (className == NULL || strcasecmp(className, "Ports") != 0) {
        if (requiredSize != NULL)
            *requiredSize = 0;
        return 1;
    }
    if (requiredSize != NULL)
        *requiredSize = 1;
    if (guidListSize < 1 || guidList == NULL)
        return 0;
    guidList[0] = ports_guid;
    return 1;
}

void *SetupDiGetClassDevsA(const GUID *classGuid, unsigned int enumerator, void *hwndParent, DWORD flags)
{
    struct devinfo_set *set;
    DIR *dir;
    struct dirent *entry;
    intptr_t slot;
    (void)enumerator;
    (void)hwndParent;

    if (classGuid == NULL || memcmp(classGuid, &ports_guid, sizeof(GUID)) != 0)
        return INVALID_HANDLE_VALUE;
    dir = opendir(ports_folder());
    if (dir == NULL)
        return INVALID_HANDLE_VALUE;

    slot = next_set;
    next_set = (next_set + 1) % MAX_SETS;
    set = &sets[slot];
    memset(set, 0, sizeof *set);
    set->used = 1;
    while ((entry = readdir(dir)) != NULL && set->count < MAX_PORTS) {
        struct port p;
        char *end;
        char path[PATH_MAX];
        struct stat st;
        long number;
        if (strncmp(entry->d_name, "COM", 3) != 0 || !isdigit((unsigned char)entry->d_name[3]))
            continue;
        number = strtol(entry->d_name + 3, &end, 10);
        if (*end == '\0')
            p.disabled = 0;
        else if (strcmp(end, ".disabled") == 0)
            p.disabled = 1;
        else
            continue;
        p.number = (int)number;
        port_path(&p, path, sizeof path);
        if ((flags & DIGCF_PRESENT) && stat(path, &st) != 0)
            continue; /* the device behind the link is gone */
        set->ports[set->count++] = p;
    }
    closedir(dir);
    qsort(set->ports, set->count, sizeof(struct port), by_number);
    return (void *)(slot + 1);
}

BOOL SetupDiEnumDeviceInfo(void *deviceInfoSet, DWORD memberIndex, SP_DEVINFO_DATA *deviceInfoData)
{
    struct devinfo_set *set = get_set(deviceInfoSet);
    if (set == NULL || deviceInfoData == NULL || deviceInfoData->cbSize != sizeof(SP_DEVINFO_DATA)
        || memberIndex >= (DWORD)set->count)
        return 0;
    deviceInfoData->ClassGuid = ports_guid;
    deviceInfoData->DevInst = DEVINST_BASE + memberIndex;
    return 1;
}

BOOL SetupDiGetDeviceRegistryPropertyA(void *deviceInfoSet, SP_DEVINFO_DATA *deviceInfoData, DWORD property,
                                       DWORD propertyRegDataType, char *propertyBuffer, DWORD propertyBufferSize,
                                       DWORD *requiredSize)
{
    char text[1024];
    struct port *p = get_port(get_set(deviceInfoSet), deviceInfoData);
    (void)propertyRegDataType;
    if (p == NULL)
        return 0;
    if (property == SPDRP_FRIENDLYNAME)
        friendly_name(p, text, sizeof text);
    else if (property == SPDRP_DEVICEDESC)
        strcpy(text, "Communications Port");
    else
        return 0;
    if (requiredSize != NULL)
        *requiredSize = (DWORD)strlen(text) + 1;
    if (propertyBuffer == NULL || propertyBufferSize < strlen(text) + 1)
        return 0;
    strcpy(propertyBuffer, text);
    return 1;
}

BOOL SetupDiSetClassInstallParams(void *deviceInfoSet, SP_DEVINFO_DATA *deviceInfoData, void *classInstallParams,
                                  DWORD classInstallParamsSize)
{
    struct devinfo_set *set = get_set(deviceInfoSet);
    if (get_port(set, deviceInfoData) == NULL || classInstallParams == NULL
        || classInstallParamsSize < sizeof(SP_PROPCHANGE_PARAMS))
        return 0;
    memcpy(&set->params, classInstallParams, sizeof(SP_PROPCHANGE_PARAMS));
    set->has_params = 1;
    return 1;
}

BOOL SetupDiCallClassInstaller(DWORD installFunction, void *deviceInfoSet, SP_DEVINFO_DATA *deviceInfoData)
{
    struct devinfo_set *set = get_set(deviceInfoSet);
    struct port *p = get_port(set, deviceInfoData);
    char from[PATH_MAX], to[PATH_MAX];
    int disable;
    if (p == NULL || installFunction != DIF_PROPERTYCHANGE || !set->has_params
        || set->params.InstallFunction != DIF_PROPERTYCHANGE)
        return 0;
    if (set->params.StateChange != DICS_ENABLE && set->params.StateChange != DICS_DISABLE)
        return 0;
    disable = set->params.StateChange == DICS_DISABLE;
    if (p->disabled == disable)
        return 1;
    port_path(p, from, sizeof from);
    p->disabled = disable;
    port_path(p, to, sizeof to);
    if (rename(from, to) != 0) {
        p->disabled = !disable;
        return 0;
    }
    return 1;
}

BOOL SetupDiDestroyDeviceInfoList(void *deviceInfoSet)
{
    struct devinfo_set *set = get_set(deviceInfoSet);
    if (set == NULL)
        return 0;
    set->used = 0;
    return 1;
}
