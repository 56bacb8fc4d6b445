/* soltedorComDll32 replacement (stubs/soltedorComDll32): string helpers, event decoder, log and
 * clock (own code written from the callers), and plain stand-ins for the devices the Windows DLL
 * talks to: the infrared/PC link, the locks and the desktop card reader. No lock or reader is in
 * range here: every query of one fails the way an absent device does, and IsObexActive is 0. */
#include <string.h>
#include <time.h>
#include "common.h"

/* ---- string helpers: one byte value per UTF-16 unit, positions 1-based ---- */

EXPORT uint16_t dllChr(int32_t n) { return (uint16_t)n; }

EXPORT uint8_t dllMID(wch *s, int32_t pos) {
  return pos >= 1 && pos <= slen(s) ? (uint8_t)s[pos - 1] : 0;
}

EXPORT void dllSetMID(wch *s, int32_t pos, uint8_t value) {
  if (pos >= 1 && pos <= slen(s)) s[pos - 1] = value;
}

/* byte at byte offset pos of the UTF-16LE text */
EXPORT uint8_t dllMIDB(wch *s, int32_t pos) {
  return pos >= 0 && pos < 2 * slen(s) ? ((uint8_t *)s)[pos] : 0;
}

EXPORT uint8_t dllMIDInt(int32_t v, int32_t pos) {
  return pos >= 0 && pos < 4 ? (uint8_t)((uint32_t)v >> (8 * pos)) : 0;
}

static uint32_t hex(wch **pp) {
  int n = blen(pp), i = 0;
  uint32_t v = 0;
  while (i < n && (*pp)[i] == ' ') i++;
  if (i + 1 < n && (*pp)[i] == '&' && ((*pp)[i + 1] | 0x20) == 'h') i += 2;
  for (; i < n; i++) {
    wch c = (*pp)[i];
    int d = c >= '0' && c <= '9' ? c - '0' : (c | 0x20) >= 'a' && (c | 0x20) <= 'f' ? (c | 0x20) - 'a' + 10 : -1;
    if (d < 0) break;
    v = v << 4 | (uint32_t)d;
  }
  return v;
}

EXPORT int32_t HStr2Long(wch **s) { return (int32_t)hex(s); }
EXPORT uint8_t HStr2Byte(wch **s) { return (uint8_t)hex(s); }

/* xlen units, one byte each, most significant first */
EXPORT int32_t Wchars2integer(wch **s, uint8_t xlen) {
  uint32_t v = 0;
  for (int i = 0; i < xlen && i < blen(s); i++) v = v << 8 | (uint8_t)(*s)[i];
  return (int32_t)v;
}

/* Which transponder types a device type takes is not in the program's sources: every pair fits. */
EXPORT uint8_t Check_If_Device_And_Transponder_Go_Together(uint8_t devTyp, uint8_t trdTyp) {
  return 1;
}

/* Event record, one byte per unit: code; day(5) month(4) year-2000(6) hour(5) minute(6) second(6)
 * packed in bytes 1-4 as DatasetEvent.GetAsCharString packs them; transponder type; UID MSB first;
 * in the 11-byte form a last info byte. */
EXPORT void ELS_P_decodeEvent(wch **s, uint8_t *code, uint8_t *info, uint8_t *day, uint8_t *month, uint8_t *year,
                              uint8_t *hour, uint8_t *minute, uint8_t *second, uint8_t *tID, int32_t *uid) {
  uint8_t b[11] = {0};
  int n = blen(s);
  for (int i = 0; i < 11 && i < n; i++) b[i] = (uint8_t)(*s)[i];
  uint8_t v[9] = {b[0], n >= 11 ? b[10] : 0, b[1] >> 3, (uint8_t)((b[1] & 7) << 1 | b[2] >> 7),
                  (uint8_t)((b[2] & 0x7F) >> 1), (uint8_t)((b[2] & 1) << 4 | b[3] >> 4),
                  (uint8_t)((b[3] & 15) << 2 | b[4] >> 6), b[4] & 63, b[5]};
  uint8_t *o[9] = {code, info, day, month, year, hour, minute, second, tID};
  for (int i = 0; i < 9; i++)
    if (o[i]) *o[i] = v[i];
  if (uid) *uid = (int32_t)((uint32_t)b[6] << 24 | b[7] << 16 | b[8] << 8 | b[9]);
}

