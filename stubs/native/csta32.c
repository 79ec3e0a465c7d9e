/* Stand-in for csta32.dll, the TSAPI client library through which PowerDirectoryServer talks to a
 * telephone system (PBX), mapped by PowerDirectoryServer.exe.config. There is no PBX here: this
 * library plays it. It opens streams, answers every request that the server makes with the
 * confirmation event the server reads back through acsGetEventPoll (or with a CSTA universal
 * failure), and keeps a log of the requests. The stub* functions at the end are for tests only:
 * they take a server off line, make the next request fail, queue the PBX's name request
 * (private data "alpha tag") and hand out the request log.
 *
 * Event layout, as the server reads it (offsets 0-based): 0 ACS handle (4 bytes), 4 event class
 * (2), 6 event type (2), 8 invoke id or monitor cross-reference id (4), 12 call id, cross-reference
 * id or error code (4), then a device (64). Numbers are little-endian.
 * Private data: vendor (32 bytes), length (2), data.
 * Mono hands strings to and from native code as UTF-8, and the server keeps one byte per
 * character: bytes from 0x80 up travel as two-byte UTF-8 sequences both ways. A string argument
 * arrives only up to its first null character. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <pthread.h>
#include <sys/time.h>

#define ACSCONFIRMATION 2
#define CSTAREQUEST 3
#define CSTACONFIRMATION 5
#define ACS_OPEN_STREAM_CONF 2
#define CSTA_UNIVERSAL_FAILURE_CONF 53
#define CSTA_ESCAPE_SVC_REQ 91
#define ACSERR_BADHDL -9
#define ACSERR_NOMESSAGE -8
#define ACSERR_UBUFSMALL -7
#define ACSERR_NOSERVER -1
#define MAXSTREAMS 16
#define MAXEVENTS 64
#define DELAY 0.03 /* seconds from a request to its answer, as over a network */

typedef struct { unsigned char data[400]; int len; unsigned char priv[200]; int plen; double due; } event_t;
typedef struct { int handle; char server[128]; event_t q[MAXEVENTS]; int head, count; } stream_t;

static stream_t streams[MAXSTREAMS];
static pthread_mutex_t mtx = PTHREAD_MUTEX_INITIALIZER;
static int nexthandle = 1, nextinvoke = 1, nextxref = 1, nextcall = 1, failnext = 0;
static char down[16][128];
static char reqlog[8192];

static double now(void)
{
    struct timeval tv;
    gettimeofday(&tv, NULL);
    return tv.tv_sec + tv.tv_usec / 1e6;
}

/* "pbx!2555" -> "pbx" */
static void servername(const char *full, char *out)
{
    snprintf(out, 128, "%s", full ? full : "");
    char *p = strchr(out, '!');
    if (p) *p = 0;
}

static int isdown(const char *server)
{
    for (int i = 0; i < 16; i++)
        if (down[i][0] && strcasecmp(down[i], server) == 0) return 1;
    return 0;
}

static stream_t *find(int handle)
{
    for (int i = 0; i < MAXSTREAMS; i++)
        if (streams[i].handle && streams[i].handle == handle) return &streams[i];
    return NULL;
}

static void logreq(const char *fmt, const char *a, const char *b, int n)
{
    char line[512];
    snprintf(line, sizeof line, fmt, a ? a : "", b ? b : "", n);
    fprintf(stderr, "csta32 stand-in: %s\n", line);
    if (strlen(reqlog) + strlen(line) + 2 < sizeof reqlog) {
        strcat(reqlog, line);
        strcat(reqlog, "\n");
    }
}

/* n UTF-8 characters of s as bytes (character value modulo 256); returns the rest of s */
static const char *bytesof(const char *s, unsigned char *out, int n)
{
    const unsigned char *p = (const unsigned char *)s;
    for (int i = 0; p && i < n; i++) {
        unsigned int c = *p++;
        if (c >= 0xC0 && (*p & 0xC0) == 0x80) c = ((c & 0x1F) << 6) | (*p++ & 0x3F);
        out[i] = (unsigned char)c;
    }
    return (const char *)p;
}

/* n bytes into the caller's string buffer, bytes from 0x80 up as two-byte UTF-8 */
static int putbytes(char *dst, int room, const unsigned char *src, int n)
{
    int j = 0;
    for (int i = 0; i < n; i++) {
        if (j + 2 > room) return -1;
        if (src[i] < 0x80) dst[j++] = (char)src[i];
        else { dst[j++] = (char)(0xC0 | (src[i] >> 6)); dst[j++] = (char)(0x80 | (src[i] & 0x3F)); }
    }
    return j;
}

static void put32(unsigned char *b, int v)
{
    b[0] = v & 255; b[1] = (v >> 8) & 255; b[2] = (v >> 16) & 255; b[3] = (v >> 24) & 255;
}

static int get32(const unsigned char *b)
{
    return b[0] | (b[1] << 8) | (b[2] << 16) | (b[3] << 24);
}

