/* soltedorComDll32 replacement (stubs/soltedorComDll32): the program's database and licence store.
 * The Windows DLL can't be had; this is own code written from its callers. The whole database
 * lives in memory from DLL_OpenDatabase(WorkingDir) and is written to WorkingDir & "ELSmobile.db"
 * by DLL_CloseDatabase only, in this library's own binary format.
 * The licence functions store the PDA serial but never authorise: PDA_PDAAUTHDONE is always 0. */
#include <stdlib.h>
#include <string.h>
#include "common.h"

#define NDEV 200
#define NTRD 3000
#define NONE 0xFFFF /* "not found": >= 200 and >= 3000, never negative */
#define MAXBLK 512  /* event blocks kept per device and store */

typedef struct {
  uint8_t used, type;
  int32_t serial;
  wch desc[40], cpu[24], key[64];
  uint8_t info[20], ext[16], dev2[10], extd[64], sps[16], flags;
} device_t;

typedef struct {
  uint8_t used, type;
  int32_t uid;
  wch sur[20], first[20];
  uint8_t valid[12];
} trd_t;

typedef struct {
  uint8_t used, b[5]; /* type, validation mode, special type, version, valid */
  wch f[7][64];       /* UID, object ID, object password, private key, public key, HR no., description */
} mcard_t;
static const int mcap[7] = {8, 8, 8, 64, 64, 9, 64}; /* the callers' read buffers */

static struct {
  int32_t version;
  uint8_t dbmode, prog[7], param13[4], depass[4][6], serial[5], hasSerial;
  wch password[64];
  device_t dev[NDEV];
  trd_t trd[NTRD];
  uint8_t tz[32][84], tzUsed[32], hol[32][4], holUsed[32], vac[15][8], vacUsed[15];
  mcard_t multi[200], newm[10], temp;
  int32_t blCount;
  uint8_t bl[2600][5];
} db;

/* lock plan: cell (device, transponder) -> TZ, SPS1..3; present when loc[..][4] is 1 */
static uint8_t loc[NDEV][NTRD][5];

typedef struct { uint8_t len, d[100]; } blk_t;
typedef struct {
  uint8_t type;
  int32_t serial;
  int n[2];     /* blocks held: [0] ELS store, [1] Protector store */
  blk_t *b[2];
} evdev_t;
static evdev_t *ev;
static int nev;

static int isopen;
static char dbpath[4200];
char db_dir[4096];

static const char MAGIC[8] = "ELSDB\0\0\1";

void utf8(const wch *s, int n, char *out, int cap) {
  int o = 0;
  for (int i = 0; s && (n < 0 || i < n) && s[i]; i++) {
    uint32_t c = s[i];
    if (c >= 0xD800 && c < 0xDC00 && (n < 0 || i + 1 < n) && s[i + 1] >= 0xDC00 && s[i + 1] < 0xE000)
      c = 0x10000 + ((c - 0xD800) << 10) + (s[++i] - 0xDC00);
    if (o + 4 >= cap) break;
    if (c < 0x80) out[o++] = (char)c;
    else if (c < 0x800) { out[o++] = (char)(0xC0 | c >> 6); out[o++] = (char)(0x80 | (c & 63)); }
    else if (c < 0x10000) {
      out[o++] = (char)(0xE0 | c >> 12); out[o++] = (char)(0x80 | (c >> 6 & 63)); out[o++] = (char)(0x80 | (c & 63));
    } else {
      out[o++] = (char)(0xF0 | c >> 18); out[o++] = (char)(0x80 | (c >> 12 & 63));
      out[o++] = (char)(0x80 | (c >> 6 & 63)); out[o++] = (char)(0x80 | (c & 63));
    }
  }
  out[o] = 0;
}

/* copy n units into a caller buffer of cap units; the rest of the buffer up to fill becomes NUL */
static void wput(wch *dst, int cap, const wch *src, int n, int fill) {
  if (!dst) return;
  for (int i = 0; i < cap && i < fill; i++) dst[i] = i < n ? src[i] : 0;
}
static void bput(wch *dst, int cap, const uint8_t *src, int n) {
  for (int i = 0; dst && i < cap && i < n; i++) dst[i] = src[i];
}
/* low bytes of at most n units of a string of len units */
static void bget(uint8_t *dst, const wch *src, int len, int n) {
  for (int i = 0; src && i < n && i < len; i++) dst[i] = (uint8_t)src[i];
}
/* text up to a NUL, at most n units; the rest of dst becomes NUL */
static void tget(wch *dst, const wch *src, int len, int n) {
  int i = 0;
  for (; src && i < n && i < len && src[i]; i++) dst[i] = src[i];
  for (; i < n; i++) dst[i] = 0;
}

