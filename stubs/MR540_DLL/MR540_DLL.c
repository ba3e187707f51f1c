/*
 * Stand-in for the board's native library MR540_DLL.dll, for machines without the board.
 * It keeps each unit's registers and counters in memory and answers the calls that the
 * programs make, with the signatures and structure layouts of MR540_DLL.vb.
 *
 * A drive moves an axis's logical position (LP) at speed x 8,000,000 / range pulses a second,
 * worked out from the clock at each read. MR540_STUB_LIMITS="plus,minus", read at
 * Nmc_Initialize, sets limit switch positions in pulses for every axis: a drive that reaches one
 * stops there with the axis's error bit set in RR0, until the next drive command on that axis.
 *
 * Each unit's EEPROM keeps 2-axis continuous-interpolation data under data numbers for the life
 * of the process. A run goes through the segments in order from the axes' LPs, each along its
 * path at its Speed x 8,000,000 / the first axis's range pulses a second.
 */
#include <math.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define UNITS 16
#define ICS 2
#define AXES 4

#define NCI_INV_ARG 1
#define NCI_NOT_OPEN 2
#define NCI_EEPROM_NO_DATA 10
#define NCI_PROC_IP 11
#define NCI_ALREADY_INIT 15
#define NCI_NOT_INIT 16

typedef struct {
    int Lp;
    int Ep;
    short CV;
} AX_INFO;

typedef struct {
    short Cmd, Speed;
    int EndP1, EndP2, Center1, Center2;
} DATA_2CIP;

typedef struct Stored {
    int DataNo, Cnt, IpAxis;
    DATA_2CIP *seg;
    struct Stored *next;
} Stored;

typedef struct {
    int BoNo, IcNo, Status, IpType, SegNo, AxSelect;
    AX_INFO Ax[AXES];
} IP_EXEC_STATUS;

typedef struct {
    int wr1, wr2, wr3, accofst, range, jerk, acc, dec, startspd, speed, compp, compm;
    double pulse;
    int lp, ep;
    /* A drive: it started at lp0 at time t0 and goes dist pulses in direction dir. */
    int driving, dir, lp0, to_limit, error;
    double t0, dist;
} AxisState;

/* A run of interpolation: it started at time t0 with the two axes at x0 and y0. */
typedef struct {
    int running, cnt, ax1, ax2, x0, y0, range;
    DATA_2CIP *seg;
    double t0;
    /* Where the run stands at the last update. */
    int segno, cmd, cv1, cv2;
} IpRun;

typedef struct {
    int wr4, wr5;
    AxisState ax[AXES];
    IpRun ip;
} Ic;

typedef struct {
    int open;
    Ic ic[ICS];
} Unit;

static int initialised;
static Unit units[UNITS];
static int limits_set, limit_plus, limit_minus;
static Stored *eeprom[UNITS];

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec / 1e9;
}

/* The board's rule: speed x 8,000,000 / range pulses a second. */
static double pulse_rate(int speed, int range)
{
    return range > 0 ? speed * 8000000.0 / range : 0;
}

/* Brings a drive's LP up to the clock, and ends the drive after its distance. */
static void update_drive(AxisState *a)
{
    if (!a->driving)
        return;
    double moved = (now() - a->t0) * pulse_rate(a->speed, a->range);
    if (moved >= a->dist) {
        moved = a->dist;
        a->driving = 0;
        a->error = a->to_limit;
    }
    a->lp = a->lp0 + a->dir * (int)moved;
}

static void start_drive(AxisState *a, int dir)
{
    update_drive(a);
    a->driving = 1;
    a->dir = dir;
    a->lp0 = a->lp;
    a->t0 = now();
    a->dist = a->pulse;
    a->error = 0;
    a->to_limit = 0;
    if (limits_set) {
        double room = dir > 0 ? (double)limit_plus - a->lp : (double)a->lp - limit_minus;
        if (room < 0)
            room = 0;
        if (room <= a->dist) {
            a->dist = room;
            a->to_limit = 1;
        }
    }
    update_drive(a);
}

