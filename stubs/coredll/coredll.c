/*
 * Stand-in for coredll.dll, the system library of the Windows CE device. Mono loads it as
 * libcoredll.so from the program's folder. It holds only the calls the program makes: the
 * battery read from this machine's /sys/class/power_supply, the power requirement of the
 * backlight, one vibrator (notification LED) whose state changes are printed on stderr, the
 * speaker (PlaySound plays nothing here: it prints the sound it is asked to play on stderr), the
 * idle timer, and LocalAlloc, LocalFree and auto-reset events for the tile downloader.
 */
#include <dirent.h>
#include <errno.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

typedef struct {
    uint8_t ACLineStatus, BatteryFlag, BatteryLifePercent, Reserved1;
    uint32_t BatteryLifeTime, BatteryFullLifeTime;
    uint8_t Reserved2, BackupBatteryFlag, BackupBatteryLifePercent, Reserved3;
    uint32_t BackupBatteryLifeTime, BackupBatteryFullLifeTime;
} SYSTEM_POWER_STATUS_EX;

static int read_text(const char *dir, const char *name, char *buf, size_t size)
{
    char path[512];
    snprintf(path, sizeof path, "/sys/class/power_supply/%s/%s", dir, name);
    FILE *f = fopen(path, "r");
    if (!f) return 0;
    int ok = fgets(buf, (int)size, f) != NULL;
    fclose(f);
    if (ok) buf[strcspn(buf, "\n")] = 0;
    return ok;
}

/* Mains power and no battery unless this machine reports one. */
int GetSystemPowerStatusEx(SYSTEM_POWER_STATUS_EX *status, int update)
{
    char type[32], text[32];
    int battery = -1, charging = 0, mains = -1;
    struct dirent *entry;
    DIR *dir = opendir("/sys/class/power_supply");
    (void)update;
    memset(status, 0, sizeof *status);
    while (dir && (entry = readdir(dir)) != NULL) {
        if (entry->d_name[0] == '.' || !read_text(entry->d_name, "type", type, sizeof type)) continue;
        if (strcmp(type, "Mains") == 0 && read_text(entry->d_name, "online", text, sizeof text))
            mains = atoi(text);
        if (strcmp(type, "Battery") == 0 && read_text(entry->d_name, "capacity", text, sizeof text)) {
            battery = atoi(text);
            if (read_text(entry->d_name, "status", text, sizeof text)) charging = strcmp(text, "Charging") == 0;
        }
    }
    if (dir) closedir(dir);
    status->BatteryLifeTime = status->BatteryFullLifeTime = 0xFFFFFFFF;
    status->BackupBatteryLifeTime = status->BackupBatteryFullLifeTime = 0xFFFFFFFF;
    status->BackupBatteryFlag = 0x80;
    status->BackupBatteryLifePercent = 255;
    if (battery < 0) {
        status->ACLineStatus = 1;
        status->BatteryFlag = 0x80;
        status->BatteryLifePercent = 255;
    } else {
        status->ACLineStatus = (mains == 0 || (mains < 0 && !charging)) ? 0 : 1;
        status->BatteryLifePercent = (uint8_t)(battery > 100 ? 100 : battery);
        status->BatteryFlag = (battery > 66 ? 0x01 : battery > 33 ? 0 : battery > 5 ? 0x02 : 0x04) | (charging ? 0x08 : 0);
    }
    return 1;
}

static intptr_t power_requirements = 0;

void *SetPowerRequirement(void *device, int state, int flags, void *system_state, int state_flags)
{
    (void)device; (void)state; (void)flags; (void)system_state; (void)state_flags;
    return (void *)++power_requirements;
}

int ReleasePowerRequirement(void *handle)
{
    return handle ? 0 : 87; /* ERROR_SUCCESS, or ERROR_INVALID_PARAMETER */
}

typedef struct { uint32_t LedNum, OffOnBlink; int32_t TotalCycleTime, OnTime, OffTime, MetaCycleOn, MetaCycleOff; } NLED_SETTINGS_INFO;

static uint32_t vibrator_state = 0;

int NLedGetDeviceInfo(uint32_t id, void *output)
{
    if (id != 0) return 0;          /* NLED_COUNT_INFO_ID */
    *(int32_t *)output = 1;         /* one LED: the vibrator */
    return 1;
}

int NLedSetDevice(uint32_t id, NLED_SETTINGS_INFO *settings)
{
    static const char *names[] = {"OFF", "ON", "BLINK"};
    if (id != 2 || settings->LedNum != 0 || settings->OffOnBlink > 2) return 0;
    if (settings->OffOnBlink != vibrator_state) {
        vibrator_state = settings->OffOnBlink;
        fprintf(stderr, "coredll: vibreur %s\n", names[vibrator_state]);
    }
    return 1;
}

void SystemIdleTimerReset(void) {}

