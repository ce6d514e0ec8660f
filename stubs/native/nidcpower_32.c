/* Stand-in for the NI-DCPower driver (nidcpower_32.dll, PXI-4110 three-channel DC supply): only the
   entry points that StimulusControl calls, plus the attribute getters through which the outputs are
   read back. Every resource name names an idle, healthy device; each channel keeps what is set, and
   failures are reported through niDCPower_GetError. No output is driven. */
#include <stdint.h>
#include <stdio.h>
#include <string.h>

#define MAX_DEVICES 16
#define MAX_SESSIONS 64
#define CHANNELS 3
#define ERR_INVALID_SESSION (-1)     /* invalid session handle */
#define ERR_RSRC_NFOUND (-2)         /* resource not found */
#define ERR_ATTR_NOT_SUPPORTED (-3)  /* attribute not supported */
#define ERR_INVALID_VALUE (-4)       /* value out of range */
#define ERR_BAD_CHANNEL (-5)         /* unknown channel name */

#define VAL_DC_VOLTAGE 1
#define VAL_DC_CURRENT 2
#define ATTR_VOLTAGE_LEVEL 1
#define ATTR_CURRENT_LIMIT 2
#define ATTR_OUTPUT_ENABLED 3

typedef struct {
    int32_t function, sense, currentLimitBehavior;
    double voltageLevel, voltageLevelRange, currentLimit, currentLimitRange;
    double currentLevel, currentLevelRange, voltageLimit, voltageLimitRange;
    uint16_t outputEnabled;
} channel_t;

