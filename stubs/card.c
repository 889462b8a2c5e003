/*
 * Stand-in for the card DLLs: USB5630.DLL (USB card) and USB5630E.DLL (network card).
 * It simulates the card inside the process and opens no connection. The file is compiled
 * once for each card: PREFIX names the calls, NET_CARD marks where the two DLLs differ.
 */
#define _GNU_SOURCE
#include <arpa/inet.h>
#include <errno.h>
#include <fcntl.h>
#include <math.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/statvfs.h>
#include <time.h>
#include <unistd.h>

#define CAT2(a, b) a##b
#define CAT(a, b) CAT2(a, b)
#define FN(name) CAT(PREFIX, name)

typedef unsigned int U32;
typedef int BOOL;

int SetEvent(void *hEvent); /* kernel32.c */
int _kbhit(void);           /* msvcrt.c */
int _getch(void);

/* The simulated card's properties, as the declaration files give them. */
#if NET_CARD
#define NCARDS 1
#else
#define NCARDS 2
#endif
#define AI_MAX_CHANNELS 64
#define AI_RANGES 5
#define AI_GAINS 4
#define AO_MAX_CHANNELS 4
#define AO_RANGES 6
#define DIO_MAX_PORTS 3
#define DIO_LINES 8
#define CTR_CHANNELS 2
#define CTR_CLOCK 10000.0   /* Hz of the counters' simulated input clock */
#define AI_MAX_RATE 500000.0
#define AO_MAX_RATE 1000000.0
#define TIMER_BASE 100e6
#define MIN_RATE (TIMER_BASE / 4294967296.0)
#define AI_BUF 65536        /* samples per channel */
#define AO_BUF 16384
#define USB_SPEED_HIGH 2
#define STUB_VERSION 0x0100

#define SAMPMODE_ONE_DEMAND 0
#define SAMPMODE_FINITE 2
#define SAMPMODE_CONTINUOUS 3
#define AI_SAMPSIGNAL_AI 0
#define AI_SAMPSIGNAL_0V 1
#define AI_SAMPSIGNAL_2D5V 2
#define AI_SAMPSIGNAL_5V 3
#define AI_SAMPSIGNAL_AO0 4
#define AI_SAMPSIGNAL_AO3 7
#define AI_SAMPRANGE_N10_P10V 0
#define AO_SAMPRANGE_N10_P10V 4
#define AI_REFGND_DIFF 2
#define AI_CHAN_SCANMODE_GROUP 1
#define AIO_CLK_PFI15 16
#define AIO_DTRIG_PFI15 15
#define TRIGDIR_CHANGE 2
#define POLAR_BIPOLAR 0
#define POLAR_UNIPOLAR 1
#define PORT_DIR_DO 1
#define FILE_OPTMODE_CREATE_NEW 1
#define FILE_OPTMODE_CREATE_ALWAYS 2
#define FILE_OPTMODE_OPEN_EXISTING 3
#define FILE_OPTMODE_OPEN_ALWAYS 4
#define UNIT_TYPE_D 6

/* The structs, field for field as the declaration files lay them out. */
typedef struct { U32 nChannel, nSampleGain, nRefGround, nReserved[3]; } AI_CH_PARAM;
typedef struct {
    U32 nSampChanCount;
    AI_CH_PARAM CHParam[AI_MAX_CHANNELS];
    U32 nChanScanMode, nGroupLoops, nGroupInterval, nSampleSignal, nSampleRange, nSampleMode, nSampsPerChan;
    double fSampleRate;
    U32 nClockSource, bClockOutput, nReserved0, nReserved1, bDTriggerEn, nDTriggerDir, nDTrigChannel,
        bATriggerEn, nATriggerDir;
    double fTriggerLevel;
#if NET_CARD
    U32 nTriggerSens, nDelaySamps, nReserved2[6];
#else
    U32 nTriggerSens, nDelaySamps, nReserved2[5];
#endif
} AI_PARAM;
typedef struct { U32 bChannelEn, nSampleRange, nReserved[4]; } AO_CH_PARAM;
typedef struct {
    AO_CH_PARAM CHParam[AO_MAX_CHANNELS];
    U32 nSampleMode, nSampsPerChan;
    double fSampleRate;
#if NET_CARD
    U32 nClockSource, bClockOutput, bRegenModeEn, nReserved0, bDTriggerEn, nDTriggerDir, bATriggerEn, nATriggerDir;
#else
    U32 nClockSource, bClockOutput, bRegenModeEn, nReserved0, bDTriggerEn, nDTriggerDir, nDTrigChannel,
        bATriggerEn, nATriggerDir;
#endif
    double fTriggerLevel;
    U32 nTriggerSens, nDelaySamps, nReserved[5];
} AO_PARAM;
typedef struct { U32 nFunction[DIO_LINES], nDIODir[DIO_LINES], nDIOVal[DIO_LINES]; } PORT_CH_PARAM;
typedef struct { PORT_CH_PARAM CHParam[DIO_MAX_PORTS]; } PORT_PARAM;
typedef struct { U32 nGateMode, nInitValue, nReserved[4]; } CTR_PARAM;
/* AI's main info has one reserved field more, and AI's status two fewer than AO's: neither is written. */
typedef struct {
    U32 nChannelCount, nSampRangeCount, nSampGainCount, nCouplingCount, nImpedanceCount, nDepthOfMemory,
        nSampResolution, nSampCodeCount, nTrigLvlResolution, nTrigLvlCodeCount, nReserved[4];
} MAIN_INFO;
typedef struct {
    U32 bTaskDone, bTriggered, nTaskState, nAvailSampsPerChan, nMaxAvailSampsPerChan, nBufSampsPerChan;
    long long nSampsPerChanAcquired;
    U32 nHardFlowCnt, nSoftFlowCnt, nInitTaskCnt, nReleaseTaskCnt, nStartTaskCnt, nStopTaskCnt, nTransRate,
        nReserved[3];
} STATUS;
typedef struct { double fMaxRate, fMinRate, fTimerBase; U32 nDivideMode, nRateType, nReserved[2]; } RATE_INFO;
typedef struct { U32 nSampleGain, nReserved0; double fAmpFactor; char strDesc[16]; U32 nReserved[4]; } GAIN_INFO;
typedef struct {
    U32 nSampleRange, nReserved0;
    double fMaxVolt, fMinVolt, fAmplitude, fHalfOfAmp, fCodeWidth, fOffsetVolt, fOffsetCode;
    char strDesc[16];
    U32 nPolarity, nCodeCount;
    int nMaxCode, nMinCode;
    U32 nReserved[4];
} RANGE_INFO;
typedef struct { char strIP[16], strSubnetMask[16], strGateway[16], strMAC[21]; } NET_INFO_W;
typedef struct { char strMAC[18]; NET_INFO_W w; } NET_INFO_A;