static void reset_db(int keepLicence) {
  uint8_t serial[5], has = keepLicence && db.hasSerial;
  memcpy(serial, db.serial, 5);
  memset(&db, 0, sizeof db);
  memset(loc, 0, sizeof loc);
  for (int i = 0; i < nev; i++) free(ev[i].b[0]), free(ev[i].b[1]);
  free(ev), ev = NULL, nev = 0;
  db.version = 86;
  memset(db.prog, 1, sizeof db.prog);
  memset(db.param13, 0xFF, 4);
  memcpy(db.serial, serial, 5);
  db.hasSerial = has;
}

/* ---- file ---- */

static int load(FILE *f) {
  char m[8];
  uint32_t n, cells;
  if (fread(m, 8, 1, f) != 1 || memcmp(m, MAGIC, 8) || fread(&n, 4, 1, f) != 1 || n != sizeof db ||
      fread(&db, sizeof db, 1, f) != 1 || fread(&cells, 4, 1, f) != 1)
    return 0;
  for (uint32_t i = 0; i < cells; i++) {
    uint32_t k;
    uint8_t v[4];
    if (fread(&k, 4, 1, f) != 1 || fread(v, 4, 1, f) != 1 || k >= NDEV * NTRD) return 0;
    memcpy(loc[k / NTRD][k % NTRD], v, 4);
    loc[k / NTRD][k % NTRD][4] = 1;
  }
  if (fread(&n, 4, 1, f) != 1 || n > 100000) return 0;
  ev = calloc(n ? n : 1, sizeof *ev);
  for (nev = 0; nev < (int)n; nev++) {
    evdev_t *e = &ev[nev];
    if (fread(&e->type, 1, 1, f) != 1 || fread(&e->serial, 4, 1, f) != 1 || fread(e->n, 4, 2, f) != 2) return 0;
    for (int s = 0; s < 2; s++) {
      if (e->n[s] < 0 || e->n[s] > MAXBLK) return 0;
      e->b[s] = calloc(e->n[s] ? e->n[s] : 1, sizeof(blk_t));
      if (e->n[s] && fread(e->b[s], sizeof(blk_t), e->n[s], f) != (size_t)e->n[s]) return 0;
    }
  }
  return 1;
}

static int save(void) {
  char tmp[4300];
  uint32_t n = sizeof db, cells = 0;
  snprintf(tmp, sizeof tmp, "%s.tmp", dbpath);
  FILE *f = fopen(tmp, "wb");
  if (!f) return 0;
  for (int d = 0; d < NDEV; d++)
    for (int t = 0; t < NTRD; t++) cells += loc[d][t][4];
  fwrite(MAGIC, 8, 1, f), fwrite(&n, 4, 1, f), fwrite(&db, sizeof db, 1, f), fwrite(&cells, 4, 1, f);
  for (uint32_t k = 0; k < NDEV * NTRD; k++)
    if (loc[k / NTRD][k % NTRD][4]) fwrite(&k, 4, 1, f), fwrite(loc[k / NTRD][k % NTRD], 4, 1, f);
  n = nev;
  fwrite(&n, 4, 1, f);
  for (int i = 0; i < nev; i++) {
    fwrite(&ev[i].type, 1, 1, f), fwrite(&ev[i].serial, 4, 1, f), fwrite(ev[i].n, 4, 2, f);
    for (int s = 0; s < 2; s++)
      if (ev[i].n[s]) fwrite(ev[i].b[s], sizeof(blk_t), ev[i].n[s], f);
  }
  int ok = !ferror(f);
  if (fclose(f) || !ok || rename(tmp, dbpath)) return remove(tmp), 0;
  return 1;
}