/* ---- log and clock ---- */

void log_line(const char *line) {
  char path[4200], stamp[32];
  time_t t = time(NULL);
  strftime(stamp, sizeof stamp, "%Y-%m-%d %H:%M:%S", localtime(&t));
  snprintf(path, sizeof path, "%sELSmobile.log", db_dir);
  FILE *f = db_dir[0] ? fopen(path, "a") : NULL;
  fprintf(f ? f : stderr, "%s %s\n", stamp, line);
  if (f) fclose(f);
}

EXPORT void PDA_log(wch **text) {
  char line[2048];
  utf8(text ? *text : NULL, blen(text), line, sizeof line);
  log_line(line);
}

EXPORT void PDA_getSystemDateTime(uint8_t *dow, uint8_t *dd, uint8_t *mm, uint8_t *cc, uint8_t *yy, uint8_t *h,
                                  uint8_t *m, uint8_t *s) {
  time_t t = time(NULL);
  struct tm *tm = localtime(&t);
  int y = tm->tm_year + 1900;
  uint8_t v[8] = {(uint8_t)((tm->tm_wday + 6) % 7), (uint8_t)tm->tm_mday, (uint8_t)(tm->tm_mon + 1),
                  (uint8_t)(y / 100), (uint8_t)(y % 100), (uint8_t)tm->tm_hour, (uint8_t)tm->tm_min,
                  (uint8_t)tm->tm_sec};
  uint8_t *o[8] = {dow, dd, mm, cc, yy, h, m, s};
  for (int i = 0; i < 8; i++)
    if (o[i]) *o[i] = v[i];
}

/* 1 when ms have passed since the last 1 (or the start); each 1 starts the next interval */
EXPORT uint8_t TIME_PASSED(int32_t ms) {
  static long long start;
  struct timespec ts;
  clock_gettime(CLOCK_MONOTONIC, &ts);
  long long now = ts.tv_sec * 1000LL + ts.tv_nsec / 1000000;
  if (now - start < ms) return 0;
  start = now;
  return 1;
}

static int32_t writeDateTime;
EXPORT void SetWriteDateTime(int32_t v) { writeDateTime = v; }

/* ---- PC and infrared link: the port opens, no PC or OBEX peer is there ---- */

static uint8_t irOpen, activeSync, pcInfrared, progInfrared;
static int32_t retries;
static char hostAddr[256];

EXPORT void soltedorComDll_info(wch **s, uint32_t size) {
  const char *v = "soltedorComDll32 replacement 1.0";
  int n = blen(s);
  if ((uint32_t)n > size) n = (int)size;
  for (int i = 0; i < n; i++) (*s)[i] = i < n - 1 && i < (int)strlen(v) ? (wch)v[i] : 0;
}

EXPORT uint8_t soltedorComDll_openIr(uint8_t port) { return irOpen = 1; }
EXPORT uint8_t soltedorComDll_closeIr(void) { irOpen = 0; return 1; }
EXPORT uint8_t soltedorComDll_isIrPortOpen(void) { return irOpen; }
EXPORT void soltedorComDll_setACTIVESYNC(uint8_t v) { activeSync = v; }
EXPORT void soltedorComDll_setPCINFRARED(uint8_t v) { pcInfrared = v; }
EXPORT void soltedorComDll_setPROGINFRARED(uint8_t v) { progInfrared = v; }
EXPORT void soltedorComDll_setHOSTADDR(wch **v) { utf8(v ? *v : NULL, blen(v), hostAddr, sizeof hostAddr); }
EXPORT uint8_t soltedorComDll_getTCP_connected(void) { return 0; }
EXPORT void soltedorComDll_setMAXCONNECTIONRETRIES(int32_t v) { retries = v; }
EXPORT int32_t PDA_suspendPCclient(void) { return 1; }
EXPORT int32_t PDA_resumePCclient(void) { return 1; }
EXPORT uint8_t IsObexActive(void) { return 0; }

/* ---- locks (ELS-P, AccessManager, Protector) and the desktop card reader: none in range ---- */

static uint8_t devType;
static int32_t devNum;
static uint8_t holStage[32][4], vacStage[15][8];