/* A task's clock: sample i falls i / rate after the start, or after the trigger when one is set. */
enum { RELEASED, INITIALIZED, STARTED, STOPPED };
struct task {
    int state;
    volatile int trig;
    U32 mode, nSamps;
    double rate, t0;
    long long acq0; /* samples taken on demand, or before a stop */
    U32 cnt[4];     /* InitTask, ReleaseTask, StartTask, StopTask calls */
};

struct card {
    int inited, open;
    U32 idx, phys, userPID;
    NET_INFO_W net;
    struct {
        AI_PARAM p, saved;
        int has_saved;
        struct task t;
        void *event;
        pthread_t clock;
        volatile int clocking;
        long long readpos, blocks;
    } ai;
    struct {
        AO_PARAM p, saved;
        int has_saved, cal_en;
        struct task t;
        U32 nbuf;
        unsigned short buf[AO_BUF][AO_MAX_CHANNELS], out[AO_MAX_CHANNELS];
        U32 trim[AO_MAX_CHANNELS][2];
        unsigned char cal[AO_MAX_CHANNELS][2][AO_RANGES];
    } ao;
    struct {
        PORT_PARAM p, saved;
        int has_saved;
        U32 level[DIO_MAX_PORTS][DIO_LINES];
    } port;
    struct { int running; double t0; U32 base; } ctr[CTR_CHANNELS];
};

static struct card cards[NCARDS];

static const double ai_ranges[AI_RANGES][2] = {{-10, 10}, {-5, 5}, {-2.5, 2.5}, {0, 10}, {0, 5}};
static const char *const ai_range_desc[AI_RANGES] = {"+/-10V", "+/-5V", "+/-2.5V", "0~10V", "0~5V"};
static const double ao_ranges[AO_RANGES][2] = {{0, 5}, {0, 10}, {0, 10.8}, {-5, 5}, {-10, 10}, {-10.8, 10.8}};
static const char *const ao_range_desc[AO_RANGES] = {"0~5V", "0~10V", "0~10.8V", "+/-5V", "+/-10V", "+/-10.8V"};

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec / 1e9;
}

static struct card *card(void *hDevice)
{
    for (int i = 0; i < NCARDS; i++)
        if (hDevice == &cards[i] && cards[i].open)
            return &cards[i];
    return NULL;
}

static void ai_defaults(AI_PARAM *p)
{
    memset(p, 0, sizeof *p);
    p->nSampChanCount = 4;
    for (U32 i = 0; i < AI_MAX_CHANNELS; i++)
        p->CHParam[i].nChannel = i;
    p->nGroupLoops = 1;
    p->nSampleSignal = AI_SAMPSIGNAL_AI;
    p->nSampleRange = AI_SAMPRANGE_N10_P10V;
    p->nSampleMode = SAMPMODE_CONTINUOUS;
    p->nSampsPerChan = 100;
    p->fSampleRate = 1000;
}

static void ao_defaults(AO_PARAM *p)
{
    memset(p, 0, sizeof *p);
    for (U32 i = 0; i < AO_MAX_CHANNELS; i++) {
        p->CHParam[i].bChannelEn = 1;
        p->CHParam[i].nSampleRange = AO_SAMPRANGE_N10_P10V;
    }
    p->nSampleMode = SAMPMODE_ONE_DEMAND;
    p->nSampsPerChan = 1024;
    p->fSampleRate = 10000;
    p->bRegenModeEn = 1;
}

static void port_defaults(PORT_PARAM *p)
{
    memset(p, 0, sizeof *p); /* every line a DIO input */
}

static struct card *card_init(int i)
{
    struct card *c = &cards[i];
    if (!c->inited) {
        c->inited = 1;
        c->idx = c->phys = i;
        ai_defaults(&c->ai.p);
        ao_defaults(&c->ao.p);
        port_defaults(&c->port.p);
        strcpy(c->net.strSubnetMask, "255.255.255.0");
        snprintf(c->net.strMAC, sizeof c->net.strMAC, "02:00:56:30:00:%02X", i);
    }
    return c;
}

static struct card *card_open(int i)
{
    struct card *c = card_init(i);
    c->open = 1;
    return c;
}

/* ---- task clock ---- */

static long long task_count(struct task *t)
{
    long long n = t->acq0;
    if (t->state == STARTED && t->trig && t->mode != SAMPMODE_ONE_DEMAND)
        n += (long long)((now() - t->t0) * t->rate) + 1;
    return t->mode == SAMPMODE_FINITE && n > t->nSamps ? t->nSamps : n;
}

static int task_done(struct task *t)
{
    return t->state >= STARTED && t->mode == SAMPMODE_FINITE && task_count(t) >= t->nSamps;
}

static void task_init(struct task *t, U32 mode, U32 nSamps, double rate)
{
    t->state = INITIALIZED;
    t->trig = 0;
    t->mode = mode;
    t->nSamps = nSamps;
    t->rate = rate;
    t->acq0 = 0;
    t->cnt[0]++;
}

static void task_start(struct task *t, int bTriggerEn)
{
    t->acq0 = 0;
    t->t0 = now();
    t->trig = !bTriggerEn;
    t->state = STARTED;
    t->cnt[2]++;
}

static void task_stop(struct task *t)
{
    if (t->state == STARTED) {
        t->acq0 = task_count(t);
        t->state = STOPPED;
    }
}

static BOOL task_trig(struct task *t)
{
    if (t->state != STARTED)
        return 0;
    if (!t->trig) {
        t->t0 = now();
        t->trig = 1;
    }
    return 1;
}

static BOOL task_wait(struct task *t, double fTimeout)
{
    double end = now() + fTimeout;
    while (!task_done(t) && now() < end)
        usleep(1000);
    return task_done(t);
}

static void task_status(struct task *t, STATUS *s)
{
    memset(s, 0, sizeof *s);
    s->bTaskDone = task_done(t);
    s->bTriggered = t->trig;
    s->nTaskState = t->state;
    s->nSampsPerChanAcquired = task_count(t);
    s->nInitTaskCnt = t->cnt[0];
    s->nReleaseTaskCnt = t->cnt[1];
    s->nStartTaskCnt = t->cnt[2];
    s->nStopTaskCnt = t->cnt[3];
}

/* ---- ranges and codes: bipolar ranges take two's complement codes, unipolar ones straight binary ---- */

