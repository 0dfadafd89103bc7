/* Stand-in for Windows' winmm.dll MIDI functions, with a KORG EMX-1 behind the one input and
 * output device (a plain stand-in for the device, not the device itself). Built as libwinmm.so,
 * which Mono loads for "winmm.dll". Set EMX_STANDIN_PATTERN to a .syx file to give the device a
 * pattern memory; a dump it receives is written back there. Everything the device receives is
 * written to stderr in hex. Callbacks run on the calling thread, inside the call that caused them. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

typedef uint32_t MMRESULT;
typedef void (*MIDICALLBACK)(void *h, uint32_t msg, uintptr_t instance, uintptr_t p1, uintptr_t p2);

typedef struct MIDIHDR {
    unsigned char *lpData;
    uint32_t dwBufferLength, dwBytesRecorded;
    uintptr_t dwUser;
    uint32_t dwFlags;
    struct MIDIHDR *lpNext;
    uintptr_t reserved;
    uint32_t dwOffset;
    uintptr_t dwReserved[8];
} MIDIHDR;

typedef struct { uint16_t wMid, wPid; uint32_t vDriverVersion; char szPname[32]; uint32_t dwSupport; } MIDIINCAPSA;
typedef struct {
    uint16_t wMid, wPid; uint32_t vDriverVersion; char szPname[32];
    uint16_t wTechnology, wVoices, wNotes, wChannelMask; uint32_t dwSupport;
} MIDIOUTCAPSA;

enum { NOERROR = 0, BADDEVICEID = 2, ALLOCATED = 4, INVALHANDLE = 5, BADERRNUM = 9, INVALPARAM = 11,
       UNPREPARED = 64, STILLPLAYING = 65, NOTREADY = 67 };
enum { MIM_OPEN = 0x3C1, MIM_CLOSE, MIM_DATA, MIM_LONGDATA, MOM_OPEN = 0x3C7, MOM_CLOSE, MOM_DONE };
enum { MHDR_DONE = 1, MHDR_PREPARED = 2, MHDR_INQUEUE = 4 };
#define CALLBACK_TYPEMASK 0x70000u
#define CALLBACK_FUNCTION 0x30000u
#define IN_HANDLE ((void *)0x1000)
#define OUT_BASE 0x2000
#define MAX_OUT 1 /* the device's output opens once at a time, as a MIDI interface driver allows */
#define DEVICE_NAME "EMX-1"

typedef struct { int open; MIDICALLBACK cb; uintptr_t instance; } Port;

static Port in_port, out_ports[MAX_OUT];
static int in_started, linked_out = -1;
static struct timespec in_t0;
static MIDIHDR *in_queue[256];
static int in_count;

static void notify(Port *p, void *h, uint32_t msg, uintptr_t p1, uintptr_t p2)
{
    if (p->cb) p->cb(h, msg, p->instance, p1, p2);
}

static int out_slot(void *h)
{
    uintptr_t v = (uintptr_t)h;
    if (v >= OUT_BASE && v < OUT_BASE + MAX_OUT && out_ports[v - OUT_BASE].open) return (int)(v - OUT_BASE);
    return -1;
}

static int in_valid(void *h) { return h == IN_HANDLE && in_port.open; }

static uint32_t in_millis(void)
{
    struct timespec now;
    clock_gettime(CLOCK_MONOTONIC, &now);
    return (uint32_t)((now.tv_sec - in_t0.tv_sec) * 1000 + (now.tv_nsec - in_t0.tv_nsec) / 1000000);
}

static MIDIHDR *dequeue(void)
{
    MIDIHDR *h = in_queue[0];
    memmove(in_queue, in_queue + 1, (size_t)--in_count * sizeof in_queue[0]);
    h->dwFlags = (h->dwFlags & ~MHDR_INQUEUE) | MHDR_DONE;
    return h;
}

/* A message the device sends: it fills the first queued buffer, and the next only when one is too
 * short. */
static void device_send(const unsigned char *data, size_t len)
{
    if (!in_port.open) return;
    if (!in_started) return;
    size_t done = 0;
    while (done < len && in_count > 0) {
        MIDIHDR *h = dequeue();
        size_t n = len - done < h->dwBufferLength ? len - done : h->dwBufferLength;
        memcpy(h->lpData, data + done, n);
        h->dwBytesRecorded = (uint32_t)n;
        done += n;
        notify(&in_port, IN_HANDLE, MIM_LONGDATA, (uintptr_t)h, in_millis());
    }
}