/* The path is the plain concatenation WorkingDir & "ELSmobile.db"; backslashes become slashes as
 * under MONO_IOMAP=all, so it is the file systemF's backup and restore copy. */
EXPORT uint8_t DLL_OpenDatabase(wch **pathToDB) {
  utf8(pathToDB ? *pathToDB : NULL, blen(pathToDB), db_dir, sizeof db_dir - 16);
  for (char *c = db_dir; *c; c++)
    if (*c == '\\') *c = '/';
  snprintf(dbpath, sizeof dbpath, "%sELSmobile.db", db_dir);
  isopen = 0;
  reset_db(0);
  FILE *f = fopen(dbpath, "rb");
  if (f) {
    int ok = load(f);
    fclose(f);
    if (!ok) return reset_db(0), 0;
  }
  isopen = 1;
  return 1;
}

EXPORT uint8_t DLL_CloseDatabase(void) {
  if (!isopen) return 0;
  isopen = 0;
  return save();
}

/* the licence store survives a reset, so no key prompt follows the restart */
EXPORT void DB_resetDBToDefault(void) {
  if (isopen) reset_db(1);
}

#define OPEN(fail) if (!isopen) return fail
#define DEVOK(id) (isopen && (id) >= 0 && (id) < NDEV && db.dev[id].used)
#define TRDOK(id) (isopen && (id) >= 0 && (id) < NTRD && db.trd[id].used)

/* ---- globals ---- */

EXPORT int32_t BUT_setObjID(int32_t version) { OPEN(0); return db.version = version; }
EXPORT int32_t BUT_getObjID(void) { OPEN(0); return db.version; }
EXPORT uint8_t DB_GetDbMode(void) { OPEN(0); return db.dbmode; }
EXPORT uint8_t DB_GetProgParam(uint8_t p) { OPEN(0); return p < 7 ? db.prog[p] : 0; }
EXPORT void DB_SetProgParam(uint8_t p, uint8_t v) { if (isopen && p < 7) db.prog[p] = v; }

EXPORT uint8_t DB_GetParameter(uint8_t p, uint8_t *buf) {
  if (!isopen || p != 13 || !buf) return 0;
  memcpy(buf, db.param13, 4);
  return 1;
}

EXPORT void DB_SetPassword(wch **pw) {
  if (isopen) tget(db.password, pw ? *pw : NULL, blen(pw), 63);
}

EXPORT uint8_t DB_CheckPassword(wch **pw) {
  wch t[64] = {0};
  OPEN(0);
  tget(t, pw ? *pw : NULL, blen(pw), 63);
  return memcmp(t, db.password, sizeof t) == 0;
}

EXPORT uint8_t ELS_DBgetELSdevDB1(int32_t n, uint8_t *buf) {
  if (!isopen || n < 0 || n > 3 || !buf) return 0;
  memcpy(buf, db.depass[n], 6);
  return 1;
}
EXPORT uint8_t ELS_DBsetELSdevDB1(int32_t n, uint8_t *buf) {
  if (!isopen || n < 0 || n > 3 || !buf) return 0;
  memcpy(db.depass[n], buf, 6);
  return 1;
}

/* ---- licence: the serial is kept, the PDA is never authorised ---- */

EXPORT int32_t PDA_PDAAUTHDONE(void) { return 0; }
EXPORT int32_t PDA_PCAUTHDONE(void) { return 0; }

EXPORT uint8_t ELS_setPDAserial(uint8_t n1, uint8_t n2, uint8_t n3, uint8_t n4, uint8_t version) {
  OPEN(0);
  uint8_t s[5] = {n1, n2, n3, n4, version};
  memcpy(db.serial, s, 5);
  db.hasSerial = 1;
  return 1;
}

EXPORT int32_t getPDASerial(void) {
  if (!isopen || !db.hasSerial) return 0;
  return (int32_t)((uint32_t)db.serial[0] << 24 | db.serial[1] << 16 | db.serial[2] << 8 | db.serial[3]);
}

EXPORT void displayPDASerials(void) {
  char line[80];
  if (db.hasSerial)
    snprintf(line, sizeof line, "DLL: PDA serial %02X%02X%02X%02X version %02X", db.serial[0], db.serial[1],
             db.serial[2], db.serial[3], db.serial[4]);
  else
    snprintf(line, sizeof line, "DLL: no PDA serial stored");
  log_line(line);
}