static void range_info(const double (*ranges)[2], const char *const *desc, U32 range, RANGE_INFO *r)
{
    memset(r, 0, sizeof *r);
    r->nSampleRange = range;
    r->fMinVolt = ranges[range][0];
    r->fMaxVolt = ranges[range][1];
    r->fAmplitude = r->fMaxVolt - r->fMinVolt;
    r->fHalfOfAmp = r->fAmplitude / 2;
    r->fCodeWidth = r->fAmplitude / 65536;
    r->nPolarity = r->fMinVolt < 0 ? POLAR_BIPOLAR : POLAR_UNIPOLAR;
    r->nCodeCount = 65536;
    r->nMinCode = r->nPolarity == POLAR_BIPOLAR ? -32768 : 0;
    r->nMaxCode = r->nMinCode + 65535;
    r->fOffsetVolt = r->fMinVolt;
    r->fOffsetCode = r->nMinCode;
    strcpy(r->strDesc, desc[range]);
}

static unsigned short volt_to_code(const RANGE_INFO *r, double v)
{
    double code = floor((v - r->fOffsetVolt) / r->fCodeWidth + 0.5) + r->fOffsetCode;
    return (unsigned short)(int)fmin(fmax(code, r->nMinCode), r->nMaxCode);
}

static double code_to_volt(const RANGE_INFO *r, unsigned short code)
{
    int c = r->nPolarity == POLAR_BIPOLAR ? (short)code : code;
    return (c - r->fOffsetCode) * r->fCodeWidth + r->fOffsetVolt;
}

static void main_info(MAIN_INFO *m, U32 channels, U32 ranges, U32 gains, U32 depth)
{
    memset(m, 0, sizeof *m);
    m->nChannelCount = channels;
    m->nSampRangeCount = ranges;
    m->nSampGainCount = gains;
    m->nCouplingCount = m->nImpedanceCount = 1;
    m->nDepthOfMemory = depth;
    m->nSampResolution = m->nTrigLvlResolution = 16;
    m->nSampCodeCount = m->nTrigLvlCodeCount = 65536;
}

static void rate_info(RATE_INFO *r, double fMaxRate)
{
    memset(r, 0, sizeof *r);
    r->fMaxRate = fMaxRate;
    r->fMinRate = MIN_RATE;
    r->fTimerBase = TIMER_BASE;
}

/* ---- AO output: a timed task plays its buffer from the start, ONE_DEMAND writes at once ---- */

static void ao_range(struct card *c, U32 ch, RANGE_INFO *r)
{
    range_info(ao_ranges, ao_range_desc, c->ao.p.CHParam[ch].nSampleRange, r);
}

static unsigned short ao_code(struct card *c, U32 ch)
{
    long long i = task_count(&c->ao.t) - 1;
    if (c->ao.t.mode != SAMPMODE_ONE_DEMAND && c->ao.nbuf && i >= 0 && c->ao.p.CHParam[ch].bChannelEn) {
        if (c->ao.t.mode == SAMPMODE_CONTINUOUS && c->ao.p.bRegenModeEn)
            i %= c->ao.nbuf;
        else if (i >= c->ao.nbuf)
            i = c->ao.nbuf - 1;
        c->ao.out[ch] = c->ao.buf[i][ch];
    }
    return c->ao.out[ch];
}

static double ao_volts(struct card *c, U32 ch)
{
    RANGE_INFO r;
    ao_range(c, ch, &r);
    return code_to_volt(&r, ao_code(c, ch));
}

/* ---- AI input: a sine wave on each pin, or a fixed level, or an AO channel ---- */

static unsigned short ai_sample(struct card *c, U32 slot, long long i)
{
    AI_PARAM *p = &c->ai.p;
    U32 pin = p->CHParam[slot].nChannel;
    RANGE_INFO r;
    double v;
    switch (p->nSampleSignal) {
    case AI_SAMPSIGNAL_AI: v = 5 * sin(2 * M_PI * (1 + pin % 8) * i / p->fSampleRate + pin); break;
    case AI_SAMPSIGNAL_0V: v = 0; break;
    case AI_SAMPSIGNAL_2D5V: v = 2.5; break;
    case AI_SAMPSIGNAL_5V: v = 5; break;
    default: v = ao_volts(c, p->nSampleSignal - AI_SAMPSIGNAL_AO0);
    }
    range_info(ai_ranges, ai_range_desc, p->nSampleRange, &r);
    return volt_to_code(&r, v * (1 << p->CHParam[slot].nSampleGain));
}

static void *ai_clock(void *arg)
{
    struct card *c = arg;
    long long n = c->ai.p.nSampsPerChan;
    while (c->ai.clocking) {
        while (task_count(&c->ai.t) >= (c->ai.blocks + 1) * n) {
            SetEvent(c->ai.event);
            c->ai.blocks++;
        }
        usleep(1000);
    }
    return NULL;
}

static void ai_halt(struct card *c)
{
    if (c->ai.clocking) {
        c->ai.clocking = 0;
        pthread_join(c->ai.clock, NULL);
    }
    task_stop(&c->ai.t);
}

static BOOL ai_read(void *hDevice, double *volts, unsigned short *codes, U32 nReadSampsPerChan,
                    U32 *pSampsPerChanRead, U32 *pAvailSampsPerChan, double fTimeout)
{
    struct card *c = card(hDevice);
    struct task *t;
    double end = now() + fTimeout;
    long long avail;
    U32 n, nch, s, k;
    RANGE_INFO r;
    if (!c || c->ai.t.state < STARTED)
        return 0;
    t = &c->ai.t;
    if (t->state == STARTED && t->trig && t->mode == SAMPMODE_ONE_DEMAND)
        t->acq0 += nReadSampsPerChan;
    while (task_count(t) - c->ai.readpos < nReadSampsPerChan && t->state == STARTED && !task_done(t) && now() < end)
        usleep(1000);
    avail = task_count(t) - c->ai.readpos;
    n = avail < nReadSampsPerChan ? (U32)avail : nReadSampsPerChan;
    nch = c->ai.p.nSampChanCount;
    range_info(ai_ranges, ai_range_desc, c->ai.p.nSampleRange, &r);
    for (s = 0; s < n; s++)
        for (k = 0; k < nch; k++) {
            unsigned short code = ai_sample(c, k, c->ai.readpos + s);
            if (codes)
                codes[s * nch + k] = code;
            else
                volts[s * nch + k] = code_to_volt(&r, code) / (1 << c->ai.p.CHParam[k].nSampleGain);
        }
    c->ai.readpos += n;
    *pSampsPerChanRead = n;
    *pAvailSampsPerChan = avail - n;
    return n == nReadSampsPerChan;
}

