/* Replacement for the maker's native vbntsvc5.dll (not to be had): the functions 001_domcom5e/src/domcom.vb
 * calls, written from its callers. CRCs are computed here; X25519, XChaCha20 and keyed BLAKE2b come from
 * Debian's libsodium. Mono maps Lib "vbntsvc5.dll" to libvbntsvc5.so through domcom5e.dll.config.
 *
 * The secured packet of DIALOGS_packPacket3 / DIALOGS_unpackPacket3 (this replacement's own layout; the 84-byte
 * routing info is built at domcom.vb Build_RoutingInfo):
 *   0      destination type, 1-4 destination serial   (routing info 0-4)
 *   5      source type, 6-9 source serial             (pTypSnr 0-4)
 *   10     security flags: 1 crypto, 2 signature, 4 nonce (routing info 41-43; none for packet type 0x20)
 *   11     timeout in 50 ms units
 *   12     number of bytes after this one
 *   13..   data [cmd, len, ...]; XChaCha20 with the shared key (routing info 52-83) when crypto
 *   then   packet type (1), packet counter (4, LoHi)
 *   then   24 random nonce bytes when the nonce flag is set; else the nonce is bytes 0-9, type and counter, zero-filled
 *   then   signature: 16 bytes of BLAKE2b keyed with the shared key over all bytes before it
 * Errors (< 0): -1 malformed packet, -2 buffer too small, -3 wrong signature, -4 crypto/signature/nonce missing
 * that the routing info asks for.
 */
#include <stdint.h>
#include <string.h>
#include <sodium.h>

#define HDR 13
#define TAIL 5
#define NONCE_LEN 24
#define SIG_LEN 16

static uint32_t crc32_update(uint32_t crc, const uint8_t *p, int len)
{
    while (len-- > 0) {
        crc ^= *p++;
        for (int k = 0; k < 8; k++)
            crc = (crc >> 1) ^ (0xEDB88320u & (0u - (crc & 1u)));
    }
    return crc;
}

/* CRC-32 with the caller's start value (domcom passes -1), final complement. */
int32_t CRC32_SOLTEDOR_Block_BV(int32_t crc, const uint8_t *data, int32_t length)
{
    return (int32_t)~crc32_update((uint32_t)crc, data, length);
}

static int hexval(char c)
{
    if (c >= '0' && c <= '9') return c - '0';
    if (c >= 'A' && c <= 'F') return c - 'A' + 10;
    if (c >= 'a' && c <= 'f') return c - 'a' + 10;
    return 0;
}

/* CRC-32 over the bytes written as hex text (two digits a byte). */
int32_t CRC32(const char *hex)
{
    uint32_t crc = 0xFFFFFFFFu;
    for (; hex && hex[0] && hex[1]; hex += 2) {
        uint8_t b = (uint8_t)(hexval(hex[0]) * 16 + hexval(hex[1]));
        crc = crc32_update(crc, &b, 1);
    }
    return (int32_t)~crc;
}

/* CRC-16 (CCITT, start 0xFFFF) over data stored on a transponder. */
int16_t CRC16_DataOnTransponder(const uint8_t *data, int32_t len)
{
    uint16_t crc = 0xFFFF;
    for (int i = 0; i < len; i++) {
        crc ^= (uint16_t)(data[i] << 8);
        for (int k = 0; k < 8; k++)
            crc = (crc & 0x8000) ? (uint16_t)((crc << 1) ^ 0x1021) : (uint16_t)(crc << 1);
    }
    return (int16_t)crc;
}

/* X25519: 0 = OK. An all-zero key is the point or scalar zero: every product with it is all zeros. The callers
 * take such keys as a pair: a master card's default service keys are both all zeros (MasterCard.vb, the demo
 * master card), and HIDCardReader's first contact derives its key from an all-zero peer key. */
int32_t DIALOGS_CreatePublicFromPrivateKey(uint8_t *pub, const uint8_t *priv)
{
    if (sodium_init() < 0) return -1;
    if (sodium_is_zero(priv, 32)) { memset(pub, 0, 32); return 0; }
    return crypto_scalarmult_base(pub, priv);
}