/* The speaker: names the sound on stderr, a device path's backslashes read as slashes. The flags
 * (SND_*) change nothing here. FALSE when the file cannot be read. */
int PlaySound(const uint16_t *sound, void *module, uint32_t flags)
{
    char file[1024];
    size_t n = 0;
    (void)module; (void)flags;
    if (!sound) return 1;           /* no sound: nothing is playing */
    for (; *sound && n + 4 < sizeof file; sound++) {
        uint32_t c = *sound;
        if (c >= 0xD800 && c < 0xDC00 && sound[1] >= 0xDC00 && sound[1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (*++sound - 0xDC00);
        if (c == '\\') c = '/';
        if (c < 0x80) file[n++] = (char)c;
        else if (c < 0x800) { file[n++] = (char)(0xC0 | c >> 6); file[n++] = (char)(0x80 | (c & 0x3F)); }
        else if (c < 0x10000) {
            file[n++] = (char)(0xE0 | c >> 12); file[n++] = (char)(0x80 | ((c >> 6) & 0x3F));
            file[n++] = (char)(0x80 | (c & 0x3F));
        } else {
            file[n++] = (char)(0xF0 | c >> 18); file[n++] = (char)(0x80 | ((c >> 12) & 0x3F));
            file[n++] = (char)(0x80 | ((c >> 6) & 0x3F)); file[n++] = (char)(0x80 | (c & 0x3F));
        }
    }
    file[n] = 0;
    FILE *f = fopen(file, "rb");
    if (!f) return 0;
    fclose(f);
    fprintf(stderr, "coredll: son %s\n", file);
    return 1;
}

void *LocalAllocImpl(int flags, int size)
{
    return (flags & 0x40) ? calloc(1, (size_t)size) : malloc((size_t)size);
}

void *LocalFreeImpl(void *memory)
{
    free(memory);
    return NULL;
}

__asm__(".globl \"#33\"\n.set \"#33\", LocalAllocImpl");
__asm__(".globl \"#36\"\n.set \"#36\", LocalFreeImpl");

/* Events: small handles 1..MAX_EVENTS, one lock and one condition for all of them. */
#define MAX_EVENTS 64
static struct { int used, manual, signaled; } events[MAX_EVENTS + 1];
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t changed = PTHREAD_COND_INITIALIZER;

intptr_t CreateEvent(void *attributes, int manual_reset, int initial_state, void *name)
{
    intptr_t handle = 0;
    (void)attributes; (void)name;
    pthread_mutex_lock(&lock);
    for (int i = 1; i <= MAX_EVENTS && !handle; i++)
        if (!events[i].used) {
            events[i].used = 1;
            events[i].manual = manual_reset;
            events[i].signaled = initial_state;
            handle = i;
        }
    pthread_mutex_unlock(&lock);
    return handle;
}

static int valid(intptr_t handle) { return handle > 0 && handle <= MAX_EVENTS && events[handle].used; }

int EventModify(intptr_t handle, int function)
{
    int ok;
    pthread_mutex_lock(&lock);
    ok = valid(handle) && (function == 2 || function == 3);
    if (ok) {
        events[handle].signaled = function == 3;
        pthread_cond_broadcast(&changed);
    }
    pthread_mutex_unlock(&lock);
    return ok;
}

/* Waits until any of the events is set; an auto-reset event is reset by the wait it ends. */
int WaitForMultipleObjects(int count, const int32_t *handles, int wait_all, int milliseconds)
{
    struct timespec deadline;
    int result = -1;
    (void)wait_all;
    clock_gettime(CLOCK_REALTIME, &deadline);
    deadline.tv_sec += milliseconds / 1000;
    deadline.tv_nsec += (long)(milliseconds % 1000) * 1000000L;
    if (deadline.tv_nsec >= 1000000000L) { deadline.tv_sec++; deadline.tv_nsec -= 1000000000L; }
    pthread_mutex_lock(&lock);
    while (result == -1) {
        for (int i = 0; i < count && result == -1; i++) {
            if (!valid(handles[i])) { result = -2; break; }
            if (events[handles[i]].signaled) {
                if (!events[handles[i]].manual) events[handles[i]].signaled = 0;
                result = i;
            }
        }
        if (result == -2) { result = -1; break; }   /* WAIT_FAILED */
        if (result != -1) break;
        if (milliseconds == -1) pthread_cond_wait(&changed, &lock);
        else if (pthread_cond_timedwait(&changed, &lock, &deadline) == ETIMEDOUT) { result = 0x102; break; }
    }
    pthread_mutex_unlock(&lock);
    return result;
}

int CloseHandle(intptr_t handle)
{
    int ok;
    pthread_mutex_lock(&lock);
    ok = valid(handle);
    if (ok) events[handle].used = 0;
    pthread_mutex_unlock(&lock);
    return ok;
}