/* ---- devices ---- */

EXPORT int32_t ELS_DBfindELSdeviceID(uint8_t type, int32_t serial) {
  for (int i = 0; isopen && i < NDEV; i++)
    if (db.dev[i].used && db.dev[i].type == type && db.dev[i].serial == serial) return i;
  return NONE;
}

static void clear_device(int id) {
  memset(&db.dev[id], 0, sizeof db.dev[id]);
  memset(loc[id], 0, sizeof loc[id]);
}

EXPORT int32_t ELS_DBnewDevice(uint8_t type, int32_t serial) {
  int32_t id = ELS_DBfindELSdeviceID(type, serial);
  if (!isopen || id != NONE) return id;
  for (id = 0; id < NDEV && db.dev[id].used; id++) {}
  if (id == NDEV) return NONE;
  clear_device(id);
  device_t *d = &db.dev[id];
  d->used = 1, d->type = type, d->serial = serial;
  for (int i = 0; i < 40; i++) d->desc[i] = 0xFF; /* U+00FF first: "unnamed" */
  memset(d->info, 0xFF, 20), memset(d->ext, 0xFF, 16), memset(d->dev2, 0xFF, 10);
  d->extd[0] = 0xFF; /* no master card selected */
  return id;
}

EXPORT int32_t ELS_DBdeleteELSdeviceID(int32_t id) {
  if (!DEVOK(id)) return 0;
  clear_device(id);
  return 1;
}

EXPORT uint8_t ELS_DBgetELSdevice(int32_t id, uint8_t *type, int32_t *serial, wch **desc, wch **info) {
  if (!DEVOK(id)) return 0;
  device_t *d = &db.dev[id];
  if (type) *type = d->type;
  if (serial) *serial = d->serial;
  wput(desc ? *desc : NULL, blen(desc), d->desc, 40, 41);
  wput(info ? *info : NULL, blen(info), NULL, 0, 21);
  bput(info ? *info : NULL, blen(info), d->info, 20);
  return 1;
}

EXPORT uint8_t ELS_DBsetELSdevice(int32_t id, uint8_t type, int32_t serial, wch **desc, wch **info) {
  if (!DEVOK(id)) return 0;
  device_t *d = &db.dev[id];
  d->type = type, d->serial = serial;
  memset(d->desc, 0, sizeof d->desc);
  for (int i = 0; desc && *desc && i < 40 && i < blen(desc); i++) d->desc[i] = (*desc)[i];
  bget(d->info, info ? *info : NULL, blen(info), 20);
  return 1;
}

EXPORT uint8_t ELS_DBgetELSdeviceExtReaders(int32_t id, wch **info) {
  if (!DEVOK(id)) return 0;
  wput(info ? *info : NULL, blen(info), NULL, 0, 17);
  bput(info ? *info : NULL, blen(info), db.dev[id].ext, 16);
  return 1;
}

EXPORT uint8_t ELS_DBsetELSdeviceExtReaders(int32_t id, wch **info) {
  if (!DEVOK(id)) return 0;
  bget(db.dev[id].ext, info ? *info : NULL, blen(info), 16);
  return 1;
}

#define BLOB(get, set, field, n)                                     \
  EXPORT uint8_t get(int32_t id, uint8_t *p) {                       \
    if (!DEVOK(id) || !p) return 0;                                  \
    return memcpy(p, db.dev[id].field, n), 1;                        \
  }                                                                  \
  EXPORT uint8_t set(int32_t id, uint8_t *p) {                       \
    if (!DEVOK(id) || !p) return 0;                                  \
    return memcpy(db.dev[id].field, p, n), 1;                        \
  }
BLOB(ELS_DBgetELSdevice2, ELS_DBsetELSdevice2, dev2, 10)
BLOB(ELS_DBgetELSdeviceExtendedData, ELS_DBsetELSdeviceExtendedData, extd, 64)

EXPORT uint8_t ELS_DBgetELSdevice3(int32_t id, wch **cpu, wch **key) {
  if (!DEVOK(id)) return 0;
  wput(cpu ? *cpu : NULL, blen(cpu), db.dev[id].cpu, 24, 24);
  wput(key ? *key : NULL, blen(key), db.dev[id].key, 64, 64);
  return 1;
}

