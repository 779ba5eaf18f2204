/*
 * Stands in for Windows' advapi32.dll CryptoAPI (and kernel32's GetLastError/FormatMessage that report its
 * failures), as 048_ClassLibrary2's Crypto class declares them: CryptAcquireContext, CryptReleaseContext,
 * CryptCreateHash (CALG_MD5), CryptHashData, CryptDeriveKey (CALG_RC2), CryptEncrypt, CryptDecrypt,
 * CryptDestroyHash, CryptDestroyKey. Built by 048's project into libadvapi32.so, which ClassLibrary2.dll.config
 * maps "advapi32.dll" and "kernel32.dll" to.
 *
 * Like the base provider: the key is the first 40 bits of the MD5 hash of the data hashed, salted with 11 zero
 * bytes, RC2 with 40 effective key bits, CBC with a zero IV, PKCS#5 padding on the final block.
 * MD5 after RFC 1321, RC2 after RFC 2268.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define CALG_MD5 0x8003
#define CALG_RC2 0x6602
#define NTE_BAD_ALGID 0x80090008u
#define NTE_BAD_DATA 0x80090005u
#define NTE_BAD_HASH 0x80090002u
#define NTE_BAD_KEY 0x80090003u
#define ERROR_MORE_DATA 234u

static __thread uint32_t last_error;

int GetLastError(void) { return (int)last_error; }

/* FORMAT_MESSAGE_FROM_SYSTEM into the caller's ANSI buffer */
int FormatMessage(int flags, const char *source, int id, int lang, char *buffer, int size, void *args)
{
    const char *text;
    (void)flags; (void)source; (void)lang; (void)args;
    switch ((uint32_t)id) {
    case NTE_BAD_ALGID: text = "Invalid algorithm specified."; break;
    case NTE_BAD_DATA: text = "Bad Data."; break;
    case NTE_BAD_HASH: text = "Invalid hash."; break;
    case NTE_BAD_KEY: text = "Bad Key."; break;
    case ERROR_MORE_DATA: text = "More data is available."; break;
    default: text = "Unknown error."; break;
    }
    if (buffer == NULL || size <= 0) return 0;
    snprintf(buffer, (size_t)size, "%s", text);
    return (int)strlen(buffer);
}

static int fail(uint32_t error) { last_error = error; return 0; }

/* ---- MD5 ---- */
typedef struct { uint32_t state[4]; uint64_t length; unsigned char block[64]; int magic; } hash_t;
#define HASH_MAGIC 0x4d443521

static uint32_t rol(uint32_t x, int n) { return (x << n) | (x >> (32 - n)); }

static void md5_block(uint32_t s[4], const unsigned char *p)
{
    static const uint32_t k[64] = {
        0xd76aa478, 0xe8c7b756, 0x242070db, 0xc1bdceee, 0xf57c0faf, 0x4787c62a, 0xa8304613, 0xfd469501,
        0x698098d8, 0x8b44f7af, 0xffff5bb1, 0x895cd7be, 0x6b901122, 0xfd987193, 0xa679438e, 0x49b40821,
        0xf61e2562, 0xc040b340, 0x265e5a51, 0xe9b6c7aa, 0xd62f105d, 0x02441453, 0xd8a1e681, 0xe7d3fbc8,
        0x21e1cde6, 0xc33707d6, 0xf4d50d87, 0x455a14ed, 0xa9e3e905, 0xfcefa3f8, 0x676f02d9, 0x8d2a4c8a,
        0xfffa3942, 0x8771f681, 0x6d9d6122, 0xfde5380c, 0xa4beea44, 0x4bdecfa9, 0xf6bb4b60, 0xbebfbc70,
        0x289b7ec6, 0xeaa127fa, 0xd4ef3085, 0x04881d05, 0xd9d4d039, 0xe6db99e5, 0x1fa27cf8, 0xc4ac5665,
        0xf4292244, 0x432aff97, 0xab9423a7, 0xfc93a039, 0x655b59c3, 0x8f0ccc92, 0xffeff47d, 0x85845dd1,
        0x6fa87e4f, 0xfe2ce6e0, 0xa3014314, 0x4e0811a1, 0xf7537e82, 0xbd3af235, 0x2ad7d2bb, 0xeb86d391 };
    static const int r[16] = { 7, 12, 17, 22, 5, 9, 14, 20, 4, 11, 16, 23, 6, 10, 15, 21 };
    uint32_t m[16], a = s[0], b = s[1], c = s[2], d = s[3], f, t;
    int i, g;
    for (i = 0; i < 16; i++)
        m[i] = (uint32_t)p[i * 4] | (uint32_t)p[i * 4 + 1] << 8 | (uint32_t)p[i * 4 + 2] << 16 | (uint32_t)p[i * 4 + 3] << 24;
    for (i = 0; i < 64; i++) {
        if (i < 16) { f = (b & c) | (~b & d); g = i; }
        else if (i < 32) { f = (d & b) | (~d & c); g = (5 * i + 1) % 16; }
        else if (i < 48) { f = b ^ c ^ d; g = (3 * i + 5) % 16; }
        else { f = c ^ (b | ~d); g = (7 * i) % 16; }
        t = d; d = c; c = b;
        b = b + rol(a + f + k[i] + m[g], r[(i / 16) * 4 + i % 4]);
        a = t;
    }
    s[0] += a; s[1] += b; s[2] += c; s[3] += d;
}

