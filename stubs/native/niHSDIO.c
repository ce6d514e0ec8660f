/* Stand-in for the NI-HSDIO driver (niHSDIO.dll, PXI-6541 digital pattern generator): only the entry
   points that StimulusControl calls. Every resource name names an idle, healthy device; the calls keep
   what they set per device and report it back through niHSDIO_ReadStaticU32 / ReadStaticPFIU32 /
   IsDone, and failures through niHSDIO_GetError. No hardware is driven. */
#include <stdint.h>
#include <stdio.h>
#include <string.h>

#define MAX_DEVICES 16
#define MAX_SESSIONS 64
#define ERR_INVALID_SESSION (-1)   /* invalid session handle */
#define ERR_RSRC_NFOUND (-2)       /* resource not found */
#define ERR_FILE_NOT_FOUND (-3)    /* waveform file could not be opened */
#define ERR_NO_WAVEFORM (-4)       /* named waveform not written */
#define ERR_INVALID_VALUE (-5)     /* value out of range */
#define VAL_CONTINUOUS 1

typedef struct {
    char name[256];
    uint32_t staticChannels, dynamicChannels, tristated;
    uint32_t staticData, pfiData;
    double lowLevel, highLevel;
    char waveformName[256], waveformFile[1024], waveformToGenerate[256];
    int32_t waveformSize, repeatMode, repeatCount;
    int generating;
} device_t;

static device_t devices[MAX_DEVICES];
static int deviceCount = 0;
static int sessionDevice[MAX_SESSIONS + 1];   /* 0 = free, else device index + 1 */
static int32_t lastCode = 0;
static char lastText[512] = "";

static int32_t fail(int32_t code, const char *text, const char *detail)
{
    lastCode = code;
    snprintf(lastText, sizeof lastText, "%s%s%s", text, detail && *detail ? ": " : "", detail ? detail : "");
    return code;
}

static device_t *device_of(intptr_t vi)
{
    if (vi < 1 || vi > MAX_SESSIONS || sessionDevice[vi] == 0) return NULL;
    return &devices[sessionDevice[vi] - 1];
}

/* "0-3,5,7" -> bit mask; an empty list means every channel. */
static uint32_t parse_channels(const char *list)
{
    uint32_t mask = 0;
    const char *p = list;
    if (p == NULL || *p == '\0') return 0xFFFFFFFFu;
    while (*p) {
        int a = 0, b;
        while (*p == ' ' || *p == ',') p++;
        if (*p < '0' || *p > '9') { if (*p) p++; continue; }
        while (*p >= '0' && *p <= '9') a = a * 10 + (*p++ - '0');
        b = a;
        if (*p == '-' || *p == ':') {
            p++; b = 0;
            while (*p >= '0' && *p <= '9') b = b * 10 + (*p++ - '0');
        }
        for (; a <= b && a < 32; a++) mask |= 1u << a;
    }
    return mask;
}

static int32_t open_session(const char *resource, intptr_t *vi)
{
    int d, s;
    *vi = 0;
    if (resource == NULL || *resource == '\0') return fail(ERR_RSRC_NFOUND, "Resource not found", resource);
    for (d = 0; d < deviceCount; d++) if (strcmp(devices[d].name, resource) == 0) break;
    if (d == deviceCount) {
        if (deviceCount == MAX_DEVICES) return fail(ERR_RSRC_NFOUND, "Resource not found", resource);
        memset(&devices[d], 0, sizeof devices[d]);
        strncpy(devices[d].name, resource, sizeof devices[d].name - 1);
        devices[d].highLevel = 3.3;
        deviceCount++;
    }
    for (s = 1; s <= MAX_SESSIONS; s++) if (sessionDevice[s] == 0) break;
    if (s > MAX_SESSIONS) return fail(ERR_RSRC_NFOUND, "No free session", resource);
    sessionDevice[s] = d + 1;
    *vi = s;
    return 0;
}

#define DEVICE_OR_FAIL(vi) device_t *dev = device_of(vi); if (dev == NULL) return fail(ERR_INVALID_SESSION, "Invalid session handle", NULL)

int32_t niHSDIO_InitGenerationSession(const char *resource, uint16_t idQuery, uint16_t reset, const char *options, intptr_t *vi)
{
    (void)idQuery; (void)options;
    int32_t status = open_session(resource, vi);
    if (status == 0 && reset) {
        device_t *dev = device_of(*vi);
        dev->staticChannels = dev->dynamicChannels = dev->tristated = dev->staticData = dev->pfiData = 0;
        dev->generating = 0;
    }
    return status;
}

int32_t niHSDIO_close(intptr_t vi)
{
    DEVICE_OR_FAIL(vi);
    /* Closing a generation session stops its generation. */
    dev->generating = 0;
    sessionDevice[vi] = 0;
    return 0;
}

