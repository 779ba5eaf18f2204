/* Stands in for Windows CE's coredll.dll: the calls the handheld code makes (battery status, the task bar window,
 * device power, the registry). Built as libcoredll.so beside the program; Mono finds it for "coredll.dll".
 * - GetSystemPowerStatusEx: the machine's battery from /sys/class/power_supply (none: 255 = unknown, no battery).
 * - FindWindow: there is no Windows CE task bar here, so no window is found; ShowWindow/EnableWindow do nothing.
 * - SetDevicePower/DevicePowerNotify: no device power control here; each call says so on stderr.
 * - RegOpenKeyEx/RegQueryValueEx/RegCloseKey: there is no Windows CE registry here; every key is missing. */
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>

typedef struct {
    uint8_t ACLineStatus, BatteryFlag, BatteryLifePercent, Reserved1;
    uint32_t BatteryLifeTime, BatteryFullLifeTime;
    uint8_t Reserved2, BackupBatteryFlag, BackupBatteryLifePercent, Reserved3;
    uint32_t BackupBatteryLifeTime, BackupBatteryFullLifeTime;
} SYSTEM_POWER_STATUS_EX;

#define BATTERY_FLAG_HIGH 1
#define BATTERY_FLAG_LOW 2
#define BATTERY_FLAG_CRITICAL 4
#define BATTERY_FLAG_CHARGING 8
#define BATTERY_FLAG_NO_BATTERY 128
#define BATTERY_FLAG_UNKNOWN 255
#define UNKNOWN_TIME 0xFFFFFFFFu
#define ERROR_FILE_NOT_FOUND 2

static int read_line(const char *path, char *buf, size_t size)
{
    FILE *f = fopen(path, "r");
    if (!f) return 0;
    int ok = fgets(buf, (int)size, f) != NULL;
    fclose(f);
    if (ok) buf[strcspn(buf, "\n")] = 0;
    return ok;
}

int GetSystemPowerStatusEx(SYSTEM_POWER_STATUS_EX *status, int update)
{
    (void)update;
    if (!status) return 0;
    memset(status, 0, sizeof *status);
    status->ACLineStatus = 255;
    status->BatteryFlag = BATTERY_FLAG_NO_BATTERY;
    status->BatteryLifePercent = 255;
    status->BatteryLifeTime = status->BatteryFullLifeTime = UNKNOWN_TIME;
    status->BackupBatteryFlag = BATTERY_FLAG_UNKNOWN;
    status->BackupBatteryLifePercent = 255;
    status->BackupBatteryLifeTime = status->BackupBatteryFullLifeTime = UNKNOWN_TIME;

    DIR *dir = opendir("/sys/class/power_supply");
    if (!dir) return 1;
    struct dirent *e;
    char path[512], value[64];
    while ((e = readdir(dir)) != NULL) {
        if (e->d_name[0] == '.') continue;
        snprintf(path, sizeof path, "/sys/class/power_supply/%s/type", e->d_name);
        if (!read_line(path, value, sizeof value)) continue;
        if (strcmp(value, "Mains") == 0) {
            snprintf(path, sizeof path, "/sys/class/power_supply/%s/online", e->d_name);
            if (read_line(path, value, sizeof value)) status->ACLineStatus = (uint8_t)(atoi(value) ? 1 : 0);
        } else if (strcmp(value, "Battery") == 0 && status->BatteryLifePercent == 255) {
            snprintf(path, sizeof path, "/sys/class/power_supply/%s/capacity", e->d_name);
            if (!read_line(path, value, sizeof value)) continue;
            int percent = atoi(value);
            status->BatteryLifePercent = (uint8_t)(percent < 0 ? 0 : percent > 100 ? 100 : percent);
            status->BatteryFlag = percent > 66 ? BATTERY_FLAG_HIGH : percent > 10 ? BATTERY_FLAG_LOW : BATTERY_FLAG_CRITICAL;
            snprintf(path, sizeof path, "/sys/class/power_supply/%s/status", e->d_name);
            if (read_line(path, value, sizeof value) && strcmp(value, "Charging") == 0) status->BatteryFlag |= BATTERY_FLAG_CHARGING;
        }
    }
    closedir(dir);
    return 1;
}

void *FindWindow(const char *className, const char *windowName)
{
    (void)className; (void)windowName;
    return NULL;
}

int ShowWindow(void *hwnd, int cmdShow) { (void)hwnd; (void)cmdShow; return 0; }

int EnableWindow(void *hwnd, int enable) { (void)hwnd; (void)enable; return 0; }

int SetDevicePower(const char *deviceId, int flags, int state)
{
    fprintf(stderr, "coredll stand-in: SetDevicePower(%s, %d, %d) ignored, no device power control here\n", deviceId ? deviceId : "", flags, state);
    return 0;
}

int DevicePowerNotify(const char *deviceId, int state, int flags)
{
    fprintf(stderr, "coredll stand-in: DevicePowerNotify(%s, %d, %d) ignored, no device power control here\n", deviceId ? deviceId : "", state, flags);
    return 0;
}

int RegOpenKeyEx(int key, const char *subKey, int options, int desired, int *result)
{
    (void)key; (void)subKey; (void)options; (void)desired;
    if (result) *result = 0;
    return ERROR_FILE_NOT_FOUND;
}

int RegQueryValueEx(int key, const char *valueName, int reserved, int *type, unsigned char *data, int *size)
{
    (void)key; (void)valueName; (void)reserved; (void)type; (void)data; (void)size;
    return ERROR_FILE_NOT_FOUND;
}

int RegCloseKey(int key) { (void)key; return 0; }