EXPORT uint8_t ELS_DBsetELSdevice3(int32_t id, wch **cpu, wch **key) {
  if (!DEVOK(id)) return 0;
  tget(db.dev[id].cpu, cpu ? *cpu : NULL, blen(cpu), 24);
  tget(db.dev[id].key, key ? *key : NULL, blen(key), 64);
  return 1;
}

EXPORT void ELS_readSPSconfig(uint8_t id, uint8_t *a0, uint8_t *a1, uint8_t *a2, uint8_t *a3, uint8_t *a4,
                              uint8_t *a5, uint8_t *a6, uint8_t *a7, uint8_t *a8, uint8_t *a9, uint8_t *a10,
                              uint8_t *a11, uint8_t *a12, uint8_t *a13, uint8_t *a14, uint8_t *a15) {
  uint8_t *o[16] = {a0, a1, a2, a3, a4, a5, a6, a7, a8, a9, a10, a11, a12, a13, a14, a15};
  for (int i = 0; i < 16; i++)
    if (o[i]) *o[i] = DEVOK(id) ? db.dev[id].sps[i] : 0;
}

EXPORT void ELS_writeSPSconfig(uint8_t id, uint8_t a0, uint8_t a1, uint8_t a2, uint8_t a3, uint8_t a4, uint8_t a5,
                               uint8_t a6, uint8_t a7, uint8_t a8, uint8_t a9, uint8_t a10, uint8_t a11,
                               uint8_t a12, uint8_t a13, uint8_t a14, uint8_t a15) {
  uint8_t v[16] = {a0, a1, a2, a3, a4, a5, a6, a7, a8, a9, a10, a11, a12, a13, a14, a15};
  if (DEVOK(id)) memcpy(db.dev[id].sps, v, 16);
}

EXPORT void ELS_DBsetFlag(int32_t id, uint8_t flag) { if (DEVOK(id)) db.dev[id].flags |= flag; }
EXPORT void ELS_DBremoveFlag(int32_t id, uint8_t flag) { if (DEVOK(id)) db.dev[id].flags &= (uint8_t)~flag; }
EXPORT int32_t ELS_DBreadFlag(int32_t id, uint8_t flag) { return DEVOK(id) && (db.dev[id].flags & flag); }

/* ---- transponders ---- */

EXPORT int32_t ELS_DBfindTransponderID(uint8_t type, int32_t uid) {
  for (int i = 0; isopen && i < NTRD; i++)
    if (db.trd[i].used && db.trd[i].type == type && db.trd[i].uid == uid) return i;
  return NONE;
}

EXPORT void ELS_DBdelLocTrd(int32_t t) {
  for (int d = 0; isopen && t >= 0 && t < NTRD && d < NDEV; d++) loc[d][t][4] = 0;
}

EXPORT int32_t ELS_DBnewTransponder(uint8_t type, int32_t uid) {
  int32_t id = ELS_DBfindTransponderID(type, uid);
  if (!isopen || id != NONE) return id;
  for (id = 0; id < NTRD && db.trd[id].used; id++) {}
  if (id == NTRD) return NONE;
  trd_t *t = &db.trd[id];
  t->used = 1, t->type = type, t->uid = uid;
  for (int i = 0; i < 20; i++) t->sur[i] = t->first[i] = 0xFF; /* U+00FF first: "no name" */
  memset(t->valid, 0xFF, 12);                                 /* no validity period */
  ELS_DBdelLocTrd(id);
  return id;
}

EXPORT int32_t ELS_DBdeleteTransponderID(int32_t id) {
  if (!TRDOK(id)) return 0;
  memset(&db.trd[id], 0, sizeof db.trd[id]);
  ELS_DBdelLocTrd(id);
  return 1;
}

EXPORT uint8_t ELS_DBgetTransponder(int32_t id, uint8_t *type, int32_t *uid, wch *sur, wch *first, wch *info) {
  if (!TRDOK(id)) return 0;
  trd_t *t = &db.trd[id];
  if (type) *type = t->type;
  if (uid) *uid = t->uid;
  wput(sur, slen(sur), t->sur, 20, 21);
  wput(first, slen(first), t->first, 20, 21);
  bput(info, slen(info), t->valid, 12);
  return 1;
}