/* ---- the EMX-1 ---- */
static unsigned char *pattern;
static size_t pattern_len;
static int pattern_loaded;

static void load_pattern(void)
{
    const char *path = getenv("EMX_STANDIN_PATTERN");
    pattern_loaded = 1;
    FILE *f = path ? fopen(path, "rb") : NULL;
    if (!f) return;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    pattern = malloc(n > 0 ? (size_t)n : 1);
    pattern_len = fread(pattern, 1, (size_t)n, f);
    fclose(f);
}

static void store_pattern(const unsigned char *msg, size_t len)
{
    const char *path = getenv("EMX_STANDIN_PATTERN");
    free(pattern);
    pattern = malloc(len);
    memcpy(pattern, msg, len);
    pattern_len = len;
    FILE *f = path ? fopen(path, "wb") : NULL;
    if (f) { fwrite(msg, 1, len, f); fclose(f); }
}

static void device_message(const unsigned char *m, size_t len)
{
    static const unsigned char identity[] = { 0xF0, 0x7E, 0x00, 0x06, 0x02, 0x42, 0x69, 0x00, 0x00, 0x00, 0x04, 0x00, 0x01, 0x00, 0xF7 };
    static const unsigned char korg[] = { 0xF0, 0x42, 0x30, 0x69 };
    fprintf(stderr, "winmm stand-in: EMX-1 received");
    for (size_t i = 0; i < len; i++) fprintf(stderr, " %02X", m[i]);
    fprintf(stderr, "\n");
    if (!pattern_loaded) load_pattern();
    if (len == 6 && m[0] == 0xF0 && m[1] == 0x7E && m[3] == 0x06 && m[4] == 0x01 && m[5] == 0xF7) {
        device_send(identity, sizeof identity);
    } else if (len == 6 && !memcmp(m, korg, 4) && m[4] == 0x10 && m[5] == 0xF7) {
        unsigned char fail[] = { 0xF0, 0x42, 0x30, 0x69, 0x22, 0xF7 };
        if (pattern_len > 0) device_send(pattern, pattern_len);
        else device_send(fail, sizeof fail);
    } else if (len > 6 && !memcmp(m, korg, 4) && m[4] == 0x40 && m[len - 1] == 0xF7) {
        unsigned char ack[] = { 0xF0, 0x42, 0x30, 0x69, 0x23, 0xF7 };
        store_pattern(m, len);
        device_send(ack, sizeof ack);
    }
}

/* Splits what arrives into messages: F0 ... F7, a status byte with its data bytes, a real-time
 * byte alone. Bytes that start no message are ignored. */
static void device_receive(const unsigned char *data, size_t len)
{
    size_t i = 0;
    while (i < len) {
        size_t end = i + 1;
        if (data[i] == 0xF0) {
            while (end < len && data[end - 1] != 0xF7) end++;
        } else if (data[i] >= 0x80 && data[i] < 0xF8) {
            while (end < len && data[end] < 0x80) end++;
        } else if (data[i] < 0x80) {
            i++;
            continue;
        }
        device_message(data + i, end - i);
        i = end;
    }
}

/* ---- error texts ---- */
static const char *error_text(uint32_t err)
{
    switch (err) {
    case NOERROR: return "no error";
    case BADDEVICEID: return "no MIDI device with that id";
    case ALLOCATED: return "the MIDI device is already open";
    case INVALHANDLE: return "not an open MIDI handle";
    case BADERRNUM: return "no text for that error number";
    case INVALPARAM: return "a parameter is not valid";
    case UNPREPARED: return "the header is not prepared";
    case STILLPLAYING: return "the header is still in use";
    case NOTREADY: return "the input and output are not linked that way";
    default: return NULL;
    }
}

static MMRESULT get_error_text(uint32_t err, uint16_t *text, uint32_t cch)
{
    const char *s = error_text(err);
    if (!s) return BADERRNUM;
    if (!text || cch == 0) return INVALPARAM;
    uint32_t i = 0;
    for (; s[i] && i + 1 < cch; i++) text[i] = (uint16_t)s[i];
    text[i] = 0;
    return NOERROR;
}