static event_t *queue(stream_t *s, int cls, int type)
{
    if (s->count >= MAXEVENTS) return NULL;
    event_t *e = &s->q[(s->head + s->count++) % MAXEVENTS];
    memset(e, 0, sizeof *e);
    put32(e->data, s->handle);
    e->data[4] = cls;
    e->data[6] = type;
    e->len = 80;
    e->due = now() + DELAY;
    return e;
}

/* Answers a CSTA request: a new invoke id, and its confirmation of the given type, or a
 * universal failure when a test asked for one. value goes to offset 12, device to 16. */
static int confirm(int handle, int type, int value, const char *device)
{
    pthread_mutex_lock(&mtx);
    stream_t *s = find(handle);
    int invoke = nextinvoke++;
    event_t *e = s ? queue(s, CSTACONFIRMATION, failnext ? CSTA_UNIVERSAL_FAILURE_CONF : type) : NULL;
    if (e) {
        put32(e->data + 8, invoke);
        put32(e->data + 12, failnext ? failnext : value);
        if (device) strncpy((char *)e->data + 16, device, 63);
    }
    failnext = 0;
    pthread_mutex_unlock(&mtx);
    return s ? invoke : ACSERR_BADHDL;
}

/* the call id of a connection id (4 bytes call id, then the device), passed as bytes */
static int callof(const unsigned char *conn)
{
    return conn ? get32(conn) : 0;
}

/* the same, passed as a string */
static int callofstr(const char *conn)
{
    unsigned char b[4] = {0, 0, 0, 0};
    bytesof((const char *)conn, b, 4);
    return get32(b);
}

int acsOpenStream(int *handle, int idtype, int invokeid, int streamtype, const char *server, const char *login,
                  const char *passwd, const char *app, int level, const char *version, short sq, short sx,
                  short rq, short rx, long priv)
{
    char name[128];
    servername(server, name);
    logreq("acsOpenStream %s %s", name, version, 0);
    pthread_mutex_lock(&mtx);
    int rc = ACSERR_NOSERVER;
    for (int i = 0; i < MAXSTREAMS && !isdown(name) && name[0]; i++) {
        if (streams[i].handle) continue;
        memset(&streams[i], 0, sizeof streams[i]);
        streams[i].handle = *handle = nexthandle++;
        strcpy(streams[i].server, name);
        rc = nextinvoke++;
        event_t *e = queue(&streams[i], ACSCONFIRMATION, ACS_OPEN_STREAM_CONF);
        put32(e->data + 8, rc);
        strcpy((char *)e->data + 12, "TS1-2");
        break;
    }
    pthread_mutex_unlock(&mtx);
    return rc;
}

int acsAbortStream(int handle, long priv)
{
    pthread_mutex_lock(&mtx);
    stream_t *s = find(handle);
    if (s) s->handle = 0;
    pthread_mutex_unlock(&mtx);
    logreq("acsAbortStream %s%s%d", "", "", handle);
    return s ? 0 : ACSERR_BADHDL;
}

int acsGetEventPoll(int handle, char *buf, short *size, char *priv, short *numevents)
{
    int rc = ACSERR_NOMESSAGE;
    pthread_mutex_lock(&mtx);
    stream_t *s = find(handle);
    *numevents = s ? s->count : 0;
    if (!s) rc = ACSERR_BADHDL;
    else if (s->count && s->q[s->head].due <= now()) {
        event_t *e = &s->q[s->head];
        int n = putbytes(buf, *size, e->data, e->len);
        if (n < 0) rc = ACSERR_UBUFSMALL;
        else {
            if (e->plen && priv) putbytes(priv, strlen(priv), e->priv, e->plen);
            *size = (short)n;
            s->head = (s->head + 1) % MAXEVENTS;
            *numevents = --s->count;
            rc = 0;
        }
    }
    pthread_mutex_unlock(&mtx);
    return rc;
}

int cstaMonitorDevice(int h, int inv, const char *device, const char *filter, void *priv)
{
    logreq("cstaMonitorDevice %s%s", device, "", 0);
    pthread_mutex_lock(&mtx);
    int xref = nextxref++;
    pthread_mutex_unlock(&mtx);
    return confirm(h, 114, xref, device);
}

int cstaSnapshotDeviceReq(int h, int inv, const char *device, long priv)
{
    logreq("cstaSnapshotDeviceReq %s%s", device, "", 0);
    return confirm(h, 123, 0, NULL);
}

int cstaMakeCall(int h, int inv, const char *calling, const char *called, const char *priv)
{
    logreq("cstaMakeCall %s %s", calling, called, 0);
    pthread_mutex_lock(&mtx);
    int call = nextcall++;
    pthread_mutex_unlock(&mtx);
    return confirm(h, 24, call, calling);
}

int cstaConsultationCall(int h, int inv, const unsigned char *held, const char *called, const char *priv)
{
    logreq("cstaConsultationCall %s%s call=%d", called, "", callof(held));
    pthread_mutex_lock(&mtx);
    int call = nextcall++;
    pthread_mutex_unlock(&mtx);
    return confirm(h, 14, call, NULL);
}

