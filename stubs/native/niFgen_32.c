/* Stand-in for the NI-FGEN driver (niFgen_32.dll, PXI-5412 waveform generator): only the entry points
   that StimulusControl calls, plus the attribute getters and GetHardwareState through which the
   settings are read back. Every resource name names an idle, healthy single-channel device; the calls
   keep what they set per device, failures are reported through niFgen_GetError. No signal is made. */
#include <stdint.h>
#include <stdio.h>
#include <string.h>

#define MAX_DEVICES 16
#define MAX_SESSIONS 64
#define ERR_INVALID_SESSION (-1)     /* invalid session handle */
#define ERR_RSRC_NFOUND (-2)         /* resource not found */
#define ERR_ATTR_NOT_SUPPORTED (-3)  /* attribute not supported */
#define ERR_FILE_NOT_FOUND (-4)      /* waveform file could not be opened */
#define ERR_INVALID_WAVEFORM (-5)    /* unknown waveform handle */
#define ERR_INVALID_VALUE (-6)       /* value out of range */

/* Attribute IDs, as in StimulusControl.NIFGenInterop.niFgenProperties. */
#define ATTR_OUTPUT_MODE 1
#define ATTR_REF_CLOCK_SOURCE 2
#define ATTR_OUTPUT_ENABLED 3
#define ATTR_OUTPUT_IMPEDANCE 4
#define ATTR_FUNC_WAVEFORM 5
#define ATTR_FUNC_AMPLITUDE 6
#define ATTR_FUNC_DC_OFFSET 7
#define ATTR_FUNC_FREQUENCY 8
#define ATTR_FUNC_START_PHASE 9

typedef struct {
    char name[256];
    int32_t outputMode, waveform, triggerMode, refClockSource, clockMode;
    double amplitude, offset, frequency, startPhase, impedance, arbGain, arbOffset;
    uint16_t outputEnabled;
    char sampleClockSource[64], arbFile[1024];
    int32_t arbHandle, nextHandle;
    int32_t exportSignal[2];   /* signal exported to PFI0, PFI1 (0 = none) */
    int generating;
} device_t;

static device_t devices[MAX_DEVICES];
static int deviceCount = 0;
static int sessionDevice[MAX_SESSIONS + 1];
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

#define DEVICE_OR_FAIL(vi) device_t *dev = device_of(vi); if (dev == NULL) return fail(ERR_INVALID_SESSION, "Invalid session handle", NULL)

int32_t niFgen_init(const char *resource, uint16_t idQuery, uint16_t reset, intptr_t *vi)
{
    int d, s;
    (void)idQuery;
    *vi = 0;
    if (resource == NULL || *resource == '\0') return fail(ERR_RSRC_NFOUND, "Resource not found", resource);
    for (d = 0; d < deviceCount; d++) if (strcmp(devices[d].name, resource) == 0) break;
    if (d == deviceCount || reset) {
        if (d == MAX_DEVICES) return fail(ERR_RSRC_NFOUND, "Resource not found", resource);
        memset(&devices[d], 0, sizeof devices[d]);
        strncpy(devices[d].name, resource, sizeof devices[d].name - 1);
        devices[d].waveform = 1;            /* sine */
        devices[d].amplitude = 1.0;
        devices[d].frequency = 1000.0;
        devices[d].impedance = 50.0;
        devices[d].triggerMode = 2;         /* continuous */
        devices[d].clockMode = 0x2;         /* automatic */
        strcpy(devices[d].sampleClockSource, "OnboardClock");
        if (d == deviceCount) deviceCount++;
    }
    for (s = 1; s <= MAX_SESSIONS; s++) if (sessionDevice[s] == 0) break;
    if (s > MAX_SESSIONS) return fail(ERR_RSRC_NFOUND, "No free session", resource);
    sessionDevice[s] = d + 1;
    *vi = s;
    return 0;
}

int32_t niFgen_close(intptr_t vi)
{
    DEVICE_OR_FAIL(vi);
    sessionDevice[vi] = 0;
    return 0;
}

int32_t niFgen_ConfigureOutputMode(intptr_t vi, int32_t mode)
{
    DEVICE_OR_FAIL(vi);
    dev->outputMode = mode;
    return 0;
}

int32_t niFgen_ConfigureStandardWaveform(intptr_t vi, const char *channel, int32_t waveform, double amplitude, double offset, double frequency, double startPhase)
{
    DEVICE_OR_FAIL(vi);
    (void)channel;
    if (amplitude < 0 || frequency < 0) return fail(ERR_INVALID_VALUE, "Amplitude and frequency may not be negative", NULL);
    dev->waveform = waveform;
    dev->amplitude = amplitude;
    dev->offset = offset;
    dev->frequency = frequency;
    dev->startPhase = startPhase;
    return 0;
}

int32_t niFgen_CreateWaveformFromFileHWS(intptr_t vi, const char *channel, const char *file, uint16_t useRate, uint16_t useGainOffset, int32_t *handle)
{
    DEVICE_OR_FAIL(vi);
    FILE *f;
    (void)channel; (void)useRate; (void)useGainOffset;
    f = file ? fopen(file, "rb") : NULL;
    if (f == NULL) return fail(ERR_FILE_NOT_FOUND, "Waveform file could not be opened", file);
    fclose(f);
    strncpy(dev->arbFile, file, sizeof dev->arbFile - 1);
    dev->arbHandle = ++dev->nextHandle;
    *handle = dev->arbHandle;
    return 0;
}