EXPORT uint8_t ELS_DBsetTransponder(int32_t id, uint8_t type, int32_t uid, wch *sur, wch *first, wch *info) {
  if (!TRDOK(id)) return 0;
  trd_t *t = &db.trd[id];
  t->type = type, t->uid = uid;
  for (int i = 0; i < 20; i++) {
    t->sur[i] = i < slen(sur) ? sur[i] : ' ';
    t->first[i] = i < slen(first) ? first[i] : ' ';
  }
  bget(t->valid, info, slen(info), 12);
  return 1;
}

/* ---- lock plan ---- */

#define CELLOK(d, t) (isopen && (d) >= 0 && (d) < NDEV && (t) >= 0 && (t) < NTRD)

EXPORT void ELS_DBwriteLOC(int32_t d, int32_t t, uint8_t tz, uint8_t s1, uint8_t s2, uint8_t s3) {
  if (!CELLOK(d, t)) return;
  uint8_t v[5] = {tz, s1, s2, s3, tz != 0xFF}; /* TZ 0xFF: no access, the cell goes */
  memcpy(loc[d][t], v, 5);
}

EXPORT uint8_t ELS_DBreadLOC(int32_t d, int32_t t, uint8_t *tz, uint8_t *s1, uint8_t *s2, uint8_t *s3) {
  if (!CELLOK(d, t) || !loc[d][t][4]) return 0;
  uint8_t *o[4] = {tz, s1, s2, s3};
  for (int i = 0; i < 4; i++)
    if (o[i]) *o[i] = loc[d][t][i];
  return 1;
}

EXPORT void ELS_DBdelLocDev(int32_t d) {
  if (CELLOK(d, 0)) memset(loc[d], 0, sizeof loc[d]);
}

/* ---- time zones, holidays, vacations ---- */

EXPORT uint8_t ELS_DBwriteTim(uint8_t n, wch *p) {
  if (!isopen || n > 31 || !p) return 0;
  memset(db.tz[n], 0xFF, 84);
  bget(db.tz[n], p, slen(p), 84);
  db.tzUsed[n] = 1;
  return 1;
}

EXPORT uint8_t ELS_DBreadTim(uint8_t n, wch *p) {
  if (!isopen || n > 31 || !db.tzUsed[n]) return 0;
  bput(p, slen(p), db.tz[n], 84);
  return 1;
}

EXPORT uint8_t ELS_DBdelTim(uint8_t n) {
  if (!isopen || n > 31) return 0;
  db.tzUsed[n] = 0;
  return 1;
}

EXPORT uint8_t ELS_DBwriteHol(uint8_t n, uint8_t dd, uint8_t mm, uint8_t cc, uint8_t yy) {
  if (!isopen || n > 31) return 0;
  uint8_t v[4] = {dd, mm, cc, yy};
  memcpy(db.hol[n], v, 4);
  return db.holUsed[n] = 1;
}

EXPORT uint8_t ELS_DBreadHol(uint8_t n, uint8_t *dd, uint8_t *mm, uint8_t *cc, uint8_t *yy) {
  if (!isopen || n > 31 || !db.holUsed[n]) return 0;
  uint8_t *o[4] = {dd, mm, cc, yy};
  for (int i = 0; i < 4; i++)
    if (o[i]) *o[i] = db.hol[n][i];
  return 1;
}

EXPORT uint8_t ELS_DBdelHol(uint8_t n) {
  if (!isopen || n > 31) return 0;
  db.holUsed[n] = 0;
  return 1;
}

EXPORT uint8_t ELS_DBwriteVac(uint8_t n, uint8_t d1, uint8_t m1, uint8_t c1, uint8_t y1, uint8_t d2, uint8_t m2,
                              uint8_t c2, uint8_t y2) {
  if (!isopen || n > 14) return 0;
  uint8_t v[8] = {d1, m1, c1, y1, d2, m2, c2, y2};
  memcpy(db.vac[n], v, 8);
  return db.vacUsed[n] = 1;
}

