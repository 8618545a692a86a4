/* Stand-in for the recorder library StelaRecorder.DLL, a Windows DLL that can't be had here, and for
 * the recorder device behind it. Not the real recorder: it holds each connection's lines in memory
 * (no socket, no sound) and exports only the calls that frmTestRecorder makes, with the layouts that
 * Mono marshals on 64-bit Linux. Return codes are rs_error values. */
#define _DEFAULT_SOURCE
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

enum { ERREC_OK = 1, ERREC_NOCOMPUTERNAME = -10, ERREC_NOCONNECTION = -11, ERREC_NOLINE = -13,
       ERREC_RUNNING = -14, ERREC_NORUN = -15, ERREC_OTHER = -17 };
enum { RS_VERSION_MAJOR = 5, RS_VERSION_MINOR = 10, RS_STATUS_RUN = 2, RS_PROVOZ_EXE = 1,
       RS_DIRECTIONINPUT = 80, RS_DIRECTIONOUTPUT = 79, RS_DIRECTIONUNKNOWN = 45,
       RS_CAP_DTMF = 1, RS_CAP_HOOK = 8 };
enum { VT_BSTR = 8, VARIANT_TRUE = -1 };

typedef struct { uint16_t vt, wReserved1, wReserved2, wReserved3; char *p; int32_t p2; } PropVariant;
typedef int16_t VariantBool;

typedef struct {
    PropVariant NameLine, NameOfSoundCard;
    int32_t KanalOfSoundCard, CisloLinky, CisloSoundCard, Capability;
    VariantBool IsFullDuplex;
} RS_LineNastaveni;

typedef struct {
    double CasAktivni, CasNeaktivni, CasZvednuto, CasZaveseno, CasStartNahravani, CasStopNahravani,
           CasZvoneni, Cas1Zvoneni;
    PropVariant DTMF;
    int32_t SmerNahravky, PocetNahravek, PocetNahravekDnes, PocetZvednuti, PocetAktivni, Unikat,
            LastError, PocetZapisuDoProtokolu, WriteStatus, Watching;
    VariantBool IsInit, IsAktivni, IsZvednuto, IsNahravano, IsZvoni, IsAdeptPrichoziHovor,
                IsPriposlech, IsDirthy, IsWrite;
} RS_LineStav;

typedef struct {
    double TimeOfStart;
    PropVariant MainDirectory;
    int32_t TypeOfRun, NrLines, VerzeOSMajor, VerzeOSMinor, OsPlatform, VerzeRecorderMajor,
            VerzeRecorderMinor, VerzeStelaDLLMajor, VerzeStelaDLLMinor, VerzeStelaHWMajor,
            VerzeStelaHWMinor, VerzeStelaWriterMajor, VerzeStelaWriterMinor,
            VerzeStelaInterfaceMajor, VerzeStelaInterfaceMinor;
} RS_Nastaveni;

typedef struct {
    PropVariant MasterIP;
    int32_t Status, LastUnikat, PocetZkonvertovanych, DobaKonverzeACM, LastError;
    VariantBool IsMaster, IsWriterOK;
} RS_Stav;

typedef struct {
    int recording, watching, direction, recordings, unikat;
    double start, stop;
    char *dtmf;
} Line;

typedef struct Connection {
    struct Connection *next;
    int handle, nrLines, port, lastUnikat;
    char *name;
    double started;
    Line *lines;
} Connection;

static int globalInits, lastHandle = 1;   /* handles start at 2: 1 reads as ERREC_OK */
static Connection *connections;

/* Now as an OLE date: local days since 1899-12-30. */
static double now(void) {
    time_t t = time(NULL);
    struct tm local;
    localtime_r(&t, &local);
    return 25569.0 + (double)(t + local.tm_gmtoff) / 86400.0;
}

/* The UTF-16 text of a VT_BSTR VARIANT, as UTF-8; empty for any other VARIANT. */
static char *text_of(const PropVariant *v) {
    uint32_t bytes = 0, i;
    if (v->vt == VT_BSTR && v->p) memcpy(&bytes, v->p - 4, 4);
    const uint16_t *w = (const uint16_t *)v->p;
    char *s = malloc(bytes / 2 * 3 + 1), *o = s;
    for (i = 0; i < bytes / 2; i++) {
        if (w[i] < 0x80) { *o++ = (char)w[i]; continue; }
        if (w[i] >= 0x800) { *o++ = (char)(0xE0 | w[i] >> 12); *o++ = (char)(0x80 | (w[i] >> 6 & 0x3F)); }
        else *o++ = (char)(0xC0 | w[i] >> 6);
        *o++ = (char)(0x80 | (w[i] & 0x3F));
    }
    *o = 0;
    return s;
}

/* Hands back 8-bit text the way Marshal.FreeBSTR frees it under Mono: malloc'd, length first. */
static void hand_back(PropVariant *v, const char *text) {
    uint32_t len = (uint32_t)strlen(text);
    char *b = malloc(4 + len + 2);
    memcpy(b, &len, 4);
    memcpy(b + 4, text, len + 1);
    b[4 + len + 1] = 0;
    v->vt = VT_BSTR;
    v->p = b + 4;
}

static Connection *connection(int handle) {
    Connection *c = connections;
    while (c && c->handle != handle) c = c->next;
    return c;
}

/* The connection and line a call names, or the error code. */
static int find(int handle, int index, Connection **c, Line **l) {
    if (!(*c = connection(handle))) return ERREC_NOCONNECTION;
    if (index < 0 || index >= (*c)->nrLines) return ERREC_NOLINE;
    *l = &(*c)->lines[index];
    return ERREC_OK;
}