int32_t DIALOGS_CreateSharedFromPublicAndPrivateKey(uint8_t *shared, const uint8_t *pub, const uint8_t *priv)
{
    if (sodium_init() < 0) return -1;
    if (sodium_is_zero(priv, 32) || sodium_is_zero(pub, 32)) { memset(shared, 0, 32); return 0; }
    return crypto_scalarmult(shared, priv, pub);
}

static uint8_t wanted_flags(const uint8_t *routing, uint8_t type)
{
    if (type == 0x20) return 0;
    return (routing[41] ? 1 : 0) | (routing[42] ? 2 : 0) | (routing[43] ? 4 : 0);
}

static void derive_nonce(uint8_t *nonce, const uint8_t *pkt, int n)
{
    memset(nonce, 0, NONCE_LEN);
    memcpy(nonce, pkt, 10);
    memcpy(nonce + 10, pkt + HDR + n, TAIL);
}

static void sign(uint8_t *sig, const uint8_t *pkt, int len, const uint8_t *routing)
{
    crypto_generichash(sig, SIG_LEN, pkt, len, routing + 52, 32);
}

int32_t DIALOGS_packPacket3(uint8_t *resp, int32_t respSize, const uint8_t *routing, int64_t utc, int32_t cnt,
                            uint8_t timeout, uint8_t type, const uint8_t *data, int32_t dataLen, const uint8_t *typSnr)
{
    (void)utc;
    if (sodium_init() < 0) return -1;
    uint8_t flags = wanted_flags(routing, type);
    int len = HDR + dataLen + TAIL + ((flags & 4) ? NONCE_LEN : 0) + ((flags & 2) ? SIG_LEN : 0);
    if (dataLen < 0 || len > respSize || len - HDR > 255) return -2;

    memcpy(resp, routing, 5);
    memcpy(resp + 5, typSnr, 5);
    resp[10] = flags;
    resp[11] = timeout;
    resp[12] = (uint8_t)(len - HDR);
    memcpy(resp + HDR, data, dataLen);
    uint8_t *p = resp + HDR + dataLen;
    p[0] = type;
    for (int i = 0; i < 4; i++) p[1 + i] = (uint8_t)((uint32_t)cnt >> (8 * i));
    p += TAIL;

    uint8_t nonce[NONCE_LEN];
    if (flags & 4) {
        randombytes_buf(nonce, NONCE_LEN);
        memcpy(p, nonce, NONCE_LEN);
        p += NONCE_LEN;
    } else {
        derive_nonce(nonce, resp, dataLen);
    }
    if (flags & 1)
        crypto_stream_xchacha20_xor(resp + HDR, resp + HDR, dataLen, nonce, routing + 52);
    if (flags & 2)
        sign(p, resp, (int)(p - resp), routing);
    return len;
}

int32_t DIALOGS_unpackPacket3(uint8_t *out, int32_t outSize, const uint8_t *req, int32_t reqLen, const uint8_t *routing,
                              int64_t utc, int32_t cnt, const uint8_t *typSnr)
{
    (void)utc; (void)cnt; (void)typSnr;
    if (sodium_init() < 0) return -1;
    if (reqLen < HDR + TAIL || req[12] != reqLen - HDR) return -1;
    uint8_t flags = req[10];
    int n = reqLen - HDR - TAIL - ((flags & 4) ? NONCE_LEN : 0) - ((flags & 2) ? SIG_LEN : 0);
    if (n < 0) return -1;
    if (wanted_flags(routing, req[HDR + n]) & ~flags) return -4;
    if (flags & 2) {
        uint8_t sig[SIG_LEN];
        sign(sig, req, reqLen - SIG_LEN, routing);
        if (crypto_verify_16(sig, req + reqLen - SIG_LEN) != 0) return -3;
    }
    if (n > outSize) return -2;

    uint8_t nonce[NONCE_LEN];
    if (flags & 4)
        memcpy(nonce, req + HDR + n + TAIL, NONCE_LEN);
    else
        derive_nonce(nonce, req, n);
    memcpy(out, req + HDR, n);
    if (flags & 1)
        crypto_stream_xchacha20_xor(out, out, n, nonce, routing + 52);
    return n;
}