static BOOL ao_write(void *hDevice, double *volts, unsigned short *codes, U32 nWriteSampsPerChan,
                     U32 *pSampsPerChanWritten, U32 *pAvailSampsPerChan)
{
    struct card *c = card(hDevice);
    U32 ch[AO_MAX_CHANNELS], ne = 0, s, k;
    RANGE_INFO r;
    if (!c || c->ao.t.state == RELEASED)
        return 0;
    for (k = 0; k < AO_MAX_CHANNELS; k++)
        if (c->ao.p.CHParam[k].bChannelEn)
            ch[ne++] = k;
    for (s = 0; s < nWriteSampsPerChan; s++) {
        int demand = c->ao.t.mode == SAMPMODE_ONE_DEMAND;
        if (!demand && c->ao.nbuf == AO_BUF)
            break;
        for (k = 0; k < ne; k++) {
            unsigned short code;
            ao_range(c, ch[k], &r);
            code = codes ? codes[s * ne + k] : volt_to_code(&r, volts[s * ne + k]);
            if (demand)
                c->ao.out[ch[k]] = code;
            else
                c->ao.buf[c->ao.nbuf][ch[k]] = code;
        }
        c->ao.nbuf += !demand;
    }
    *pSampsPerChanWritten = s;
    *pAvailSampsPerChan = AO_BUF - c->ao.nbuf;
    return s == nWriteSampsPerChan;
}

/* ---- device ---- */

#if NET_CARD
void *FN(DEV_CreateA)(const char *strIPAddr, int nSendTimeout, int nRecvTimeout)
{
    struct in_addr addr;
    struct card *c;
    (void)nSendTimeout;
    (void)nRecvTimeout;
    if (!strIPAddr || inet_pton(AF_INET, strIPAddr, &addr) != 1)
        return NULL;
    c = card_open(0);
    snprintf(c->net.strIP, sizeof c->net.strIP, "%s", strIPAddr);
    if (!c->net.strGateway[0]) {
        addr.s_addr = htonl((ntohl(addr.s_addr) & 0xFFFFFF00) | 1);
        inet_ntop(AF_INET, &addr, c->net.strGateway, sizeof c->net.strGateway);
    }
    return c;
}

/* The W form takes the address in UTF-16; an IPv4 address is ASCII, at most 15 characters. */
void *FN(DEV_CreateW)(const uint16_t *strIPAddr, int nSendTimeout, int nRecvTimeout)
{
    char strIP[16];
    size_t i = 0;
    if (!strIPAddr)
        return NULL;
    for (; i < sizeof strIP - 1 && strIPAddr[i] && strIPAddr[i] < 128; i++)
        strIP[i] = (char)strIPAddr[i];
    if (strIPAddr[i])
        return NULL;
    strIP[i] = 0;
    return FN(DEV_CreateA)(strIP, nSendTimeout, nRecvTimeout);
}

BOOL FN(GetNetCfgW)(void *hDevice, NET_INFO_W *pNetInfo)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    *pNetInfo = c->net;
    return 1;
}

BOOL FN(GetNetCfgA)(void *hDevice, NET_INFO_A *pNetInfo)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    memcpy(pNetInfo->strMAC, c->net.strMAC, sizeof pNetInfo->strMAC - 1);
    pNetInfo->strMAC[sizeof pNetInfo->strMAC - 1] = 0;
    pNetInfo->w = c->net;
    return 1;
}

BOOL FN(SetNetCfgW)(void *hDevice, NET_INFO_W *pNetInfo)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    c->net = *pNetInfo;
    c->net.strIP[15] = c->net.strSubnetMask[15] = c->net.strGateway[15] = c->net.strMAC[20] = 0;
    return 1;
}

BOOL FN(SetNetCfgA)(void *hDevice, NET_INFO_A *pNetInfo)
{
    return FN(SetNetCfgW)(hDevice, &pNetInfo->w);
}
#else
void *FN(DEV_Create)(U32 nDeviceIdx, BOOL bUsePhysIdx)
{
    for (int i = 0; i < NCARDS; i++)
        if (bUsePhysIdx ? card_init(i)->phys == nDeviceIdx : (U32)i == nDeviceIdx)
            return card_open(i);
    return NULL;
}

U32 FN(DEV_GetCount)(void)
{
    return NCARDS;
}

BOOL FN(DEV_GetCurrentIdx)(void *hDevice, U32 *pLgcIdx, U32 *pPhysIdx)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    *pLgcIdx = c->idx;
    *pPhysIdx = c->phys;
    return 1;
}

BOOL FN(DEV_GetSpeed)(void *hDevice, U32 *pSpeed)
{
    if (!card(hDevice))
        return 0;
    *pSpeed = USB_SPEED_HIGH;
    return 1;
}
#endif

BOOL FN(DEV_Release)(void *hDevice)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    ai_halt(c);
    task_stop(&c->ao.t);
    c->ai.t.state = c->ao.t.state = RELEASED;
    c->open = 0;
    return 1;
}

/* ---- parameters kept on the card ---- */