static void md5_update(hash_t *h, const unsigned char *data, size_t len)
{
    while (len--) {
        h->block[h->length % 64] = *data++;
        if (++h->length % 64 == 0) md5_block(h->state, h->block);
    }
}

static void md5_final(hash_t *h, unsigned char out[16])
{
    hash_t c = *h;
    uint64_t bits = c.length * 8;
    unsigned char pad = 0x80, zero = 0, len[8];
    int i;
    md5_update(&c, &pad, 1);
    while (c.length % 64 != 56) md5_update(&c, &zero, 1);
    for (i = 0; i < 8; i++) len[i] = (unsigned char)(bits >> (8 * i));
    md5_update(&c, len, 8);
    for (i = 0; i < 16; i++) out[i] = (unsigned char)(c.state[i / 4] >> (8 * (i % 4)));
}

/* ---- RC2 ---- */
typedef struct { uint16_t k[64]; int magic; } key_t2;
#define KEY_MAGIC 0x52433221

static void rc2_expand(key_t2 *key, const unsigned char *secret, int len, int bits)
{
    static const unsigned char pitable[256] = {
        0xd9, 0x78, 0xf9, 0xc4, 0x19, 0xdd, 0xb5, 0xed, 0x28, 0xe9, 0xfd, 0x79, 0x4a, 0xa0, 0xd8, 0x9d,
        0xc6, 0x7e, 0x37, 0x83, 0x2b, 0x76, 0x53, 0x8e, 0x62, 0x4c, 0x64, 0x88, 0x44, 0x8b, 0xfb, 0xa2,
        0x17, 0x9a, 0x59, 0xf5, 0x87, 0xb3, 0x4f, 0x13, 0x61, 0x45, 0x6d, 0x8d, 0x09, 0x81, 0x7d, 0x32,
        0xbd, 0x8f, 0x40, 0xeb, 0x86, 0xb7, 0x7b, 0x0b, 0xf0, 0x95, 0x21, 0x22, 0x5c, 0x6b, 0x4e, 0x82,
        0x54, 0xd6, 0x65, 0x93, 0xce, 0x60, 0xb2, 0x1c, 0x73, 0x56, 0xc0, 0x14, 0xa7, 0x8c, 0xf1, 0xdc,
        0x12, 0x75, 0xca, 0x1f, 0x3b, 0xbe, 0xe4, 0xd1, 0x42, 0x3d, 0xd4, 0x30, 0xa3, 0x3c, 0xb6, 0x26,
        0x6f, 0xbf, 0x0e, 0xda, 0x46, 0x69, 0x07, 0x57, 0x27, 0xf2, 0x1d, 0x9b, 0xbc, 0x94, 0x43, 0x03,
        0xf8, 0x11, 0xc7, 0xf6, 0x90, 0xef, 0x3e, 0xe7, 0x06, 0xc3, 0xd5, 0x2f, 0xc8, 0x66, 0x1e, 0xd7,
        0x08, 0xe8, 0xea, 0xde, 0x80, 0x52, 0xee, 0xf7, 0x84, 0xaa, 0x72, 0xac, 0x35, 0x4d, 0x6a, 0x2a,
        0x96, 0x1a, 0xd2, 0x71, 0x5a, 0x15, 0x49, 0x74, 0x4b, 0x9f, 0xd0, 0x5e, 0x04, 0x18, 0xa4, 0xec,
        0xc2, 0xe0, 0x41, 0x6e, 0x0f, 0x51, 0xcb, 0xcc, 0x24, 0x91, 0xaf, 0x50, 0xa1, 0xf4, 0x70, 0x39,
        0x99, 0x7c, 0x3a, 0x85, 0x23, 0xb8, 0xb4, 0x7a, 0xfc, 0x02, 0x36, 0x5b, 0x25, 0x55, 0x97, 0x31,
        0x2d, 0x5d, 0xfa, 0x98, 0xe3, 0x8a, 0x92, 0xae, 0x05, 0xdf, 0x29, 0x10, 0x67, 0x6c, 0xba, 0xc9,
        0xd3, 0x00, 0xe6, 0xcf, 0xe1, 0x9e, 0xa8, 0x2c, 0x63, 0x16, 0x01, 0x3f, 0x58, 0xe2, 0x89, 0xa9,
        0x0d, 0x38, 0x34, 0x1b, 0xab, 0x33, 0xff, 0xb0, 0xbb, 0x48, 0x0c, 0x5f, 0xb9, 0xb1, 0xcd, 0x2e,
        0xc5, 0xf3, 0xdb, 0x47, 0xe5, 0xa5, 0x9c, 0x77, 0x0a, 0xa6, 0x20, 0x68, 0xfe, 0x7f, 0xc1, 0xad };
    unsigned char l[128];
    int i, t8 = (bits + 7) / 8, tm = 255 % (1 << (8 + bits - 8 * t8));
    memcpy(l, secret, (size_t)len);
    for (i = len; i < 128; i++) l[i] = pitable[(l[i - 1] + l[i - len]) & 255];
    l[128 - t8] = pitable[l[128 - t8] & tm];
    for (i = 127 - t8; i >= 0; i--) l[i] = pitable[l[i + 1] ^ l[i + t8]];
    for (i = 0; i < 64; i++) key->k[i] = (uint16_t)(l[2 * i] | l[2 * i + 1] << 8);
}