MMRESULT midiInGetErrorText(uint32_t err, uint16_t *text, uint32_t cch) { return get_error_text(err, text, cch); }
MMRESULT midiOutGetErrorText(uint32_t err, uint16_t *text, uint32_t cch) { return get_error_text(err, text, cch); }

/* ---- devices ---- */
uint32_t midiInGetNumDevs(void) { return 1; }
uint32_t midiOutGetNumDevs(void) { return 1; }

/* A device index or an open handle. */
MMRESULT midiInGetDevCaps(uintptr_t id, MIDIINCAPSA *caps, uint32_t cb)
{
    if (id != 0 && !in_valid((void *)id)) return BADDEVICEID;
    if (!caps) return INVALPARAM;
    MIDIINCAPSA c = { 0 };
    strcpy(c.szPname, DEVICE_NAME);
    memcpy(caps, &c, cb < sizeof c ? cb : sizeof c);
    return NOERROR;
}

MMRESULT midiOutGetDevCaps(uintptr_t id, MIDIOUTCAPSA *caps, uint32_t cb)
{
    if (id != 0 && out_slot((void *)id) < 0) return BADDEVICEID;
    if (!caps) return INVALPARAM;
    MIDIOUTCAPSA c = { 0 };
    strcpy(c.szPname, DEVICE_NAME);
    c.wTechnology = 1; /* MOD_MIDIPORT */
    c.wChannelMask = 0xFFFF;
    memcpy(caps, &c, cb < sizeof c ? cb : sizeof c);
    return NOERROR;
}

MMRESULT midiInGetID(void *h, uint32_t *id)
{
    if (!in_valid(h)) return INVALHANDLE;
    *id = 0;
    return NOERROR;
}

MMRESULT midiOutGetID(void *h, uint32_t *id)
{
    if (out_slot(h) < 0) return INVALHANDLE;
    *id = 0;
    return NOERROR;
}

static void set_callback(Port *p, uintptr_t cb, uintptr_t instance, uint32_t flags)
{
    p->cb = (flags & CALLBACK_TYPEMASK) == CALLBACK_FUNCTION ? (MIDICALLBACK)cb : NULL;
    p->instance = instance;
}

/* ---- input ---- */
MMRESULT midiInOpen(void **ph, uint32_t id, uintptr_t cb, uintptr_t instance, uint32_t flags)
{
    if (!ph) return INVALPARAM;
    if (id != 0) return BADDEVICEID;
    if (in_port.open) return ALLOCATED;
    set_callback(&in_port, cb, instance, flags);
    in_port.open = 1;
    in_started = 0;
    in_count = 0;
    *ph = IN_HANDLE;
    notify(&in_port, IN_HANDLE, MIM_OPEN, 0, 0);
    return NOERROR;
}

MMRESULT midiInClose(void *h)
{
    if (!in_valid(h)) return INVALHANDLE;
    if (in_count > 0) return STILLPLAYING;
    notify(&in_port, h, MIM_CLOSE, 0, 0);
    in_port.open = 0;
    in_started = 0;
    linked_out = -1;
    return NOERROR;
}

MMRESULT midiInPrepareHeader(void *h, MIDIHDR *hdr, uint32_t cb)
{
    if (!in_valid(h)) return INVALHANDLE;
    if (!hdr || cb < sizeof(MIDIHDR) || !hdr->lpData) return INVALPARAM;
    hdr->dwFlags |= MHDR_PREPARED;
    return NOERROR;
}

MMRESULT midiInUnprepareHeader(void *h, MIDIHDR *hdr, uint32_t cb)
{
    if (!in_valid(h)) return INVALHANDLE;
    if (!hdr || cb < sizeof(MIDIHDR)) return INVALPARAM;
    if (hdr->dwFlags & MHDR_INQUEUE) return STILLPLAYING;
    hdr->dwFlags &= ~MHDR_PREPARED;
    return NOERROR;
}

MMRESULT midiInAddBuffer(void *h, MIDIHDR *hdr, uint32_t cb)
{
    if (!in_valid(h)) return INVALHANDLE;
    if (!hdr || cb < sizeof(MIDIHDR) || in_count == (int)(sizeof in_queue / sizeof in_queue[0])) return INVALPARAM;
    if (!(hdr->dwFlags & MHDR_PREPARED)) return UNPREPARED;
    if (hdr->dwFlags & MHDR_INQUEUE) return STILLPLAYING;
    hdr->dwFlags = (hdr->dwFlags & ~MHDR_DONE) | MHDR_INQUEUE;
    hdr->dwBytesRecorded = 0;
    in_queue[in_count++] = hdr;
    return NOERROR;
}