#define PARAM_CALLS(KIND, TYPE, kind)                                                                  \
    BOOL FN(KIND##_ResetParam)(void *hDevice, TYPE *p)                                                 \
    {                                                                                                  \
        if (!card(hDevice))                                                                            \
            return 0;                                                                                  \
        kind##_defaults(p);                                                                            \
        return 1;                                                                                      \
    }                                                                                                  \
    BOOL FN(KIND##_SaveParam)(void *hDevice, TYPE *p)                                                  \
    {                                                                                                  \
        struct card *c = card(hDevice);                                                                \
        if (!c)                                                                                        \
            return 0;                                                                                  \
        c->kind.saved = *p;                                                                            \
        c->kind.has_saved = 1;                                                                         \
        return 1;                                                                                      \
    }                                                                                                  \
    BOOL FN(KIND##_LoadParam)(void *hDevice, TYPE *p)                                                  \
    {                                                                                                  \
        struct card *c = card(hDevice);                                                                \
        if (!c)                                                                                        \
            return 0;                                                                                  \
        if (c->kind.has_saved)                                                                         \
            *p = c->kind.saved;                                                                        \
        else                                                                                           \
            kind##_defaults(p);                                                                        \
        return 1;                                                                                      \
    }

PARAM_CALLS(AI, AI_PARAM, ai)
PARAM_CALLS(AO, AO_PARAM, ao)
PARAM_CALLS(Port, PORT_PARAM, port)

/* A field out of range goes back to its default, and the check fails. */
#define FIX(cond, field)                                                                               \
    if (!(cond)) {                                                                                     \
        p->field = d.field;                                                                            \
        ok = 0;                                                                                        \
    }

BOOL FN(AI_VerifyParam)(void *hDevice, AI_PARAM *p)
{
    AI_PARAM d;
    BOOL ok = 1;
    if (!card(hDevice))
        return 0;
    ai_defaults(&d);
    FIX(p->nSampChanCount >= 1 && p->nSampChanCount <= AI_MAX_CHANNELS, nSampChanCount);
    for (U32 i = 0; i < p->nSampChanCount; i++) {
        FIX(p->CHParam[i].nChannel < AI_MAX_CHANNELS, CHParam[i].nChannel);
        FIX(p->CHParam[i].nSampleGain < AI_GAINS, CHParam[i].nSampleGain);
        FIX(p->CHParam[i].nRefGround <= AI_REFGND_DIFF, CHParam[i].nRefGround);
    }
    FIX(p->nChanScanMode <= AI_CHAN_SCANMODE_GROUP, nChanScanMode);
    FIX(p->nSampleSignal <= AI_SAMPSIGNAL_AO3, nSampleSignal);
    FIX(p->nSampleRange < AI_RANGES, nSampleRange);
    FIX(p->nSampleMode == SAMPMODE_ONE_DEMAND || p->nSampleMode == SAMPMODE_FINITE ||
        p->nSampleMode == SAMPMODE_CONTINUOUS, nSampleMode);
    FIX(p->nSampsPerChan >= 1, nSampsPerChan);
    FIX(p->fSampleRate >= MIN_RATE && p->fSampleRate <= AI_MAX_RATE, fSampleRate);
    FIX(p->nClockSource <= AIO_CLK_PFI15, nClockSource);
    FIX(p->bClockOutput <= AIO_CLK_PFI15, bClockOutput);
    FIX(p->bDTriggerEn <= 1, bDTriggerEn);
    FIX(p->nDTriggerDir <= TRIGDIR_CHANGE, nDTriggerDir);
    FIX(p->nDTrigChannel <= AIO_DTRIG_PFI15, nDTrigChannel);
    FIX(p->bATriggerEn <= 1, bATriggerEn);
    FIX(p->nATriggerDir <= TRIGDIR_CHANGE, nATriggerDir);
    FIX(p->fTriggerLevel >= ai_ranges[p->nSampleRange][0] && p->fTriggerLevel <= ai_ranges[p->nSampleRange][1],
        fTriggerLevel);
    return ok;
}

BOOL FN(AO_VerifyParam)(void *hDevice, AO_PARAM *p)
{
    AO_PARAM d;
    BOOL ok = 1;
    if (!card(hDevice))
        return 0;
    ao_defaults(&d);
    for (U32 i = 0; i < AO_MAX_CHANNELS; i++) {
        FIX(p->CHParam[i].bChannelEn <= 1, CHParam[i].bChannelEn);
        FIX(p->CHParam[i].nSampleRange < AO_RANGES, CHParam[i].nSampleRange);
    }
    FIX(p->nSampleMode <= SAMPMODE_CONTINUOUS, nSampleMode);
    FIX(p->nSampsPerChan >= 1, nSampsPerChan);
    FIX(p->fSampleRate >= MIN_RATE && p->fSampleRate <= AO_MAX_RATE, fSampleRate);
    FIX(p->nClockSource <= AIO_CLK_PFI15, nClockSource);
    FIX(p->bClockOutput <= AIO_CLK_PFI15, bClockOutput);
    FIX(p->bRegenModeEn <= 1, bRegenModeEn);
    FIX(p->bDTriggerEn <= 1, bDTriggerEn);
    FIX(p->nDTriggerDir <= TRIGDIR_CHANGE, nDTriggerDir);
#if !NET_CARD
    FIX(p->nDTrigChannel <= AIO_DTRIG_PFI15, nDTrigChannel);
#endif
    FIX(p->bATriggerEn <= 1, bATriggerEn);
    FIX(p->nATriggerDir <= TRIGDIR_CHANGE, nATriggerDir);
    return ok;
}

/* ---- ports and DIO ---- */

static void set_line(struct card *c, U32 nPort, U32 nLine, U32 bLineData)
{
    if (c->port.p.CHParam[nPort].nDIODir[nLine] == PORT_DIR_DO)
        c->port.level[nPort][nLine] = bLineData != 0;
}

BOOL FN(Port_Config)(void *hDevice, PORT_PARAM *pPortParam)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    c->port.p = *pPortParam;
    for (U32 i = 0; i < DIO_MAX_PORTS; i++)
        for (U32 j = 0; j < DIO_LINES; j++)
            set_line(c, i, j, pPortParam->CHParam[i].nDIOVal[j]);
    return 1;
}

BOOL FN(DIO_ReadPort)(void *hDevice, U32 nPort, U32 *pPortData)
{
    struct card *c = card(hDevice);
    if (!c || nPort >= DIO_MAX_PORTS)
        return 0;
    *pPortData = 0;
    for (U32 j = 0; j < DIO_LINES; j++)
        *pPortData |= c->port.level[nPort][j] << j;
    return 1;
}

BOOL FN(DIO_WritePort)(void *hDevice, U32 nPort, U32 nPortData)
{
    struct card *c = card(hDevice);
    if (!c || nPort >= DIO_MAX_PORTS)
        return 0;
    for (U32 j = 0; j < DIO_LINES; j++)
        set_line(c, nPort, j, nPortData >> j & 1);
    return 1;
}

BOOL FN(DIO_ReadLines)(void *hDevice, U32 nPort, U32 *bLineDataArray)
{
    struct card *c = card(hDevice);
    if (!c || nPort >= DIO_MAX_PORTS)
        return 0;
    memcpy(bLineDataArray, c->port.level[nPort], sizeof c->port.level[nPort]);
    return 1;
}

BOOL FN(DIO_WriteLines)(void *hDevice, U32 nPort, U32 *bLineDataArray)
{
    struct card *c = card(hDevice);
    if (!c || nPort >= DIO_MAX_PORTS)
        return 0;
    for (U32 j = 0; j < DIO_LINES; j++)
        set_line(c, nPort, j, bLineDataArray[j]);
    return 1;
}

BOOL FN(DIO_ReadLine)(void *hDevice, U32 nPort, U32 nLine, U32 *pLineData)
{
    struct card *c = card(hDevice);
    if (!c || nPort >= DIO_MAX_PORTS || nLine >= DIO_LINES)
        return 0;
    *pLineData = c->port.level[nPort][nLine];
    return 1;
}

BOOL FN(DIO_WriteLine)(void *hDevice, U32 nPort, U32 nLine, U32 bLineData)
{
    struct card *c = card(hDevice);
    if (!c || nPort >= DIO_MAX_PORTS || nLine >= DIO_LINES)
        return 0;
    set_line(c, nPort, nLine, bLineData);
    return 1;
}

/* ---- counters ---- */

static U32 ctr_value(struct card *c, U32 nChannel)
{
    U32 n = c->ctr[nChannel].base;
    if (c->ctr[nChannel].running)
        n += (U32)(long long)((now() - c->ctr[nChannel].t0) * CTR_CLOCK);
    return n;
}

BOOL FN(CTR_InitTask)(void *hDevice, U32 nChannel, CTR_PARAM *pCTRParam)
{
    struct card *c = card(hDevice);
    if (!c || nChannel >= CTR_CHANNELS)
        return 0;
    c->ctr[nChannel].running = 0;
    c->ctr[nChannel].base = pCTRParam->nInitValue;
    return 1;
}

BOOL FN(CTR_StartTask)(void *hDevice, U32 nChannel)
{
    struct card *c = card(hDevice);
    if (!c || nChannel >= CTR_CHANNELS)
        return 0;
    c->ctr[nChannel].base = ctr_value(c, nChannel);
    c->ctr[nChannel].t0 = now();
    c->ctr[nChannel].running = 1;
    return 1;
}

BOOL FN(CTR_ReadCounter)(void *hDevice, U32 nChannel, U32 *pCountVal)
{
    struct card *c = card(hDevice);
    if (!c || nChannel >= CTR_CHANNELS)
        return 0;
    *pCountVal = ctr_value(c, nChannel);
    return 1;
}

BOOL FN(CTR_StopTask)(void *hDevice, U32 nChannel)
{
    struct card *c = card(hDevice);
    if (!c || nChannel >= CTR_CHANNELS)
        return 0;
    c->ctr[nChannel].base = ctr_value(c, nChannel);
    c->ctr[nChannel].running = 0;
    return 1;
}

BOOL FN(CTR_ReleaseTask)(void *hDevice, U32 nChannel)
{
    return FN(CTR_StopTask)(hDevice, nChannel);
}

/* ---- AI ---- */

BOOL FN(AI_InitTask)(void *hDevice, AI_PARAM *pAIParam, void *pSampEvent)
{
    struct card *c = card(hDevice);
    AI_PARAM checked = *pAIParam;
    if (!c || !FN(AI_VerifyParam)(hDevice, &checked))
        return 0;
    ai_halt(c);
    c->ai.p = *pAIParam;
    c->ai.event = pSampEvent;
    c->ai.readpos = 0;
    task_init(&c->ai.t, pAIParam->nSampleMode, pAIParam->nSampsPerChan, pAIParam->fSampleRate);
    return 1;
}

BOOL FN(AI_StartTask)(void *hDevice)
{
    struct card *c = card(hDevice);
    if (!c || c->ai.t.state == RELEASED)
        return 0;
    ai_halt(c);
    task_start(&c->ai.t, c->ai.p.bDTriggerEn || c->ai.p.bATriggerEn);
    c->ai.readpos = c->ai.blocks = 0;
    if (c->ai.event && c->ai.t.mode != SAMPMODE_ONE_DEMAND) {
        c->ai.clocking = 1;
        pthread_create(&c->ai.clock, NULL, ai_clock, c);
    }
    return 1;
}

BOOL FN(AI_SendSoftTrig)(void *hDevice)
{
    struct card *c = card(hDevice);
    return c && task_trig(&c->ai.t);
}

BOOL FN(AI_GetStatus)(void *hDevice, STATUS *pAIStatus)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    task_status(&c->ai.t, pAIStatus);
    pAIStatus->nAvailSampsPerChan = pAIStatus->nSampsPerChanAcquired - c->ai.readpos;
    pAIStatus->nMaxAvailSampsPerChan = pAIStatus->nBufSampsPerChan = AI_BUF;
    return 1;
}

BOOL FN(AI_WaitUntilTaskDone)(void *hDevice, double fTimeout)
{
    struct card *c = card(hDevice);
    return c && task_wait(&c->ai.t, fTimeout);
}

BOOL FN(AI_ReadAnalog)(void *hDevice, double *fAnlgArray, U32 nReadSampsPerChan, U32 *pSampsPerChanRead,
                       U32 *pAvailSampsPerChan, double fTimeout)
{
    return ai_read(hDevice, fAnlgArray, NULL, nReadSampsPerChan, pSampsPerChanRead, pAvailSampsPerChan, fTimeout);
}

BOOL FN(AI_ReadBinary)(void *hDevice, unsigned short *nBinArray, U32 nReadSampsPerChan, U32 *pSampsPerChanRead,
                       U32 *pAvailSampsPerChan, double fTimeout)
{
    return ai_read(hDevice, NULL, nBinArray, nReadSampsPerChan, pSampsPerChanRead, pAvailSampsPerChan, fTimeout);
}

BOOL FN(AI_StopTask)(void *hDevice)
{
    struct card *c = card(hDevice);
    if (!c || c->ai.t.state == RELEASED)
        return 0;
    ai_halt(c);
    c->ai.t.cnt[3]++;
    return 1;
}

BOOL FN(AI_ReleaseTask)(void *hDevice)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    ai_halt(c);
    c->ai.t.state = RELEASED;
    c->ai.t.cnt[1]++;
    return 1;
}