typedef struct {
    char name[256];
    channel_t ch[CHANNELS];
    unsigned sessionChannels;
    int running;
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

/* "0,1,2", "0-2" or "" (every channel) -> bit mask; 0 when a channel is unknown. */
static unsigned parse_channels(const char *list)
{
    unsigned mask = 0;
    const char *p = list;
    if (p == NULL || *p == '\0') return (1u << CHANNELS) - 1;
    while (*p) {
        int a = 0, b;
        while (*p == ' ' || *p == ',') p++;
        if (*p == '\0') break;
        if (*p < '0' || *p > '9') return 0;
        while (*p >= '0' && *p <= '9') a = a * 10 + (*p++ - '0');
        b = a;
        if (*p == '-' || *p == ':') {
            p++; b = 0;
            while (*p >= '0' && *p <= '9') b = b * 10 + (*p++ - '0');
        }
        if (b >= CHANNELS || a > b) return 0;
        for (; a <= b; a++) mask |= 1u << a;
    }
    return mask;
}

#define DEVICE_OR_FAIL(vi) device_t *dev = device_of(vi); if (dev == NULL) return fail(ERR_INVALID_SESSION, "Invalid session handle", NULL)
#define CHANNELS_OR_FAIL(list) unsigned mask = parse_channels(list); int c; if (mask == 0) return fail(ERR_BAD_CHANNEL, "Unknown channel name", list)
#define FOR_CHANNELS for (c = 0; c < CHANNELS; c++) if (mask & (1u << c))

int32_t niDCPower_InitializeWithChannels(const char *resource, const char *channels, uint16_t reset, const char *options, intptr_t *vi)
{
    int d, s;
    unsigned mask = parse_channels(channels);
    (void)options;
    *vi = 0;
    if (resource == NULL || *resource == '\0') return fail(ERR_RSRC_NFOUND, "Resource not found", resource);
    if (mask == 0) return fail(ERR_BAD_CHANNEL, "Unknown channel name", channels);
    for (d = 0; d < deviceCount; d++) if (strcmp(devices[d].name, resource) == 0) break;
    if (d == deviceCount || reset) {
        if (d == MAX_DEVICES) return fail(ERR_RSRC_NFOUND, "Resource not found", resource);
        memset(&devices[d], 0, sizeof devices[d]);
        strncpy(devices[d].name, resource, sizeof devices[d].name - 1);
        for (s = 0; s < CHANNELS; s++) devices[d].ch[s].function = VAL_DC_VOLTAGE;
        if (d == deviceCount) deviceCount++;
    }
    for (s = 1; s <= MAX_SESSIONS; s++) if (sessionDevice[s] == 0) break;
    if (s > MAX_SESSIONS) return fail(ERR_RSRC_NFOUND, "No free session", resource);
    sessionDevice[s] = d + 1;
    devices[d].sessionChannels = mask;
    *vi = s;
    return 0;
}

/* Closing a session leaves the outputs as they are. */
int32_t niDCPower_close(intptr_t vi)
{
    DEVICE_OR_FAIL(vi);
    sessionDevice[vi] = 0;
    return 0;
}

int32_t niDCPower_ConfigureOutputFunction(intptr_t vi, const char *channels, int32_t function)
{
    DEVICE_OR_FAIL(vi);
    CHANNELS_OR_FAIL(channels);
    if (function != VAL_DC_VOLTAGE && function != VAL_DC_CURRENT) return fail(ERR_INVALID_VALUE, "Unknown output function", NULL);
    FOR_CHANNELS dev->ch[c].function = function;
    return 0;
}

#define SETTER(entry, field) \
int32_t entry(intptr_t vi, const char *channels, double value) \
{ \
    DEVICE_OR_FAIL(vi); \
    CHANNELS_OR_FAIL(channels); \
    FOR_CHANNELS dev->ch[c].field = value; \
    return 0; \
}

SETTER(niDCPower_ConfigureVoltageLevel, voltageLevel)
SETTER(niDCPower_ConfigureVoltageLevelRange, voltageLevelRange)
SETTER(niDCPower_ConfigureCurrentLimitRange, currentLimitRange)
SETTER(niDCPower_ConfigureCurrentLevel, currentLevel)
SETTER(niDCPower_ConfigureCurrentLevelRange, currentLevelRange)
SETTER(niDCPower_ConfigureVoltageLimit, voltageLimit)
SETTER(niDCPower_ConfigureVoltageLimitRange, voltageLimitRange)

int32_t niDCPower_ConfigureCurrentLimit(intptr_t vi, const char *channels, int32_t behavior, double limit)
{
    DEVICE_OR_FAIL(vi);
    CHANNELS_OR_FAIL(channels);
    FOR_CHANNELS { dev->ch[c].currentLimitBehavior = behavior; dev->ch[c].currentLimit = limit; }
    return 0;
}

int32_t niDCPower_ConfigureSense(intptr_t vi, const char *channels, int32_t sense)
{
    DEVICE_OR_FAIL(vi);
    CHANNELS_OR_FAIL(channels);
    FOR_CHANNELS dev->ch[c].sense = sense;
    return 0;
}

int32_t niDCPower_ConfigureOutputEnabled(intptr_t vi, const char *channels, uint16_t enabled)
{
    DEVICE_OR_FAIL(vi);
    CHANNELS_OR_FAIL(channels);
    FOR_CHANNELS dev->ch[c].outputEnabled = enabled ? 1 : 0;
    return 0;
}

int32_t niDCPower_Initiate(intptr_t vi)
{
    DEVICE_OR_FAIL(vi);
    dev->running = 1;
    return 0;
}

int32_t niDCPower_Abort(intptr_t vi)
{
    DEVICE_OR_FAIL(vi);
    dev->running = 0;
    return 0;
}

/* An output counts as enabled only while the session runs (between Initiate and Abort). */
int32_t niDCPower_GetAttributeViBoolean(intptr_t vi, const char *channel, int32_t id, uint16_t *value)
{
    DEVICE_OR_FAIL(vi);
    CHANNELS_OR_FAIL(channel);
    if (id != ATTR_OUTPUT_ENABLED) return fail(ERR_ATTR_NOT_SUPPORTED, "Attribute not supported", NULL);
    *value = 0;
    FOR_CHANNELS { *value = (uint16_t)(dev->ch[c].outputEnabled && dev->running); break; }
    return 0;
}

int32_t niDCPower_GetAttributeViReal64(intptr_t vi, const char *channel, int32_t id, double *value)
{
    DEVICE_OR_FAIL(vi);
    CHANNELS_OR_FAIL(channel);
    FOR_CHANNELS {
        switch (id) {
        case ATTR_VOLTAGE_LEVEL: *value = dev->ch[c].voltageLevel; return 0;
        case ATTR_CURRENT_LIMIT: *value = dev->ch[c].currentLimit; return 0;
        }
        break;
    }
    return fail(ERR_ATTR_NOT_SUPPORTED, "Attribute not supported", NULL);
}

int32_t niDCPower_GetError(intptr_t vi, int32_t *code, int32_t size, char *text)
{
    (void)vi;
    if (code) *code = lastCode;
    if (size <= 0 || text == NULL) return (int32_t)strlen(lastText) + 1;
    strncpy(text, lastText, (size_t)size - 1);
    text[size - 1] = '\0';
    return 0;
}