EXPORT void ELS_DEVsetType(uint8_t t) { devType = t; }
EXPORT void ELS_DEVsetNum(int32_t n) { devNum = n; }
EXPORT void ELS_P_clearHolidays(void) { memset(holStage, 0, sizeof holStage); }
EXPORT void ELS_P_setHoliday(uint8_t i, uint8_t d, uint8_t m, uint8_t c, uint8_t y) {
  uint8_t v[4] = {d, m, c, y};
  if (i < 32) memcpy(holStage[i], v, 4);
}
EXPORT void ELS_P_clearVacation(void) { memset(vacStage, 0, sizeof vacStage); }
EXPORT void ELS_P_setVacation(uint8_t i, uint8_t d1, uint8_t m1, uint8_t c1, uint8_t y1, uint8_t d2, uint8_t m2,
                              uint8_t c2, uint8_t y2) {
  uint8_t v[8] = {d1, m1, c1, y1, d2, m2, c2, y2};
  if (i < 15) memcpy(vacStage[i], v, 8);
}

/* searches find nothing */
EXPORT int32_t ELS_P_PDAgetDeviceNum(uint8_t *t, int32_t *n) {
  if (t) *t = 0;
  if (n) *n = 0;
  return 0;
}
EXPORT int32_t PROTECTOR_getDeviceNum(uint8_t *t, int32_t *n) { return ELS_P_PDAgetDeviceNum(t, n); }
EXPORT uint8_t PROTECTOR_Connect(void) { return 0; }
EXPORT uint8_t PROTECTOR_disconnect(void) { return 1; }
EXPORT uint8_t PROTECTOR_SoftReset(void) { return 0; }
EXPORT void ELS_P_PDAauthorize(void) {}
EXPORT void AM_softReset(void) {}
/* event reads: 1 = read error */
EXPORT uint8_t ELS_P_PDAgetEvents(int16_t b, wch **e) { return 1; }
EXPORT uint8_t PROTECTOR_getEventsBlockwise(wch **e, uint8_t b) { return 1; }
/* no SPS program library on this PDA */
EXPORT int32_t ELS_readSPS(uint8_t n, wch **d) { return 0; }
EXPORT uint8_t ELS_getSPSinfo(uint8_t n, wch **d, uint8_t *v1, uint8_t *v2, uint8_t *v3, uint8_t *v4, uint8_t *tz,
                              wch **f1, wch **f2, wch **f3, wch **f4) {
  return 0;
}

/* every other call needs an answer from a lock or reader: 0, no answer */
#define NOANSWER(ret, name, ...) \
  EXPORT ret name(__VA_ARGS__) { return 0; }