static Unit *unit_of(int No)
{
    if (!initialised || No < 0 || No >= UNITS || !units[No].open)
        return NULL;
    return &units[No];
}

static Ic *ic_of(int No, int IcNo)
{
    Unit *u = unit_of(No);
    return (u && IcNo >= 0 && IcNo < ICS) ? &u->ic[IcNo] : NULL;
}

/* Angle swept from start vector (ax, ay) to end vector (bx, by), in (0, 2 pi], in direction dir. */
static double sweep(double ax, double ay, double bx, double by, int dir)
{
    double a = dir * (atan2(by, bx) - atan2(ay, ax));
    while (a <= 1e-9)
        a += 2 * M_PI;
    while (a > 2 * M_PI + 1e-9)
        a -= 2 * M_PI;
    return a;
}

static void end_ip(IpRun *r)
{
    free(r->seg);
    memset(r, 0, sizeof *r);
}

/* Brings a run's LPs up to the clock, and ends the run after its last segment. */
static void update_ip(Ic *ic)
{
    IpRun *r = &ic->ip;
    if (!r->running)
        return;
    double t = now() - r->t0;
    int x = r->x0, y = r->y0;
    for (int i = 0; i < r->cnt; i++) {
        DATA_2CIP *g = &r->seg[i];
        int arc = g->Cmd == 0x32 || g->Cmd == 0x33, dir = g->Cmd == 0x32 ? -1 : 1;
        double rad = hypot(g->Center1, g->Center2), angle = 0, len;
        if (arc) {
            angle = sweep(-g->Center1, -g->Center2, g->EndP1 - g->Center1, g->EndP2 - g->Center2, dir);
            len = rad * angle;
        } else {
            len = hypot(g->EndP1, g->EndP2);
        }
        double rate = pulse_rate(g->Speed, r->range);
        double dur = len > 0 ? (rate > 0 ? len / rate : INFINITY) : 0;
        if (t < dur) {
            double f = t / dur;
            if (arc) {
                double a = atan2(-g->Center2, -g->Center1) + dir * angle * f;
                ic->ax[r->ax1].lp = x + (int)lround(g->Center1 + rad * cos(a));
                ic->ax[r->ax2].lp = y + (int)lround(g->Center2 + rad * sin(a));
            } else {
                ic->ax[r->ax1].lp = x + (int)lround(g->EndP1 * f);
                ic->ax[r->ax2].lp = y + (int)lround(g->EndP2 * f);
            }
            r->segno = i + 1;
            r->cmd = g->Cmd;
            r->cv1 = (arc || g->EndP1) ? g->Speed : 0;
            r->cv2 = (arc || g->EndP2) ? g->Speed : 0;
            return;
        }
        t -= dur;
        x += g->EndP1;
        y += g->EndP2;
    }
    ic->ax[r->ax1].lp = x;
    ic->ax[r->ax2].lp = y;
    end_ip(r);
}

static void stop_ip(Ic *ic)
{
    update_ip(ic);
    end_ip(&ic->ip);
}

int Nmc_Initialize(int InterfaceType)
{
    (void)InterfaceType;
    if (initialised)
        return NCI_ALREADY_INIT;
    memset(units, 0, sizeof units);
    const char *limits = getenv("MR540_STUB_LIMITS");
    limits_set = limits && sscanf(limits, "%d,%d", &limit_plus, &limit_minus) == 2;
    initialised = 1;
    return 0;
}

int Nmc_Finalize(void)
{
    if (!initialised)
        return NCI_NOT_INIT;
    initialised = 0;
    return 0;
}

int Nmc_Open(int No, int IntrptFlg)
{
    (void)IntrptFlg;
    if (!initialised || No < 0 || No >= UNITS)
        return 0;
    units[No].open = 1;
    return 1;
}