int32_t niHSDIO_ConfigureDataVoltageCustomLevels(intptr_t vi, const char *channels, double low, double high)
{
    DEVICE_OR_FAIL(vi);
    (void)channels;
    if (low >= high) return fail(ERR_INVALID_VALUE, "Low level must be below high level", NULL);
    dev->lowLevel = low;
    dev->highLevel = high;
    return 0;
}

int32_t niHSDIO_AssignStaticChannels(intptr_t vi, const char *channels)
{
    DEVICE_OR_FAIL(vi);
    uint32_t mask = parse_channels(channels);
    dev->staticChannels |= mask;
    dev->dynamicChannels &= ~mask;
    dev->tristated &= ~mask;
    return 0;
}

int32_t niHSDIO_AssignDynamicChannels(intptr_t vi, const char *channels)
{
    DEVICE_OR_FAIL(vi);
    uint32_t mask = parse_channels(channels);
    dev->dynamicChannels |= mask;
    dev->staticChannels &= ~mask;
    dev->tristated &= ~mask;
    return 0;
}

int32_t niHSDIO_WriteStaticU32(intptr_t vi, uint32_t data, uint32_t mask)
{
    DEVICE_OR_FAIL(vi);
    mask &= dev->staticChannels;
    dev->staticData = (dev->staticData & ~mask) | (data & mask);
    return 0;
}

int32_t niHSDIO_ReadStaticU32(intptr_t vi, uint32_t *data)
{
    DEVICE_OR_FAIL(vi);
    *data = dev->staticData & dev->staticChannels & ~dev->tristated;
    return 0;
}

int32_t niHSDIO_WriteStaticPFIU32(intptr_t vi, uint32_t data, uint32_t mask)
{
    DEVICE_OR_FAIL(vi);
    dev->pfiData = (dev->pfiData & ~mask) | (data & mask);
    return 0;
}

int32_t niHSDIO_ReadStaticPFIU32(intptr_t vi, uint32_t *data)
{
    DEVICE_OR_FAIL(vi);
    *data = dev->pfiData;
    return 0;
}

/* The file is kept by name; its size in 32-bit samples is the file length divided by four. */
int32_t niHSDIO_WriteNamedWaveformFromFileHWS(intptr_t vi, const char *name, const char *path, uint16_t useRate, int32_t *size)
{
    DEVICE_OR_FAIL(vi);
    FILE *f;
    long len;
    (void)useRate;
    f = path ? fopen(path, "rb") : NULL;
    if (f == NULL) return fail(ERR_FILE_NOT_FOUND, "Waveform file could not be opened", path);
    fseek(f, 0, SEEK_END);
    len = ftell(f);
    fclose(f);
    strncpy(dev->waveformName, name ? name : "", sizeof dev->waveformName - 1);
    strncpy(dev->waveformFile, path, sizeof dev->waveformFile - 1);
    dev->waveformSize = (int32_t)(len / 4);
    if (size) *size = dev->waveformSize;
    return 0;
}

int32_t niHSDIO_ConfigureWaveformToGenerate(intptr_t vi, const char *name)
{
    DEVICE_OR_FAIL(vi);
    strncpy(dev->waveformToGenerate, name ? name : "", sizeof dev->waveformToGenerate - 1);
    return 0;
}

int32_t niHSDIO_ConfigureGenerationRepeat(intptr_t vi, int32_t mode, int32_t count)
{
    DEVICE_OR_FAIL(vi);
    dev->repeatMode = mode;
    dev->repeatCount = count;
    return 0;
}

int32_t niHSDIO_Initiate(intptr_t vi)
{
    DEVICE_OR_FAIL(vi);
    if (dev->dynamicChannels != 0 && (dev->waveformToGenerate[0] == '\0' || strcmp(dev->waveformToGenerate, dev->waveformName) != 0))
        return fail(ERR_NO_WAVEFORM, "The waveform to generate has not been written", dev->waveformToGenerate);
    dev->generating = 1;
    return 0;
}

int32_t niHSDIO_Abort(intptr_t vi)
{
    DEVICE_OR_FAIL(vi);
    dev->generating = 0;
    return 0;
}

/* A finite generation is over at once; a continuous one runs until Abort or close. */
int32_t niHSDIO_IsDone(intptr_t vi, uint16_t *done)
{
    DEVICE_OR_FAIL(vi);
    *done = (uint16_t)!(dev->generating && dev->repeatMode == VAL_CONTINUOUS);
    return 0;
}

int32_t niHSDIO_TristateChannels(intptr_t vi, const char *channels, uint16_t tristate)
{
    DEVICE_OR_FAIL(vi);
    uint32_t mask = parse_channels(channels);
    if (tristate) dev->tristated |= mask; else dev->tristated &= ~mask;
    return 0;
}

int32_t niHSDIO_GetError(intptr_t vi, int32_t *code, int32_t size, char *text)
{
    (void)vi;
    if (code) *code = lastCode;
    if (size <= 0 || text == NULL) return (int32_t)strlen(lastText) + 1;
    strncpy(text, lastText, (size_t)size - 1);
    text[size - 1] = '\0';
    return 0;
}