MMRESULT midiInStart(void *h)
{
    if (!in_valid(h)) return INVALHANDLE;
    if (!in_started) clock_gettime(CLOCK_MONOTONIC, &in_t0);
    in_started = 1;
    return NOERROR;
}

MMRESULT midiInStop(void *h)
{
    if (!in_valid(h)) return INVALHANDLE;
    in_started = 0;
    return NOERROR;
}

MMRESULT midiInReset(void *h)
{
    if (!in_valid(h)) return INVALHANDLE;
    in_started = 0;
    while (in_count > 0) {
        MIDIHDR *hdr = dequeue();
        hdr->dwBytesRecorded = 0;
        notify(&in_port, h, MIM_LONGDATA, (uintptr_t)hdr, 0);
    }
    return NOERROR;
}

/* ---- output ---- */
MMRESULT midiOutOpen(void **ph, uint32_t id, uintptr_t cb, uintptr_t instance, uint32_t flags)
{
    if (!ph) return INVALPARAM;
    if (id != 0) return BADDEVICEID;
    for (int i = 0; i < MAX_OUT; i++) {
        if (out_ports[i].open) continue;
        set_callback(&out_ports[i], cb, instance, flags);
        out_ports[i].open = 1;
        *ph = (void *)(uintptr_t)(OUT_BASE + i);
        notify(&out_ports[i], *ph, MOM_OPEN, 0, 0);
        return NOERROR;
    }
    return ALLOCATED;
}

MMRESULT midiOutClose(void *h)
{
    int s = out_slot(h);
    if (s < 0) return INVALHANDLE;
    notify(&out_ports[s], h, MOM_CLOSE, 0, 0);
    out_ports[s].open = 0;
    if (linked_out == s) linked_out = -1;
    return NOERROR;
}

MMRESULT midiOutReset(void *h) { return out_slot(h) < 0 ? INVALHANDLE : NOERROR; }

MMRESULT midiOutPrepareHeader(void *h, MIDIHDR *hdr, uint32_t cb)
{
    if (out_slot(h) < 0) return INVALHANDLE;
    if (!hdr || cb < sizeof(MIDIHDR) || !hdr->lpData) return INVALPARAM;
    hdr->dwFlags = (hdr->dwFlags & ~MHDR_DONE) | MHDR_PREPARED;
    return NOERROR;
}

MMRESULT midiOutUnprepareHeader(void *h, MIDIHDR *hdr, uint32_t cb)
{
    if (out_slot(h) < 0) return INVALHANDLE;
    if (!hdr || cb < sizeof(MIDIHDR)) return INVALPARAM;
    if (hdr->dwFlags & MHDR_INQUEUE) return STILLPLAYING;
    hdr->dwFlags &= ~MHDR_PREPARED;
    return NOERROR;
}

MMRESULT midiOutLongMsg(void *h, MIDIHDR *hdr, uint32_t cb)
{
    int s = out_slot(h);
    if (s < 0) return INVALHANDLE;
    if (!hdr || cb < sizeof(MIDIHDR)) return INVALPARAM;
    if (!(hdr->dwFlags & MHDR_PREPARED)) return UNPREPARED;
    device_receive(hdr->lpData, hdr->dwBufferLength);
    hdr->dwFlags |= MHDR_DONE;
    notify(&out_ports[s], h, MOM_DONE, (uintptr_t)hdr, 0);
    return NOERROR;
}

/* ---- thru ---- */
MMRESULT midiConnect(void *hmi, void *hmo, void *reserved)
{
    int s = out_slot(hmo);
    if (!in_valid(hmi) || s < 0 || reserved) return INVALHANDLE;
    if (linked_out >= 0) return NOTREADY;
    linked_out = s;
    return NOERROR;
}

MMRESULT midiDisconnect(void *hmi, void *hmo, void *reserved)
{
    int s = out_slot(hmo);
    if (!in_valid(hmi) || s < 0 || reserved) return INVALHANDLE;
    if (linked_out != s) return NOTREADY;
    linked_out = -1;
    return NOERROR;
}