static uint16_t rol16(uint16_t x, int n) { return (uint16_t)((x << n) | (x >> (16 - n))); }
static uint16_t ror16(uint16_t x, int n) { return (uint16_t)((x >> n) | (x << (16 - n))); }

static void rc2_encrypt(const key_t2 *key, unsigned char *b)
{
    static const int s[4] = { 1, 2, 3, 5 };
    uint16_t r[4];
    int i, j = 0, round;
    for (i = 0; i < 4; i++) r[i] = (uint16_t)(b[2 * i] | b[2 * i + 1] << 8);
    for (round = 0; round < 16; round++) {
        for (i = 0; i < 4; i++) {
            r[i] = (uint16_t)(r[i] + key->k[j++] + (r[(i + 3) % 4] & r[(i + 2) % 4]) + (~r[(i + 3) % 4] & r[(i + 1) % 4]));
            r[i] = rol16(r[i], s[i]);
        }
        if (round == 4 || round == 10)
            for (i = 0; i < 4; i++) r[i] = (uint16_t)(r[i] + key->k[r[(i + 3) % 4] & 63]);
    }
    for (i = 0; i < 4; i++) { b[2 * i] = (unsigned char)r[i]; b[2 * i + 1] = (unsigned char)(r[i] >> 8); }
}

static void rc2_decrypt(const key_t2 *key, unsigned char *b)
{
    static const int s[4] = { 1, 2, 3, 5 };
    uint16_t r[4];
    int i, j = 63, round;
    for (i = 0; i < 4; i++) r[i] = (uint16_t)(b[2 * i] | b[2 * i + 1] << 8);
    for (round = 15; round >= 0; round--) {
        for (i = 3; i >= 0; i--) {
            r[i] = ror16(r[i], s[i]);
            r[i] = (uint16_t)(r[i] - key->k[j--] - (r[(i + 3) % 4] & r[(i + 2) % 4]) - (~r[(i + 3) % 4] & r[(i + 1) % 4]));
        }
        if (round == 5 || round == 11)
            for (i = 3; i >= 0; i--) r[i] = (uint16_t)(r[i] - key->k[r[(i + 3) % 4] & 63]);
    }
    for (i = 0; i < 4; i++) { b[2 * i] = (unsigned char)r[i]; b[2 * i + 1] = (unsigned char)(r[i] >> 8); }
}