int32_t niFgen_ConfigureArbWaveform(intptr_t vi, const char *channel, int32_t handle, double gain, double offset)
{
    DEVICE_OR_FAIL(vi);
    (void)channel;
    if (handle == 0 || handle != dev->arbHandle) return fail(ERR_INVALID_WAVEFORM, "Unknown waveform handle", NULL);
    dev->arbGain = gain;
    dev->arbOffset = offset;
    return 0;
}

int32_t niFgen_ConfigureOutputImpedance(intptr_t vi, const char *channel, double impedance)
{
    DEVICE_OR_FAIL(vi);
    (void)channel;
    dev->impedance = impedance;
    return 0;
}

int32_t niFgen_ConfigureTriggerMode(intptr_t vi, const char *channel, int32_t mode)
{
    DEVICE_OR_FAIL(vi);
    (void)channel;
    dev->triggerMode = mode;
    return 0;
}

int32_t niFgen_ConfigureRefClockSource(intptr_t vi, int32_t source)
{
    DEVICE_OR_FAIL(vi);
    dev->refClockSource = source;
    return 0;
}

int32_t niFgen_ConfigureClockMode(intptr_t vi, int32_t mode)
{
    DEVICE_OR_FAIL(vi);
    dev->clockMode = mode;
    return 0;
}

int32_t niFgen_ConfigureSampleClockSource(intptr_t vi, const char *source)
{
    DEVICE_OR_FAIL(vi);
    strncpy(dev->sampleClockSource, source ? source : "", sizeof dev->sampleClockSource - 1);
    return 0;
}

int32_t niFgen_ExportSignal(intptr_t vi, int32_t signal, const char *identifier, const char *terminal)
{
    DEVICE_OR_FAIL(vi);
    (void)identifier;
    if (terminal && strcmp(terminal, "PFI0") == 0) dev->exportSignal[0] = signal;
    else if (terminal && strcmp(terminal, "PFI1") == 0) dev->exportSignal[1] = signal;
    else return fail(ERR_INVALID_VALUE, "Unknown output terminal", terminal);
    return 0;
}

int32_t niFgen_ConfigureOutputEnabled(intptr_t vi, const char *channel, uint16_t enabled)
{
    DEVICE_OR_FAIL(vi);
    (void)channel;
    dev->outputEnabled = enabled ? 1 : 0;
    return 0;
}

int32_t niFgen_InitiateGeneration(intptr_t vi)
{
    DEVICE_OR_FAIL(vi);
    dev->generating = 1;
    return 0;
}

int32_t niFgen_AbortGeneration(intptr_t vi)
{
    DEVICE_OR_FAIL(vi);
    dev->generating = 0;
    return 0;
}

/* 0 = idle, 1 = generating. */
int32_t niFgen_GetHardwareState(intptr_t vi, int32_t *state)
{
    DEVICE_OR_FAIL(vi);
    *state = dev->generating;
    return 0;
}

int32_t niFgen_GetAttributeViBoolean(intptr_t vi, const char *channel, int32_t id, uint16_t *value)
{
    DEVICE_OR_FAIL(vi);
    (void)channel;
    if (id != ATTR_OUTPUT_ENABLED) return fail(ERR_ATTR_NOT_SUPPORTED, "Attribute not supported", NULL);
    *value = dev->outputEnabled;
    return 0;
}

int32_t niFgen_GetAttributeViInt32(intptr_t vi, const char *channel, int32_t id, int32_t *value)
{
    DEVICE_OR_FAIL(vi);
    (void)channel;
    switch (id) {
    case ATTR_OUTPUT_MODE: *value = dev->outputMode; return 0;
    case ATTR_REF_CLOCK_SOURCE: *value = dev->refClockSource; return 0;
    case ATTR_FUNC_WAVEFORM: *value = dev->waveform; return 0;
    }
    return fail(ERR_ATTR_NOT_SUPPORTED, "Attribute not supported", NULL);
}

int32_t niFgen_GetAttributeViReal64(intptr_t vi, const char *channel, int32_t id, double *value)
{
    DEVICE_OR_FAIL(vi);
    (void)channel;
    switch (id) {
    case ATTR_OUTPUT_IMPEDANCE: *value = dev->impedance; return 0;
    case ATTR_FUNC_AMPLITUDE: *value = dev->amplitude; return 0;
    case ATTR_FUNC_DC_OFFSET: *value = dev->offset; return 0;
    case ATTR_FUNC_FREQUENCY: *value = dev->frequency; return 0;
    case ATTR_FUNC_START_PHASE: *value = dev->startPhase; return 0;
    }
    return fail(ERR_ATTR_NOT_SUPPORTED, "Attribute not supported", NULL);
}

int32_t niFgen_GetError(intptr_t vi, int32_t *code, int32_t size, char *text)
{
    (void)vi;
    if (code) *code = lastCode;
    if (size <= 0 || text == NULL) return (int32_t)strlen(lastText) + 1;
    strncpy(text, lastText, (size_t)size - 1);
    text[size - 1] = '\0';
    return 0;
}