EXPORT uint8_t ELS_DBreadVac(uint8_t n, uint8_t *d1, uint8_t *m1, uint8_t *c1, uint8_t *y1, uint8_t *d2, uint8_t *m2,
                             uint8_t *c2, uint8_t *y2) {
  if (!isopen || n > 14 || !db.vacUsed[n]) return 0;
  uint8_t *o[8] = {d1, m1, c1, y1, d2, m2, c2, y2};
  for (int i = 0; i < 8; i++)
    if (o[i]) *o[i] = db.vac[n][i];
  return 1;
}

EXPORT uint8_t ELS_DBdelVac(uint8_t n) {
  if (!isopen || n > 14) return 0;
  db.vacUsed[n] = 0;
  return 1;
}

/* ---- master cards: multi list 0..199, new list 0..9, one temporary card ---- */

static uint8_t mc_write(mcard_t *c, uint8_t t, uint8_t vm, uint8_t st, uint8_t ver, uint8_t valid, wch **s) {
  if (!isopen || !c) return 0;
  uint8_t b[5] = {t, vm, st, ver, valid};
  memcpy(c->b, b, 5);
  for (int i = 0; i < 7; i++) tget(c->f[i], s[i], slen(s[i]), 64);
  return c->used = 1;
}

static uint8_t mc_read(mcard_t *c, uint8_t **b, wch **s) {
  if (!isopen || !c || !c->used) return 0;
  for (int i = 0; i < 5; i++)
    if (b[i]) *b[i] = c->b[i];
  for (int i = 0; i < 7; i++) {
    int n = 0;
    while (n < 64 && c->f[i][n]) n++;
    wput(s[i], slen(s[i]), c->f[i], n, mcap[i]);
  }
  return 1;
}

#define MC_ARGS_W uint8_t t, uint8_t vm, uint8_t st, uint8_t ver, uint8_t valid, wch *s0, wch *s1, wch *s2, \
  wch *s3, wch *s4, wch *s5, wch *s6
#define MC_ARGS_R uint8_t *t, uint8_t *vm, uint8_t *st, uint8_t *ver, uint8_t *valid, wch *s0, wch *s1, wch *s2, \
  wch *s3, wch *s4, wch *s5, wch *s6
#define MC_W(card) wch *s[7] = {s0, s1, s2, s3, s4, s5, s6}; return mc_write(card, t, vm, st, ver, valid, s)
#define MC_R(card) wch *s[7] = {s0, s1, s2, s3, s4, s5, s6}; uint8_t *b[5] = {t, vm, st, ver, valid}; \
  return mc_read(card, b, s)

EXPORT uint8_t ELS_DBwriteMIDToList(uint8_t i, MC_ARGS_W) { MC_W(i < 200 ? &db.multi[i] : NULL); }
EXPORT uint8_t ELS_DBreadMIDFromList(uint8_t i, MC_ARGS_R) { MC_R(i < 200 ? &db.multi[i] : NULL); }
EXPORT uint8_t ELS_DBwriteMIDToNewMIDList(uint8_t i, MC_ARGS_W) { MC_W(i < 10 ? &db.newm[i] : NULL); }
EXPORT uint8_t ELS_DBreadMIDFromNewMIDList(uint8_t i, MC_ARGS_R) { MC_R(i < 10 ? &db.newm[i] : NULL); }
EXPORT uint8_t ELS_DBwriteTempMID(MC_ARGS_W) { MC_W(&db.temp); }
EXPORT uint8_t ELS_DBreadTempMID(MC_ARGS_R) { MC_R(&db.temp); }

/* ---- blacklist: entries of 5 bytes (type, UID MSB first), blocks of 20 ---- */

EXPORT int32_t PROTECTOR_getBlackList(void) { OPEN(0); return db.blCount; }

EXPORT uint8_t PROTECTOR_getBlackList20(uint8_t block, uint8_t *p) {
  if (!isopen || !p || block >= 130) return 0;
  memset(p, 0, 100);
  int n = db.blCount - block * 20;
  if (n > 20) n = 20;
  if (n > 0) memcpy(p, db.bl[block * 20], (size_t)n * 5);
  return n > 0 ? (uint8_t)n : 0;
}

