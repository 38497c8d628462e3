/*
 * Stand-in for DES64.dll, the native DES/Base64 library that
 * PCLASSB001pub/src/clsTSafe.vb (EnCrypt) calls through
 *     Declare Function b64_size Lib "DES64.dll" (ByVal size As Integer, ByVal flag As Integer) As Integer
 *     Declare Function b64_des  Lib "DES64.dll" (ByVal sIn As String, ByVal sOut As String,
 *                                                ByVal sKey As String, ByVal iSize As Integer, ByVal iFlag As Integer) As Integer
 * Built as a Linux shared library literally named DES64.dll and placed beside the program;
 * Mono loads it under that name.  DES and Base64 come from OpenSSL's libcrypto.
 *
 * iFlag = 1 (the only value the callers use): DES-ECB encryption of the first iSize bytes of sIn
 * with the first 8 bytes of sKey (shorter keys are padded with NUL bytes), PKCS#7 padding to a
 * multiple of 8 bytes, the result written as Base64 (no line breaks, NUL-terminated) into sOut.
 * Other flags (decryption) are not used by the callers and are refused with -1.
 */
#define OPENSSL_SUPPRESS_DEPRECATED 1  /* DES_* is the legacy low-level API; it needs no provider */
#include <string.h>
#include <stdlib.h>
#include <openssl/des.h>
#include <openssl/evp.h>

#define EXPORT __attribute__((visibility("default")))

/* sOut is the caller's buffer of 255 characters (plus the marshaller's terminating NUL). */
#define OUT_CAPACITY 255

static int padded_len(int size)
{
    return (size / 8 + 1) * 8;          /* PKCS#7: always 1..8 bytes of padding */
}

static int base64_len(int n)
{
    return 4 * ((n + 2) / 3);
}

/* Length of the Base64 text b64_des writes for an input of size bytes, plus one (for the NUL). */
EXPORT int b64_size(int size, int flag)
{
    if (flag != 1 || size < 0)
        return -1;
    return base64_len(padded_len(size)) + 1;
}

/* Returns the length of the Base64 text written into sOut, or -1 on failure (sOut untouched). */
EXPORT int b64_des(const char *sIn, char *sOut, const char *sKey, int iSize, int iFlag)
{
    if (iFlag != 1 || sIn == NULL || sOut == NULL || iSize < 0)
        return -1;

    int plen = padded_len(iSize);
    int blen = base64_len(plen);
    if (blen > OUT_CAPACITY)
        return -1;

    unsigned char keybytes[8] = {0};
    if (sKey != NULL) {
        size_t klen = strnlen(sKey, 8);
        memcpy(keybytes, sKey, klen);
    }
    DES_cblock key;
    memcpy(key, keybytes, 8);
    DES_key_schedule ks;
    DES_set_key_unchecked(&key, &ks);

    unsigned char *buf = malloc((size_t)plen);
    unsigned char *enc = malloc((size_t)plen);
    unsigned char *b64 = malloc((size_t)blen + 1);
    if (buf == NULL || enc == NULL || b64 == NULL) {
        free(buf); free(enc); free(b64);
        return -1;
    }
    memcpy(buf, sIn, (size_t)iSize);
    memset(buf + iSize, plen - iSize, (size_t)(plen - iSize));

    for (int i = 0; i < plen; i += 8)
        DES_ecb_encrypt((const_DES_cblock *)(buf + i), (DES_cblock *)(enc + i), &ks, DES_ENCRYPT);

    int n = EVP_EncodeBlock(b64, enc, plen);   /* writes a NUL after the text */
    memcpy(sOut, b64, (size_t)n + 1);

    OPENSSL_cleanse(buf, (size_t)plen);
    free(buf); free(enc); free(b64);
    return n;
}
