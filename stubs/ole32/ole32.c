/* Stand-in for Windows' COM library (ole32), the board's COM server and the board itself, so that
 * BRIDEREX runs under Mono, where there is no COM. Built into libole32.so and found through
 * LD_LIBRARY_PATH. CoCreateInstance makes a plain board for GP3IOClass's class id; the board answers
 * _GP3IO and GP3IO___v0 through one vtable each, in the member order that AX4.cs declares, keeps
 * what is set, and writes every call it takes to standard error. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef int32_t HRESULT;
typedef int16_t VBOOL; /* VARIANT_BOOL: -1 true, 0 false */
typedef struct { uint32_t d1; uint16_t d2, d3; uint8_t d4[8]; } GUID;

#define S_OK 0
#define E_NOTIMPL ((HRESULT)0x80004001)
#define E_NOINTERFACE ((HRESULT)0x80004002)
#define REGDB_E_CLASSNOTREG ((HRESULT)0x80040154)

static const GUID CLSID_GP3IOClass = {0x474294D7, 0xB7FE, 0x41B4, {0x81, 0x34, 0x19, 0xC4, 0x3A, 0x86, 0x7C, 0x0C}};
static const GUID IID_IUnknown = {0, 0, 0, {0xC0, 0, 0, 0, 0, 0, 0, 0x46}};
static const GUID IID__GP3IO = {0x663A7EB2, 0x9BD3, 0x4E37, {0xB9, 0xEE, 0x81, 0xE1, 0x30, 0xAD, 0x05, 0x75}};
static const GUID IID_GP3IO___v0 = {0x6798DAC6, 0x565F, 0x4554, {0xB9, 0xCC, 0xA9, 0x64, 0xA8, 0x25, 0x2E, 0x52}};

typedef struct Board Board;
typedef struct { void **vtbl; Board *board; } Face; /* one interface pointer of a board */

struct Board {
  Face io, v0;
  int refs;
  short CommPort;
  int tris, pins, counter;
  VBOOL led, portopen, ready, errflag, justify, clkx2;
  short cselect;
  unsigned char eeprom[256];
  int edges[32], pulse[32]; /* rising edges since the last count, and the last pulse, a pin */
};

#define B (self->board)
#define PIN(pin) ((pin) & 31)
#define BIT(pin) (1u << PIN(pin))
#define LOG(...) (fprintf(stderr, __VA_ARGS__), fputc('\n', stderr))

static uint32_t AddRef(Face *self) { return __atomic_add_fetch(&B->refs, 1, __ATOMIC_SEQ_CST); }

static HRESULT QueryInterface(Face *self, const GUID *iid, void **out)
{
  if (!memcmp(iid, &IID_IUnknown, sizeof(GUID)) || !memcmp(iid, &IID__GP3IO, sizeof(GUID)))
    *out = &B->io;
  else if (!memcmp(iid, &IID_GP3IO___v0, sizeof(GUID)))
    *out = &B->v0;
  else {
    *out = NULL;
    return E_NOINTERFACE;
  }
  AddRef(self);
  return S_OK;
}

static uint32_t Release(Face *self)
{
  Board *b = B;
  int left = __atomic_sub_fetch(&b->refs, 1, __ATOMIC_SEQ_CST);
  if (!left)
    free(b);
  return left;
}

static HRESULT NotImpl(void) { return E_NOTIMPL; } /* IDispatch's four members */

/* Sets the pins, counting each pin that goes from low to high. */
static void setpins(Board *b, int pins)
{
  unsigned rise = (unsigned)pins & ~(unsigned)b->pins;
  for (int i = 0; i < 32; i++)
    b->edges[i] += rise >> i & 1;
  b->pins = pins;
}

#define PROP(name, type)                                                                              \
  static HRESULT get_##name(Face *self, type *v) { LOG("get_" #name "()"); *v = B->name; return S_OK; } \
  static HRESULT put_##name(Face *self, type v) { LOG("put_" #name "(%d)", v); B->name = v; return S_OK; }
PROP(CommPort, short)
PROP(tris, int)
PROP(led, VBOOL)
PROP(portopen, VBOOL)
PROP(counter, int)
PROP(ready, VBOOL)
PROP(errflag, VBOOL)

static HRESULT get_pins(Face *self, int *v) { LOG("get_pins()"); *v = B->pins; return S_OK; }
static HRESULT put_pins(Face *self, int v) { LOG("put_pins(%d)", v); setpins(B, v); return S_OK; }
static HRESULT get_eeprom(Face *self, int add, int *v) { LOG("get_eeprom(%d)", add); *v = B->eeprom[add & 255]; return S_OK; }
static HRESULT put_eeprom(Face *self, int add, int v) { LOG("put_eeprom(%d, %d)", add, v); B->eeprom[add & 255] = v; return S_OK; }

