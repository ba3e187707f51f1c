/*
 * Stand-in for the board's native library MR540_DLL.dll, for machines without the board.
 * It keeps each unit's registers and counters in memory and answers the calls that the
 * programs make, with the signatures and structure layouts of MR540_DLL.vb.
 *
 * A drive moves an axis's logical position (LP) at speed x 8,000,000 / range pulses a second,
 * worked out from the clock at each read. MR540_STUB_LIMITS="plus,minus", read at
 * Nmc_Initialize, sets limit switch positions in pulses for every axis: a drive that reaches one
 * stops there with the axis's error bit set in RR0, until the next drive command on that axis.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define UNITS 16
#define ICS 2
#define AXES 4

#define NCI_NOT_OPEN 2
#define NCI_ALREADY_INIT 15
#define NCI_NOT_INIT 16

typedef struct {
    int Lp;
    int Ep;
    short CV;
} AX_INFO;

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

typedef struct {
    int wr4, wr5;
    AxisState ax[AXES];
} Ic;

typedef struct {
    int open;
    Ic ic[ICS];
} Unit;

static int initialised;
static Unit units[UNITS];
static int limits_set, limit_plus, limit_minus;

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
    if (ic)
        memset(ic, 0, sizeof *ic);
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

/* RR0: bit n while axis n drives, bit 4 + n while axis n has an error. */
int Nmc_ReadReg0(int No, int IcNo)
{
    Ic *ic = ic_of(No, IcNo);
    int rr0 = 0;
    for (int n = 0; ic && n < AXES; n++) {
        update_drive(&ic->ax[n]);
        rr0 |= ic->ax[n].driving << n | ic->ax[n].error << (4 + n);
    }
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
    for (int n = 0; n < AXES; n++) {
        update_drive(&ic->ax[n]);
        pStatus->Ax[n].Lp = ic->ax[n].lp;
        pStatus->Ax[n].Ep = ic->ax[n].ep;
    }
    return 0;
}