BOOL FN(AI_GetMainInfo)(void *hDevice, MAIN_INFO *pMainInfo)
{
    if (!card(hDevice))
        return 0;
    main_info(pMainInfo, AI_MAX_CHANNELS, AI_RANGES, AI_GAINS, AI_BUF);
    return 1;
}

BOOL FN(AI_GetVoltRangeInfo)(void *hDevice, U32 nChannel, U32 nSampleRange, RANGE_INFO *pRangeInfo)
{
    if (!card(hDevice) || nChannel >= AI_MAX_CHANNELS || nSampleRange >= AI_RANGES)
        return 0;
    range_info(ai_ranges, ai_range_desc, nSampleRange, pRangeInfo);
    return 1;
}

BOOL FN(AI_GetVoltGainInfo)(void *hDevice, U32 nChannel, U32 nSampleGain, GAIN_INFO *pGainInfo)
{
    if (!card(hDevice) || nChannel >= AI_MAX_CHANNELS || nSampleGain >= AI_GAINS)
        return 0;
    memset(pGainInfo, 0, sizeof *pGainInfo);
    pGainInfo->nSampleGain = nSampleGain;
    pGainInfo->fAmpFactor = 1 << nSampleGain;
    snprintf(pGainInfo->strDesc, sizeof pGainInfo->strDesc, "%dX", 1 << nSampleGain);
    return 1;
}

BOOL FN(AI_GetRateInfo)(void *hDevice, RATE_INFO *pRateInfo)
{
    if (!card(hDevice))
        return 0;
    rate_info(pRateInfo, AI_MAX_RATE);
    return 1;
}

/* The network card's AI scaling also takes the gain, so volts are those at the input pins. */
#if NET_CARD
#define GAIN_ARG GAIN_INFO *pGainInfo,
#define FACTOR (pGainInfo ? pGainInfo->fAmpFactor : 1)
#else
#define GAIN_ARG
#define FACTOR 1
#endif

