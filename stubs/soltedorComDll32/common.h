/* soltedorComDll32 replacement (stubs/soltedorComDll32): shared helpers of database.c and link.c.
 * Strings arrive in two forms:
 *   ByRef String = BSTR: uint16_t **, byte length in the 4 bytes before the text;
 *   ByVal String with <MarshalAs(LPWStr)> = uint16_t * into the managed string itself, whose
 *   character count the runtime keeps in the int32 just before the text.
 * Text is written in place, never past those lengths. */
#ifndef SOLTEDORCOMDLL32_COMMON_H
#define SOLTEDORCOMDLL32_COMMON_H
#include <stdint.h>
#include <stdio.h>

#define EXPORT __attribute__((visibility("default")))
typedef uint16_t wch;

static inline int blen(wch **pp) { return (pp && *pp) ? (int)(((uint32_t *)*pp)[-1] / 2) : 0; }
static inline int slen(const wch *p) { return p ? ((const int32_t *)p)[-1] : 0; }

/* UTF-16 (n units, or up to a NUL when n < 0) to UTF-8 */
void utf8(const wch *s, int n, char *out, int cap);
/* one line to the log file (link.c) */
void log_line(const char *line);
/* folder of the open database ("" before the first DLL_OpenDatabase), used for the log file */
extern char db_dir[];

#endif