static HRESULT ok(Face *self, VBOOL *r) { LOG("ok()"); *r = B->portopen ? -1 : 0; return S_OK; }
static HRESULT high(Face *self, int pin) { LOG("high(%d)", pin); setpins(B, B->pins | BIT(pin)); return S_OK; }
static HRESULT low(Face *self, int pin) { LOG("low(%d)", pin); setpins(B, B->pins & ~BIT(pin)); return S_OK; }
static HRESULT toggle(Face *self, int pin) { LOG("toggle(%d)", pin); setpins(B, B->pins ^ BIT(pin)); return S_OK; }
static HRESULT inp(Face *self, int pin, int *r) { LOG("inp(%d)", pin); *r = (B->pins & BIT(pin)) != 0; return S_OK; }
static HRESULT a2d(Face *self, int pin, int *r) { LOG("a2d(%d)", pin); *r = B->pins & BIT(pin) ? 1023 : 0; return S_OK; }

static HRESULT a2dconf(Face *self, VBOOL *justify, VBOOL *clkx2, short *cselect)
{
  LOG("a2dconf(%d, %d, %d)", *justify, *clkx2, *cselect);
  B->justify = *justify;
  B->clkx2 = *clkx2;
  B->cselect = *cselect;
  return S_OK;
}

static HRESULT setcounter(Face *self, short prescale, VBOOL countmode)
{
  LOG("setcounter(%d, %d)", prescale, countmode);
  B->counter = 0;
  return S_OK;
}

static HRESULT count(Face *self, int pin, int duration, int *r)
{
  LOG("count(%d, %d)", pin, duration);
  *r = B->edges[PIN(pin)];
  B->edges[PIN(pin)] = 0;
  return S_OK;
}

static HRESULT pulseout(Face *self, int pin, int period) { LOG("pulseout(%d, %d)", pin, period); B->pulse[PIN(pin)] = period; return S_OK; }
static HRESULT pulsein(Face *self, int pin, int state, int *r) { LOG("pulsein(%d, %d)", pin, state); *r = B->pulse[PIN(pin)]; return S_OK; }
static HRESULT rctime(Face *self, int pin, int state, int *r) { LOG("rctime(%d, %d)", pin, state); *r = 0; return S_OK; }
static HRESULT pwm(Face *self, int pin, int duty, int fduration) { LOG("pwm(%d, %d, %d)", pin, duty, fduration); return S_OK; }
static HRESULT freq(Face *self, int pin, int tone, int duration) { LOG("freq(%d, %d, %d)", pin, tone, duration); return S_OK; }
static HRESULT repeat(Face *self, int ct) { LOG("repeat(%d)", ct); return S_OK; }

static HRESULT resetall(Face *self)
{
  LOG("resetall()");
  B->pins = B->tris = B->counter = B->led = 0;
  return S_OK;
}

static HRESULT readbyte(Face *self, int *r) { LOG("readbyte()"); *r = B->pins; return S_OK; }
static HRESULT readword(Face *self, int *r) { LOG("readword()"); *r = B->pins; return S_OK; }

#define IUNKNOWN_IDISPATCH QueryInterface, AddRef, Release, NotImpl, NotImpl, NotImpl, NotImpl

static void *io_vtbl[] = {IUNKNOWN_IDISPATCH, ok, a2d, toggle, high, low, inp, count, pulseout, pulsein, pwm,
                          freq, rctime, setcounter, resetall, repeat, readbyte, readword, a2dconf};

static void *v0_vtbl[] = {IUNKNOWN_IDISPATCH, get_CommPort, put_CommPort, get_tris, put_tris, get_pins, put_pins,
                          get_eeprom, put_eeprom, ok, get_led, put_led, a2d, toggle, high, low, inp, count,
                          pulseout, pulsein, pwm, freq, rctime, get_portopen, put_portopen, get_counter,
                          put_counter, setcounter, get_ready, put_ready, get_errflag, put_errflag, resetall,
                          repeat, readbyte, readword, a2dconf};

HRESULT CoCreateInstance(const GUID *clsid, void *outer, uint32_t context, const GUID *iid, void **out)
{
  Board *b;
  HRESULT hr;

  *out = NULL;
  if (memcmp(clsid, &CLSID_GP3IOClass, sizeof(GUID)))
    return REGDB_E_CLASSNOTREG;
  b = calloc(1, sizeof *b);
  b->io = (Face){io_vtbl, b};
  b->v0 = (Face){v0_vtbl, b};
  b->refs = 1;
  hr = QueryInterface(&b->io, iid, out);
  Release(&b->io);
  return hr;
}