BOOL FN(AI_ScaleBinToVolt)(RANGE_INFO *pRangeInfo, GAIN_ARG double *fVoltArray, unsigned short *nBinArray,
                           U32 nScaleSamps, U32 *pSampsScaled)
{
    for (U32 i = 0; i < nScaleSamps; i++)
        fVoltArray[i] = code_to_volt(pRangeInfo, nBinArray[i]) / FACTOR;
    *pSampsScaled = nScaleSamps;
    return 1;
}

BOOL FN(AI_ScaleVoltToBin)(RANGE_INFO *pRangeInfo, GAIN_ARG unsigned short *nBinArray, double *fVoltArray,
                           U32 nScaleSamps, U32 *pSampsScaled)
{
    for (U32 i = 0; i < nScaleSamps; i++)
        nBinArray[i] = volt_to_code(pRangeInfo, fVoltArray[i] * FACTOR);
    *pSampsScaled = nScaleSamps;
    return 1;
}

/* ---- AO ---- */

BOOL FN(AO_InitTask)(void *hDevice, AO_PARAM *pAOParam, void *pSampEvent)
{
    struct card *c = card(hDevice);
    AO_PARAM checked = *pAOParam;
    (void)pSampEvent;
    if (!c || !FN(AO_VerifyParam)(hDevice, &checked))
        return 0;
    for (U32 k = 0; k < AO_MAX_CHANNELS; k++)
        ao_code(c, k); /* the outputs hold their present values */
    c->ao.p = *pAOParam;
    c->ao.nbuf = 0;
    task_init(&c->ao.t, pAOParam->nSampleMode, pAOParam->nSampsPerChan, pAOParam->fSampleRate);
    return 1;
}

BOOL FN(AO_StartTask)(void *hDevice)
{
    struct card *c = card(hDevice);
    if (!c || c->ao.t.state == RELEASED)
        return 0;
    task_start(&c->ao.t, c->ao.p.bDTriggerEn || c->ao.p.bATriggerEn);
    return 1;
}

BOOL FN(AO_SendSoftTrig)(void *hDevice)
{
    struct card *c = card(hDevice);
    return c && task_trig(&c->ao.t);
}

BOOL FN(AO_GetStatus)(void *hDevice, STATUS *pAOStatus)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    task_status(&c->ao.t, pAOStatus);
    pAOStatus->nAvailSampsPerChan = AO_BUF - c->ao.nbuf;
    pAOStatus->nMaxAvailSampsPerChan = pAOStatus->nBufSampsPerChan = AO_BUF;
    return 1;
}

BOOL FN(AO_WaitUntilTaskDone)(void *hDevice, double fTimeout)
{
    struct card *c = card(hDevice);
    return c && task_wait(&c->ao.t, fTimeout);
}

BOOL FN(AO_WriteAnalog)(void *hDevice, double *fAnlgArray, U32 nWriteSampsPerChan, U32 *pSampsPerChanWritten,
                        U32 *pAvailSampsPerChan, double fTimeout)
{
    (void)fTimeout;
    return ao_write(hDevice, fAnlgArray, NULL, nWriteSampsPerChan, pSampsPerChanWritten, pAvailSampsPerChan);
}

BOOL FN(AO_WriteBinary)(void *hDevice, unsigned short *nBinArray, U32 nWriteSampsPerChan, U32 *pSampsPerChanWritten,
                        U32 *pAvailSampsPerChan, double fTimeout)
{
    (void)fTimeout;
    return ao_write(hDevice, NULL, nBinArray, nWriteSampsPerChan, pSampsPerChanWritten, pAvailSampsPerChan);
}

BOOL FN(AO_ReadbackAnalog)(void *hDevice, double *fAnlgArray)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    for (U32 k = 0; k < AO_MAX_CHANNELS; k++)
        fAnlgArray[k] = ao_volts(c, k);
    return 1;
}

BOOL FN(AO_ReadbackBinary)(void *hDevice, unsigned short *nBinArray)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    for (U32 k = 0; k < AO_MAX_CHANNELS; k++)
        nBinArray[k] = ao_code(c, k);
    return 1;
}

BOOL FN(AO_StopTask)(void *hDevice)
{
    struct card *c = card(hDevice);
    if (!c || c->ao.t.state == RELEASED)
        return 0;
    task_stop(&c->ao.t);
    c->ao.t.cnt[3]++;
    return 1;
}

BOOL FN(AO_ReleaseTask)(void *hDevice)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    task_stop(&c->ao.t);
    c->ao.t.state = RELEASED;
    c->ao.t.cnt[1]++;
    return 1;
}

BOOL FN(AO_GetMainInfo)(void *hDevice, MAIN_INFO *pMainInfo)
{
    if (!card(hDevice))
        return 0;
    main_info(pMainInfo, AO_MAX_CHANNELS, AO_RANGES, 1, AO_BUF);
    return 1;
}

BOOL FN(AO_GetVoltRangeInfo)(void *hDevice, U32 nChannel, U32 nSampleRange, RANGE_INFO *pRangeInfo)
{
    if (!card(hDevice) || nChannel >= AO_MAX_CHANNELS || nSampleRange >= AO_RANGES)
        return 0;
    range_info(ao_ranges, ao_range_desc, nSampleRange, pRangeInfo);
    return 1;
}

BOOL FN(AO_GetRateInfo)(void *hDevice, RATE_INFO *pRateInfo)
{
    if (!card(hDevice))
        return 0;
    rate_info(pRateInfo, AO_MAX_RATE);
    return 1;
}

BOOL FN(AO_ScaleBinToVolt)(RANGE_INFO *pRangeInfo, double *fVoltArray, unsigned short *nBinArray, U32 nScaleSamps,
                           U32 *pSampsScaled)
{
    for (U32 i = 0; i < nScaleSamps; i++)
        fVoltArray[i] = code_to_volt(pRangeInfo, nBinArray[i]);
    *pSampsScaled = nScaleSamps;
    return 1;
}

BOOL FN(AO_ScaleVoltToBin)(RANGE_INFO *pRangeInfo, unsigned short *nBinArray, double *fVoltArray, U32 nScaleSamps,
                           U32 *pSampsScaled)
{
    for (U32 i = 0; i < nScaleSamps; i++)
        nBinArray[i] = volt_to_code(pRangeInfo, fVoltArray[i]);
    *pSampsScaled = nScaleSamps;
    return 1;
}

/* ---- calibration ---- */

BOOL FN(AI_SelfCal)(void *hDevice)
{
    return card(hDevice) != NULL; /* the simulated converter has no error to trim */
}

BOOL FN(AO_EnableCal)(void *hDevice, BOOL bEnable)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    c->ao.cal_en = bEnable != 0;
    return 1;
}