/* ---- the CryptoAPI calls ---- */
int CryptAcquireContext(void **prov, const char *container, const char *provider, int type, int flags)
{
    static int the_provider;
    (void)container; (void)provider; (void)type; (void)flags;
    *prov = &the_provider;
    return 1;
}

int CryptReleaseContext(void *prov, int flags) { (void)prov; (void)flags; return 1; }

int CryptCreateHash(void *prov, int algid, void *key, int flags, hash_t **hash)
{
    hash_t *h;
    (void)prov; (void)key; (void)flags;
    if (algid != CALG_MD5) return fail(NTE_BAD_ALGID);
    h = calloc(1, sizeof *h);
    h->state[0] = 0x67452301; h->state[1] = 0xefcdab89; h->state[2] = 0x98badcfe; h->state[3] = 0x10325476;
    h->magic = HASH_MAGIC;
    *hash = h;
    return 1;
}

int CryptHashData(hash_t *hash, const unsigned char *data, int len, int flags)
{
    (void)flags;
    if (hash == NULL || hash->magic != HASH_MAGIC) return fail(NTE_BAD_HASH);
    md5_update(hash, data, (size_t)len);
    return 1;
}

int CryptDeriveKey(void *prov, int algid, hash_t *hash, int flags, key_t2 **key)
{
    unsigned char digest[16], secret[16] = { 0 };
    key_t2 *k;
    (void)prov; (void)flags;
    if (algid != CALG_RC2) return fail(NTE_BAD_ALGID);
    if (hash == NULL || hash->magic != HASH_MAGIC) return fail(NTE_BAD_HASH);
    md5_final(hash, digest);
    memcpy(secret, digest, 5);
    k = calloc(1, sizeof *k);
    rc2_expand(k, secret, 16, 40);
    k->magic = KEY_MAGIC;
    *key = k;
    return 1;
}

/* Final block padded; with no buffer, tells the length the result needs. */
int CryptEncrypt(key_t2 *key, void *hash, int final, int flags, unsigned char *data, int *len, int buflen)
{
    unsigned char iv[8] = { 0 };
    int padded, i, j;
    (void)hash; (void)flags;
    if (key == NULL || key->magic != KEY_MAGIC) return fail(NTE_BAD_KEY);
    padded = final ? (*len / 8 + 1) * 8 : *len;
    if (!final && *len % 8 != 0) return fail(NTE_BAD_DATA);
    if (data == NULL) { *len = padded; return 1; }
    if (buflen < padded) { *len = padded; return fail(ERROR_MORE_DATA); }
    for (i = *len; i < padded; i++) data[i] = (unsigned char)(padded - *len);
    for (i = 0; i < padded; i += 8) {
        for (j = 0; j < 8; j++) data[i + j] ^= iv[j];
        rc2_encrypt(key, data + i);
        memcpy(iv, data + i, 8);
    }
    *len = padded;
    return 1;
}

int CryptDecrypt(key_t2 *key, void *hash, int final, int flags, unsigned char *data, int *len)
{
    unsigned char iv[8] = { 0 }, next[8];
    int i, j, pad;
    (void)hash; (void)flags;
    if (key == NULL || key->magic != KEY_MAGIC) return fail(NTE_BAD_KEY);
    if (*len % 8 != 0) return fail(NTE_BAD_DATA);
    for (i = 0; i < *len; i += 8) {
        memcpy(next, data + i, 8);
        rc2_decrypt(key, data + i);
        for (j = 0; j < 8; j++) data[i + j] ^= iv[j];
        memcpy(iv, next, 8);
    }
    if (final) {
        pad = *len > 0 ? data[*len - 1] : 0;
        if (pad < 1 || pad > 8 || pad > *len) return fail(NTE_BAD_DATA);
        for (i = *len - pad; i < *len; i++)
            if (data[i] != pad) return fail(NTE_BAD_DATA);
        *len -= pad;
    }
    return 1;
}

int CryptDestroyHash(hash_t *hash)
{
    if (hash == NULL || hash->magic != HASH_MAGIC) return fail(NTE_BAD_HASH);
    hash->magic = 0;
    free(hash);
    return 1;
}

int CryptDestroyKey(key_t2 *key)
{
    if (key == NULL || key->magic != KEY_MAGIC) return fail(NTE_BAD_KEY);
    key->magic = 0;
    free(key);
    return 1;
}