int STLRec_GlobalInit(void) {
    globalInits++;
    return ERREC_OK;
}

int STLRec_GlobalDeInit(void) {
    if (!globalInits) return ERREC_NORUN;
    globalInits--;
    return ERREC_OK;
}

int STLRec_Init(int nrLines, PropVariant namePC, int port) {
    if (!globalInits) return ERREC_NORUN;
    char *name = text_of(&namePC);
    int err = !*name ? ERREC_NOCOMPUTERNAME : nrLines < 1 ? ERREC_NOLINE : ERREC_OK;
    if (err != ERREC_OK) {
        free(name);
        return err;
    }
    Connection *c = calloc(1, sizeof *c);
    c->lines = calloc((size_t)nrLines, sizeof *c->lines);
    c->handle = ++lastHandle;
    c->nrLines = nrLines;
    c->name = name;
    c->port = port;
    c->started = now();
    c->next = connections;
    connections = c;
    return c->handle;
}

int STLRec_DeInit(int handle) {
    Connection **p = &connections, *c;
    while (*p && (*p)->handle != handle) p = &(*p)->next;
    if (!(c = *p)) return ERREC_NOCONNECTION;
    *p = c->next;
    for (int i = 0; i < c->nrLines; i++) free(c->lines[i].dtmf);
    free(c->lines);
    free(c->name);
    free(c);
    return ERREC_OK;
}

int STLRec_Recording(int handle, int index, int32_t tap) {
    Connection *c;
    Line *l;
    int err = find(handle, index, &c, &l);
    if (err != ERREC_OK) return err;
    if (tap) {
        if (l->recording) return ERREC_RUNNING;
        l->recording = 1;
        l->start = now();
        l->recordings++;
        l->unikat = ++c->lastUnikat;
    } else {
        if (!l->recording) return ERREC_NORUN;
        l->recording = 0;
        l->stop = now();
    }
    return ERREC_OK;
}

int STLRec_Watching(int handle, int index, int32_t watching) {
    Connection *c;
    Line *l;
    int err = find(handle, index, &c, &l);
    if (err == ERREC_OK) l->watching = watching ? 1 : 0;
    return err;
}

int STLRec_SetDTMF(int handle, int index, PropVariant dtmf) {
    Connection *c;
    Line *l;
    int err = find(handle, index, &c, &l);
    if (err != ERREC_OK) return err;
    free(l->dtmf);
    l->dtmf = text_of(&dtmf);
    return ERREC_OK;
}

int STLRec_SetDirection(int handle, int index, unsigned char direction) {
    Connection *c;
    Line *l;
    int err = find(handle, index, &c, &l);
    if (err != ERREC_OK) return err;
    if (direction != RS_DIRECTIONINPUT && direction != RS_DIRECTIONOUTPUT && direction != RS_DIRECTIONUNKNOWN)
        return ERREC_OTHER;
    l->direction = direction;
    return ERREC_OK;
}

int STLRec_GetLineNastaveni(int handle, int index, RS_LineNastaveni *pLN) {
    Connection *c;
    Line *l;
    char text[64];
    int err = find(handle, index, &c, &l);
    if (err != ERREC_OK) return err;
    memset(pLN, 0, sizeof *pLN);
    pLN->CisloLinky = index + 1;
    pLN->CisloSoundCard = index / 2 + 1;
    pLN->KanalOfSoundCard = index % 2;
    pLN->Capability = RS_CAP_DTMF | RS_CAP_HOOK;
    snprintf(text, sizeof text, "Linka %d", pLN->CisloLinky);
    hand_back(&pLN->NameLine, text);
    snprintf(text, sizeof text, "SoundCard %d", pLN->CisloSoundCard);
    hand_back(&pLN->NameOfSoundCard, text);
    return ERREC_OK;
}

int STLRec_GetLineStav(int handle, int index, RS_LineStav *pLS) {
    Connection *c;
    Line *l;
    int err = find(handle, index, &c, &l);
    if (err != ERREC_OK) return err;
    memset(pLS, 0, sizeof *pLS);
    pLS->CasAktivni = c->started;
    pLS->CasStartNahravani = l->start;
    pLS->CasStopNahravani = l->stop;
    hand_back(&pLS->DTMF, l->dtmf ? l->dtmf : "");
    pLS->SmerNahravky = l->direction;
    pLS->PocetNahravek = pLS->PocetNahravekDnes = l->recordings;
    pLS->Unikat = l->unikat;
    pLS->Watching = l->watching;
    pLS->IsInit = pLS->IsAktivni = VARIANT_TRUE;
    pLS->IsNahravano = l->recording ? VARIANT_TRUE : 0;
    return ERREC_OK;
}

int STLRec_GetNastaveni(int handle, RS_Nastaveni *pN) {
    Connection *c = connection(handle);
    char directory[4096];
    if (!c) return ERREC_NOCONNECTION;
    memset(pN, 0, sizeof *pN);
    pN->TimeOfStart = c->started;
    hand_back(&pN->MainDirectory, getcwd(directory, sizeof directory) ? directory : "");
    pN->TypeOfRun = RS_PROVOZ_EXE;
    pN->NrLines = c->nrLines;
    pN->VerzeRecorderMajor = RS_VERSION_MAJOR;
    pN->VerzeRecorderMinor = RS_VERSION_MINOR;
    return ERREC_OK;
}

int STLRec_GetStav(int handle, RS_Stav *pS) {
    Connection *c = connection(handle);
    if (!c) return ERREC_NOCONNECTION;
    memset(pS, 0, sizeof *pS);
    pS->Status = RS_STATUS_RUN;
    pS->LastUnikat = c->lastUnikat;
    return ERREC_OK;
}