static BOOL set_trim(void *hDevice, U32 nChannel, int which, U32 nValue)
{
    struct card *c = card(hDevice);
    if (!c || !c->ao.cal_en || nChannel >= AO_MAX_CHANNELS)
        return 0;
    c->ao.trim[nChannel][which] = nValue;
    return 1;
}

BOOL FN(AO_SetCalOffset)(void *hDevice, U32 nChannel, U32 nOffset)
{
    return set_trim(hDevice, nChannel, 0, nOffset);
}

BOOL FN(AO_SetCalGain)(void *hDevice, U32 nChannel, U32 nGain)
{
    return set_trim(hDevice, nChannel, 1, nGain);
}

static BOOL cal_data(void *hDevice, U32 nChannel, unsigned char *nOffset, unsigned char *nGain, U32 nSampRangeCount,
                     int write)
{
    struct card *c = card(hDevice);
    if (!c || nChannel >= AO_MAX_CHANNELS || nSampRangeCount > AO_RANGES)
        return 0;
    if (write) {
        memcpy(c->ao.cal[nChannel][0], nOffset, nSampRangeCount);
        memcpy(c->ao.cal[nChannel][1], nGain, nSampRangeCount);
    } else {
        memcpy(nOffset, c->ao.cal[nChannel][0], nSampRangeCount);
        memcpy(nGain, c->ao.cal[nChannel][1], nSampRangeCount);
    }
    return 1;
}

BOOL FN(AO_ReadCalData)(void *hDevice, U32 nChannel, unsigned char *nOffset, unsigned char *nGain, U32 nSampRangeCount)
{
    return cal_data(hDevice, nChannel, nOffset, nGain, nSampRangeCount, 0);
}

BOOL FN(AO_WriteCalData)(void *hDevice, U32 nChannel, unsigned char *nOffset, unsigned char *nGain, U32 nSampRangeCount)
{
    return cal_data(hDevice, nChannel, nOffset, nGain, nSampRangeCount, 1);
}

/* ---- identity ---- */

BOOL FN(DEV_GetPhysIdx)(void *hDevice, U32 *pPhysIdx)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    *pPhysIdx = c->phys;
    return 1;
}

BOOL FN(DEV_SetPhysIdx)(void *hDevice, U32 nPhysIdx)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    c->phys = nPhysIdx;
    return 1;
}

BOOL FN(DEV_GetVersion)(void *hDevice, U32 *pDllVer, U32 *pDriverVer, U32 *pFirmwareVer)
{
    if (!card(hDevice))
        return 0;
    *pDllVer = *pDriverVer = *pFirmwareVer = STUB_VERSION;
    return 1;
}

BOOL FN(DEV_GetSerialNum)(void *hDevice, U32 *pSerialNum)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    *pSerialNum = 0x56300001 + c->idx;
    return 1;
}

BOOL FN(DEV_GetUserPID)(void *hDevice, U32 *pUserPID)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    *pUserPID = c->userPID;
    return 1;
}

BOOL FN(DEV_SetUserPID)(void *hDevice, U32 nUserPID)
{
    struct card *c = card(hDevice);
    if (!c)
        return 0;
    c->userPID = nUserPID;
    return 1;
}

/* ---- files: a handle is the file descriptor plus one ---- */

void *FN(FILE_Create)(const char *strFileName, int nOptMode)
{
    static const int flags[] = {
        [FILE_OPTMODE_CREATE_NEW] = O_CREAT | O_EXCL,
        [FILE_OPTMODE_CREATE_ALWAYS] = O_CREAT | O_TRUNC,
        [FILE_OPTMODE_OPEN_EXISTING] = 0,
        [FILE_OPTMODE_OPEN_ALWAYS] = O_CREAT,
    };
    int fd;
    if (nOptMode < FILE_OPTMODE_CREATE_NEW || nOptMode > FILE_OPTMODE_OPEN_ALWAYS)
        return NULL;
    fd = open(strFileName, O_RDWR | flags[nOptMode], 0644);
    return fd < 0 ? NULL : (void *)(intptr_t)(fd + 1);
}

static int file_fd(void *hFile)
{
    return (int)(intptr_t)hFile - 1;
}

U32 FN(FILE_Read)(void *hFile, void *pDataBuffer, U32 nSizeBytes)
{
    ssize_t n = read(file_fd(hFile), pDataBuffer, nSizeBytes);
    return n < 0 ? 0 : n;
}

U32 FN(FILE_Write)(void *hFile, void *pDataBuffer, U32 nSizeBytes)
{
    ssize_t n = write(file_fd(hFile), pDataBuffer, nSizeBytes);
    return n < 0 ? 0 : n;
}

unsigned long long FN(FILE_GetLength)(void *hFile)
{
    struct stat st;
    return fstat(file_fd(hFile), &st) ? 0 : st.st_size;
}

BOOL FN(FILE_SetOffset)(void *hFile, long long nOffsetBytes, int nBaseMode)
{
    static const int whence[] = {SEEK_SET, SEEK_CUR, SEEK_END};
    if (nBaseMode < 0 || nBaseMode > 2)
        return 0;
    return lseek(file_fd(hFile), nOffsetBytes, whence[nBaseMode]) >= 0;
}

unsigned long long FN(FILE_GetDiskFreeBytes)(const char *strDiskName)
{
    struct statvfs st;
    return statvfs(strDiskName, &st) ? 0 : (unsigned long long)st.f_bavail * st.f_frsize;
}

BOOL FN(FILE_Release)(void *hFile)
{
    return close(file_fd(hFile)) == 0;
}

/* ---- helpers ---- */

BOOL FN(AUX_kbhit)(void)
{
    return _kbhit() != 0;
}

char FN(AUX_getch)(void)
{
    return (char)_getch();
}

BOOL FN(AUX_DelayTime)(U32 nMicrosecond)
{
    struct timespec ts = {nMicrosecond / 1000000, nMicrosecond % 1000000 * 1000L};
    while (nanosleep(&ts, &ts) && errno == EINTR)
        ;
    return 1;
}

/* Time of the monotonic clock; AUTO (or any other code) takes the largest unit that counts at least one. */
double FN(AUX_GetCPUTime)(int nUnitType, int *pRetUnitType, char *strUnitType)
{
    static const char *const names[] = {"ns", "us", "ms", "s", "m", "h", "d"};
    static const double ns[] = {1, 1e3, 1e6, 1e9, 60e9, 3600e9, 86400e9};
    struct timespec ts;
    double t;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    t = ts.tv_sec * 1e9 + ts.tv_nsec;
    if (nUnitType < 0 || nUnitType > UNIT_TYPE_D)
        for (nUnitType = UNIT_TYPE_D; nUnitType > 0 && t < ns[nUnitType]; nUnitType--)
            ;
    *pRetUnitType = nUnitType;
    strcpy(strUnitType, names[nUnitType]);
    return t / ns[nUnitType];
}