EXPORT int32_t ELS_DBaddBlackListTransponder(uint8_t type, int32_t uid) {
  if (!isopen || db.blCount >= 2600) return 0;
  uint8_t *e = db.bl[db.blCount++];
  e[0] = type, e[1] = (uint8_t)(uid >> 24), e[2] = (uint8_t)(uid >> 16), e[3] = (uint8_t)(uid >> 8), e[4] = (uint8_t)uid;
  return 1;
}

/* ---- events: per device (type, serial) an ELS store [0] and a Protector store [1] of blocks ---- */

static evdev_t *evfind(uint8_t type, int32_t serial, int add) {
  for (int i = 0; i < nev; i++)
    if (ev[i].type == type && ev[i].serial == serial) return &ev[i];
  if (!add) return NULL;
  evdev_t *n = realloc(ev, (size_t)(nev + 1) * sizeof *ev);
  if (!n) return NULL;
  ev = n;
  memset(&ev[nev], 0, sizeof *ev);
  ev[nev].type = type, ev[nev].serial = serial;
  return &ev[nev++];
}

static void evwrite(int s, uint8_t type, int32_t serial, int16_t block, wch *p, uint8_t len) {
  if (!isopen || (type == 0 && serial == 0) || block < 0 || block >= MAXBLK) return; /* end marker */
  evdev_t *e = evfind(type, serial, 1);
  if (!e) return;
  if (block == 0) e->n[s] = 0; /* a new read of the device replaces its old blocks */
  if (block >= e->n[s]) {
    blk_t *b = realloc(e->b[s], (size_t)(block + 1) * sizeof(blk_t));
    if (!b) return;
    memset(b + e->n[s], 0, (size_t)(block + 1 - e->n[s]) * sizeof(blk_t));
    e->b[s] = b, e->n[s] = block + 1;
  }
  blk_t *b = &e->b[s][block];
  memset(b, 0, sizeof *b);
  b->len = len > 100 ? 100 : len;
  bget(b->d, p, slen(p), b->len);
}

EXPORT void ELS_DBwriteEvents(uint8_t type, int32_t serial, int16_t block, wch *p, uint8_t len) {
  evwrite(0, type, serial, block, p, len);
}
EXPORT void ELS_DBwriteProtectorEvents(uint8_t type, int32_t serial, int16_t block, wch *p, uint8_t len) {
  evwrite(1, type, serial, block, p, len);
}

static uint8_t evread(int s, uint8_t type, int32_t serial, int32_t block, wch **resp) {
  evdev_t *e = isopen ? evfind(type, serial, 0) : NULL;
  if (!e || block < 0 || block >= e->n[s]) return 0;
  blk_t *b = &e->b[s][block];
  bput(resp ? *resp : NULL, blen(resp), b->d, b->len);
  return b->len / 10;
}

EXPORT uint8_t ELS_getEvents(uint8_t type, int32_t serial, int32_t block, wch **resp) {
  return evread(0, type, serial, block, resp);
}
EXPORT uint8_t ELS_getProtectorEvents(uint8_t type, int32_t serial, int32_t block, wch **resp) {
  return evread(1, type, serial, block, resp);
}

static int evhas(evdev_t *e) {
  for (int s = 0; s < 2; s++)
    for (int i = 0; i < e->n[s]; i++)
      if (e->b[s][i].len) return 1;
  return 0;
}

/* page k lists devices 10k..10k+9 of those with stored events, 5 units each: type, serial MSB first */
EXPORT uint8_t ELS_getEventsDeviceList(uint8_t page, wch **resp) {
  int k = 0, cap = blen(resp);
  uint8_t n = 0;
  for (int i = 0; isopen && i < nev && n < 10; i++) {
    if (!evhas(&ev[i]) || k++ < page * 10) continue;
    uint32_t sn = (uint32_t)ev[i].serial;
    uint8_t e[5] = {ev[i].type, (uint8_t)(sn >> 24), (uint8_t)(sn >> 16), (uint8_t)(sn >> 8), (uint8_t)sn};
    if (n * 5 + 5 > cap) break;
    bput(*resp + n * 5, 5, e, 5);
    n++;
  }
  return n;
}

EXPORT uint8_t ELS_delEvents(uint8_t type, int32_t serial) {
  OPEN(0);
  evdev_t *e = evfind(type, serial, 0);
  if (e) {
    free(e->b[0]), free(e->b[1]);
    *e = ev[--nev];
  }
  return 1;
}