#define U8 uint8_t
#define I32 int32_t
NOANSWER(U8, AM_PDAgetTransponder, U8 *t, I32 *n, U8 *a)
NOANSWER(U8, AM_PDAreadBlock, U8 b, I32 *p0, I32 *p1, I32 *p2, I32 *p3)
NOANSWER(U8, AM_PDAwriteBlock, U8 b, wch *d)
NOANSWER(U8, AM_PDAreadPage, U8 p, I32 *d)
NOANSWER(U8, AM3_PDAwriteHolidays, void)
NOANSWER(U8, AM3_PDAwriteTimezone, U8 z, wch *c)
NOANSWER(U8, AM3_PDAWriteBlBlock, U8 b)
NOANSWER(U8, AM3_PDAdelAllBl, void)
NOANSWER(U8, AM3_SetDbMode, U8 m)
NOANSWER(U8, AM3_setIDs, I32 s, I32 g)
NOANSWER(U8, AM3_getIDs, I32 *s, I32 *g)
NOANSWER(U8, AM3_ReadEVTXMODE, U8 *m)
NOANSWER(U8, AM3_PDAwriteVacation, void)
NOANSWER(U8, AM_setConstant, U8 n, I32 v)
NOANSWER(U8, AM_getReader, U8 r, wch **n)
NOANSWER(U8, AM_setReader, U8 r, wch **n)
NOANSWER(U8, PROTECTOR_ReadEVTXMODE, U8 *m)
NOANSWER(U8, PROTECTOR_WriteVEEPROM, U8 n, U8 *d)
NOANSWER(U8, PROTECTOR_ReadVEEPROM, I32 a, U8 n, wch **d)
NOANSWER(U8, PROTECTOR_setParameters, U8 a, U8 b, U8 c, U8 d, U8 e, U8 f, U8 g)
NOANSWER(U8, PROTECTOR_getParameters, U8 *a, U8 *b, U8 *c, U8 *d, U8 *e, U8 *f, U8 *g)
NOANSWER(U8, PROTECTOR_PDAauthorize, void)
NOANSWER(U8, PROTECTOR_getDeviceFirmware, U8 *d, U8 *m, U8 *y, U8 *v)
NOANSWER(U8, PROTECTOR_getAuthorisations, int16_t b)
NOANSWER(U8, PROTECTOR_setDateAndTime, U8 d, U8 m, U8 c, U8 y, U8 w, U8 h, U8 mi, U8 s)
NOANSWER(U8, PROTECTOR_writeTimezone, U8 z, wch *c)
NOANSWER(U8, PROTECTOR_writeHolidays, void)
NOANSWER(U8, PROTECTOR_writeVacation, void)
NOANSWER(U8, PROTECTOR_delAllAuthorisations, void)
NOANSWER(U8, PROTECTOR_delBlackList, void)
NOANSWER(U8, PROTECTOR_flushAuthorisations, void)
NOANSWER(U8, PROTECTOR_ReadRFNMConfig, wch **d)
NOANSWER(U8, PROTECTOR_WriteRFNMConfig, wch **d)
NOANSWER(U8, PROTECTOR_addAuthorisation, U8 t, I32 n, U8 a, U8 sd, U8 sm, U8 sy, U8 sh, U8 smi, U8 ed, U8 em,
         U8 ey, U8 eh, U8 emi, U8 tz, U8 sp, U8 c)
NOANSWER(U8, PROTECTOR_getBattery, U8 *w, U8 *c, U8 *v, U8 *m1, U8 *m2)
NOANSWER(U8, PROTECTOR_writeBlackList, U8 b)
NOANSWER(U8, PROTECTOR_setIDs, I32 o, I32 s, I32 g, I32 p)
NOANSWER(U8, PROTECTOR_setDBMode, U8 m)
NOANSWER(U8, PROTECTOR_getDBMode, U8 *m)
NOANSWER(U8, ELS_P_PDAgetDeviceFirmware, U8 *d, U8 *m, U8 *y, U8 *v)
NOANSWER(U8, ELS_P_PDAgetDeviceServicedata, wch **s)
NOANSWER(U8, ELS_P_PDAsetDeviceServicedata, wch **s)
NOANSWER(U8, ELS_P_PDAsetDateAndTime, U8 d, U8 m, U8 c, U8 y, U8 w, U8 h, U8 mi, U8 s)
NOANSWER(U8, ELS_P_PDAdelAllAuthorisations, void)
NOANSWER(U8, ELS_P_PDAaddAuthorisation, U8 t, I32 n, U8 a, U8 sd, U8 sm, U8 sy, U8 sh, U8 smi, U8 ed, U8 em,
         U8 ey, U8 eh, U8 emi, U8 tz, U8 sp, U8 s1, U8 s2, U8 s3)
NOANSWER(U8, ELS_P_PDAflushAuthorisations, void)
NOANSWER(U8, ELS_P_PDAgetAuthorisations, int16_t b)
NOANSWER(U8, ELS_P_PDApopAuthorisation, U8 *t, I32 *n, U8 *a, U8 *sd, U8 *sm, U8 *sy, U8 *sh, U8 *smi, U8 *ed,
         U8 *em, U8 *ey, U8 *eh, U8 *emi, U8 *tz, U8 *sp, U8 *s1, U8 *s2, U8 *s3)
NOANSWER(U8, ELS_P_PDAgetEEPROMtype, void)
NOANSWER(U8, ELS_P_PDAwriteSPSdata, int16_t a, wch **d, U8 n)
NOANSWER(U8, ELS_P_PDAwriteVacation, void)
NOANSWER(U8, ELS_P_PDAwriteHolidays, void)
NOANSWER(U8, ELS_P_PDAwriteTimezone, U8 z, wch *c)
NOANSWER(I32, ELS_P_PDAgetConfiguration, U8 *e, U8 *r, U8 *io1, U8 *io2, U8 *io3, U8 *io4)