int Nmc_Close(int No)
{
    Unit *u = unit_of(No);
    if (!u)
        return NCI_NOT_OPEN;
    u->open = 0;
    return 0;
}

void Nmc_Reset(int No, int IcNo)
{
    Ic *ic = ic_of(No, IcNo);
    if (ic) {
        stop_ip(ic);
        memset(ic, 0, sizeof *ic);
    }
}

/* Each setter stores its value for each axis of the mask (bit 0 X, 1 Y, 2 Z, 3 U). */
#define AXIS_SETTER(name, type, field) \
    int name(int No, int IcNo, int Axis, type wdata) \
    { \
        Ic *ic = ic_of(No, IcNo); \
        for (int n = 0; ic && n < AXES; n++) \
            if (Axis >> n & 1) \
                ic->ax[n].field = wdata; \
        return 0; \
    }

AXIS_SETTER(Nmc_WriteReg1, int, wr1)
AXIS_SETTER(Nmc_WriteReg2, int, wr2)
AXIS_SETTER(Nmc_WriteReg3, int, wr3)
AXIS_SETTER(Nmc_AccOfst, int, accofst)
AXIS_SETTER(Nmc_Range, int, range)
AXIS_SETTER(Nmc_Jerk, int, jerk)
AXIS_SETTER(Nmc_Acc, int, acc)
AXIS_SETTER(Nmc_Dec, int, dec)
AXIS_SETTER(Nmc_StartSpd, int, startspd)
AXIS_SETTER(Nmc_Speed, int, speed)
AXIS_SETTER(Nmc_CompP, int, compp)
AXIS_SETTER(Nmc_CompM, int, compm)
AXIS_SETTER(Nmc_Pulse_VB, double, pulse)
AXIS_SETTER(Nmc_Lp, int, lp)
AXIS_SETTER(Nmc_Ep, int, ep)

int Nmc_WriteReg4(int No, int IcNo, int wdata)
{
    Ic *ic = ic_of(No, IcNo);
    if (ic)
        ic->wr4 = wdata;
    return 0;
}

int Nmc_WriteReg5(int No, int IcNo, int wdata)
{
    Ic *ic = ic_of(No, IcNo);
    if (ic)
        ic->wr5 = wdata;
    return 0;
}

void Nmc_Command(int No, int IcNo, int Axis, int cmd)
{
    Ic *ic = ic_of(No, IcNo);
    for (int n = 0; ic && n < AXES; n++) {
        if (!(Axis >> n & 1))
            continue;
        AxisState *a = &ic->ax[n];
        if (cmd == 0x20 || cmd == 0x21) {
            start_drive(a, cmd == 0x20 ? 1 : -1);
        } else if (cmd == 0x26 || cmd == 0x27) {
            update_drive(a);
            a->driving = 0;
        }
    }
}

/*
 * RR0: bit n while axis n drives, bit 4 + n while axis n has an error, and while a run of
 * interpolation goes, its two axes' drive bits and bit 8.
 */
int Nmc_ReadReg0(int No, int IcNo)
{
    Ic *ic = ic_of(No, IcNo);
    int rr0 = 0;
    if (!ic)
        return 0;
    for (int n = 0; n < AXES; n++) {
        update_drive(&ic->ax[n]);
        rr0 |= ic->ax[n].driving << n | ic->ax[n].error << (4 + n);
    }
    update_ip(ic);
    if (ic->ip.running)
        rr0 |= 1 << ic->ip.ax1 | 1 << ic->ip.ax2 | 0x100;
    return rr0;
}

static int axis_index(int Axis)
{
    for (int n = 0; n < AXES; n++)
        if (Axis >> n & 1)
            return n;
    return -1;
}

int Nmc_ReadLp(int No, int IcNo, int Axis)
{
    Ic *ic = ic_of(No, IcNo);
    int n = axis_index(Axis);
    if (!ic || n < 0)
        return 0;
    update_drive(&ic->ax[n]);
    update_ip(ic);
    return ic->ax[n].lp;
}