int cstaTransferCall(int h, int inv, const unsigned char *held, const unsigned char *active, const char *priv)
{
    logreq("cstaTransferCall %s%scall=%d", "", "", callof(held));
    return confirm(h, 52, 0, NULL);
}

int cstaConferenceCall(int h, int inv, const unsigned char *held, const unsigned char *active, const char *priv)
{
    logreq("cstaConferenceCall %s%scall=%d", "", "", callof(held));
    return confirm(h, 12, 0, NULL);
}

int cstaClearConnection(int h, int inv, const unsigned char *conn, const char *priv)
{
    logreq("cstaClearConnection %s%scall=%d", "", "", callof(conn));
    return confirm(h, 10, 0, NULL);
}

int cstaHoldCall(int h, int inv, const unsigned char *conn, short reservation, const char *priv)
{
    logreq("cstaHoldCall %s%scall=%d", "", "", callof(conn));
    return confirm(h, 22, 0, NULL);
}

int cstaRetrieveCall(int h, int inv, const unsigned char *conn, const char *priv)
{
    logreq("cstaRetrieveCall %s%scall=%d", "", "", callof(conn));
    return confirm(h, 42, 0, NULL);
}

int cstaCallCompletion(int h, int inv, short feature, const unsigned char *conn, const char *priv)
{
    logreq("cstaCallCompletion %s%scall=%d", "", "", callof(conn));
    return confirm(h, 6, 0, NULL);
}

int cstaDeflectCall(int h, int inv, const char *conn, const char *target, long priv)
{
    logreq("cstaDeflectCall %s%s call=%d", target, "", callofstr(conn));
    return confirm(h, 16, 0, NULL);
}

int cstaQueryForwarding(int h, int inv, const char *device, long priv)
{
    logreq("cstaQueryForwarding %s%s", device, "", 0);
    return confirm(h, 32, 0, NULL);
}

int cstaSetForwarding(int h, int inv, const char *device, int type, int on, const char *dest, long priv)
{
    logreq("cstaSetForwarding %s %s", device, on ? dest : "off", 0);
    return confirm(h, 48, 0, NULL);
}

int cstaQueryAgentState(int h, int inv, const char *device, long priv)
{
    logreq("cstaQueryAgentState %s%s", device, "", 0);
    return confirm(h, 34, 0, NULL);
}

/* Private-data services; the type is byte 7 of the vendor field (0x7B: a name for the display
 * of a call, the answer to the PBX's name request). Mono passes a string argument only up to its
 * first null character, and the vendor field is padded with nulls: what follows it (length, data)
 * does not arrive here. */
int cstaEscapeService(int h, int inv, const char *priv)
{
    unsigned char b[7] = {0, 0, 0, 0, 0, 0, 0};
    bytesof(priv, b, 7);
    logreq("cstaEscapeService %s%stype=%d", "", "", b[6]);
    return confirm(h, 90, 0, NULL);
}

/* ---- for tests ---- */

/* down=1: acsOpenStream to this server fails until down=0 */
int stubServerDown(const char *server, int isdown_)
{
    char name[128];
    servername(server, name);
    pthread_mutex_lock(&mtx);
    for (int i = 0; i < 16; i++) {
        if (isdown_ && !down[i][0]) { strcpy(down[i], name); break; }
        if (!isdown_ && strcasecmp(down[i], name) == 0) down[i][0] = 0;
    }
    pthread_mutex_unlock(&mtx);
    return 0;
}

/* the next CSTA request is answered with a universal failure of this error code */
int stubFailNext(int error)
{
    failnext = error;
    return 0;
}

/* The PBX asks for the name of an external caller that rings at an internal device: an escape
 * service request with private data type 0x7B (internal device 12 bytes, the 4-byte id of the
 * request, the caller 24 bytes). Returns -1 when no stream to the server is open. */
int stubAlphaTagRequest(const char *server, const char *device, int id, const char *caller)
{
    static const unsigned char vendor[7] = {0x2B, 0x0C, 0x02, 0x89, 0x3D, 0x2A, 0x7B};
    int rc = -1;
    pthread_mutex_lock(&mtx);
    for (int i = 0; i < MAXSTREAMS; i++) {
        if (!streams[i].handle || strcasecmp(streams[i].server, server)) continue;
        event_t *e = queue(&streams[i], CSTAREQUEST, CSTA_ESCAPE_SVC_REQ);
        if (!e) break;
        memcpy(e->priv, vendor, 7);
        e->priv[32] = 44;
        e->priv[34] = 0x30; e->priv[35] = 0x82; e->priv[37] = 40;
        strncpy((char *)e->priv + 38, device, 12);
        put32(e->priv + 50, id);
        strncpy((char *)e->priv + 54, caller, 24);
        e->plen = 78;
        rc = 0;
        break;
    }
    pthread_mutex_unlock(&mtx);
    return rc;
}

/* copies the request log (one line per request) into out and clears it */
int stubTakeLog(char *out, int size)
{
    pthread_mutex_lock(&mtx);
    snprintf(out, size, "%s", reqlog);
    int n = strlen(out);
    reqlog[0] = 0;
    pthread_mutex_unlock(&mtx);
    return n;
}
