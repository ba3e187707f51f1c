/*
 * Stand-in for the board's native library MR540_DLL.dll, for machines without the board.
 * It keeps each unit's registers and counters in memory and answers the calls that the
 * programs make, with the signatures and structure layouts of MR540_DLL.vb.
 */
#include <string.h>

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
} Axis;

typedef struct {
    int wr4, wr5;
    Axis ax[AXES];
} Ic;

typedef struct {
    int open;
    Ic ic[ICS];
} Unit;

static int initialised;
static Unit units[UNITS];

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

int Nmc_ReadReg0(int No, int IcNo)
{
    (void)No;
    (void)IcNo;
    return 0;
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
    return (ic && n >= 0) ? ic->ax[n].lp : 0;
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
        pStatus->Ax[n].Lp = ic->ax[n].lp;
        pStatus->Ax[n].Ep = ic->ax[n].ep;
    }
    return 0;
}