int Nmc_StsRead_Ip(int No, int IcNo, IP_EXEC_STATUS *pStatus)
{
    Ic *ic = ic_of(No, IcNo);
    memset(pStatus, 0, sizeof *pStatus);
    pStatus->BoNo = No;
    pStatus->IcNo = IcNo;
    if (!ic)
        return NCI_NOT_OPEN;
    update_ip(ic);
    for (int n = 0; n < AXES; n++) {
        update_drive(&ic->ax[n]);
        pStatus->Ax[n].Lp = ic->ax[n].lp;
        pStatus->Ax[n].Ep = ic->ax[n].ep;
    }
    IpRun *r = &ic->ip;
    if (r->running) {
        pStatus->Status = 1;
        pStatus->IpType = r->cmd;
        pStatus->SegNo = r->segno;
        pStatus->AxSelect = 1 << r->ax1 | 1 << r->ax2;
        pStatus->Ax[r->ax1].CV = r->cv1;
        pStatus->Ax[r->ax2].CV = r->cv2;
    }
    return 0;
}

static Stored **find_stored(int No, int DataNo)
{
    Stored **p = &eeprom[No];
    while (*p && (*p)->DataNo != DataNo)
        p = &(*p)->next;
    return p;
}

int Nmc_2CipWriteEEPROM(int No, int DataNo, const DATA_2CIP *pData2CIP, int Cnt, int IpAxis, int SpdChgFlg)
{
    (void)SpdChgFlg;
    if (!unit_of(No))
        return NCI_NOT_OPEN;
    if (DataNo < 1 || DataNo > 65535 || Cnt < 1 || Cnt > 65535)
        return NCI_INV_ARG;
    Stored **p = find_stored(No, DataNo);
    if (!*p) {
        *p = calloc(1, sizeof **p);
        (*p)->DataNo = DataNo;
    }
    free((*p)->seg);
    (*p)->seg = malloc(Cnt * sizeof *pData2CIP);
    memcpy((*p)->seg, pData2CIP, Cnt * sizeof *pData2CIP);
    (*p)->Cnt = Cnt;
    (*p)->IpAxis = IpAxis;
    return 0;
}

int Nmc_DeleteEEPROM(int No, int DataNo)
{
    if (!unit_of(No))
        return NCI_NOT_OPEN;
    Stored **p = find_stored(No, DataNo), *gone = *p;
    if (!gone)
        return NCI_EEPROM_NO_DATA;
    *p = gone->next;
    free(gone->seg);
    free(gone);
    return 0;
}

int Nmc_Exec_Ip(int No, int IcNo, int DataNo)
{
    Ic *ic = ic_of(No, IcNo);
    if (!ic)
        return NCI_NOT_OPEN;
    Stored *d = *find_stored(No, DataNo);
    if (!d)
        return NCI_EEPROM_NO_DATA;
    update_ip(ic);
    if (ic->ip.running)
        return NCI_PROC_IP;
    IpRun *r = &ic->ip;
    r->ax1 = d->IpAxis & 3;
    r->ax2 = d->IpAxis >> 2 & 3;
    r->x0 = ic->ax[r->ax1].lp;
    r->y0 = ic->ax[r->ax2].lp;
    r->range = ic->ax[r->ax1].range;
    r->cnt = d->Cnt;
    r->seg = malloc(d->Cnt * sizeof *d->seg);
    memcpy(r->seg, d->seg, d->Cnt * sizeof *d->seg);
    r->t0 = now();
    r->running = 1;
    update_ip(ic);
    return 0;
}

int Nmc_Stop_Ip(int No, int IcNo)
{
    Ic *ic = ic_of(No, IcNo);
    if (!ic)
        return NCI_NOT_OPEN;
    stop_ip(ic);
    return 0;
}
