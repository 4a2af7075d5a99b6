/*
 * Stand-in for the IDUTIL COM server and the ID-card reader (a device with a Windows DLL that
 * cannot be had here). Mono's COM interop creates `new IDUTILLib.card` by calling CoCreateInstance
 * in libole32.so; this file is that library. It knows one class, cardClass, whose object has the
 * vtable IUnknown, IDispatch (not implemented), then Icard's members in Icard's order:
 * personalCode, firstName1, firstName2, familyName, ReadCard.
 * ReadCard reads "the card" from the text file named by the environment variable IDCARD, four
 * lines: personal code, first name 1, first name 2, family name. Without the variable or the file
 * it fails, as a reader with no card does.
 * Strings are handed back as BSTRs in Mono's layout: a 4-byte length in bytes, then UTF-16 text
 * and a 0, from malloc, pointer to the text.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef int32_t HRESULT;
typedef struct { uint32_t d1; uint16_t d2, d3; uint8_t d4[8]; } GUID;

#define S_OK 0
#define E_NOTIMPL ((HRESULT)0x80004001)
#define E_NOINTERFACE ((HRESULT)0x80004002)
#define E_POINTER ((HRESULT)0x80004003)
#define E_FAIL ((HRESULT)0x80004005)
#define E_OUTOFMEMORY ((HRESULT)0x8007000E)
#define REGDB_E_CLASSNOTREG ((HRESULT)0x80040154)

static const GUID CLSID_cardClass = {0x7F9F89F2, 0xF12B, 0x4B25, {0x9C, 0x69, 0x73, 0x58, 0xF3, 0x8B, 0x89, 0x8B}};
static const GUID IID_Icard = {0x55121C22, 0x6AD2, 0x43B3, {0x9A, 0xB0, 0x73, 0xC2, 0x22, 0x15, 0x65, 0x60}};
static const GUID IID_IUnknown = {0x00000000, 0x0000, 0x0000, {0xC0, 0, 0, 0, 0, 0, 0, 0x46}};
static const GUID IID_IDispatch = {0x00020400, 0x0000, 0x0000, {0xC0, 0, 0, 0, 0, 0, 0, 0x46}};

#define FIELDS 4

typedef struct Card {
    void **vtbl;
    int refs;
    char *field[FIELDS]; /* UTF-8 text read from the card file */
} Card;

static HRESULT QueryInterface(Card *self, const GUID *riid, void **ppv)
{
    if (!ppv) return E_POINTER;
    if (!memcmp(riid, &IID_IUnknown, sizeof(GUID)) || !memcmp(riid, &IID_IDispatch, sizeof(GUID)) ||
        !memcmp(riid, &IID_Icard, sizeof(GUID))) {
        self->refs++;
        *ppv = self;
        return S_OK;
    }
    *ppv = NULL;
    return E_NOINTERFACE;
}

static uint32_t AddRef(Card *self) { return ++self->refs; }

static uint32_t Release(Card *self)
{
    int left = --self->refs;
    if (left == 0) {
        for (int i = 0; i < FIELDS; i++) free(self->field[i]);
        free(self);
    }
    return left;
}

static HRESULT NotImplemented(void) { return E_NOTIMPL; }

/* A BSTR in Mono's layout from UTF-8 text. */
static uint16_t *MakeBstr(const char *text)
{
    size_t n = strlen(text);
    uint8_t *block = malloc(4 + 2 * (2 * n + 1));
    if (!block) return NULL;
    uint16_t *out = (uint16_t *)(block + 4);
    size_t len = 0;
    const uint8_t *p = (const uint8_t *)text;
    while (*p) {
        uint32_t c = *p++;
        int more = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
        if (more) c &= 0x3F >> more;
        while (more-- && (*p & 0xC0) == 0x80) c = (c << 6) | (*p++ & 0x3F);
        if (c >= 0x10000) {
            c -= 0x10000;
            out[len++] = (uint16_t)(0xD800 | (c >> 10));
            out[len++] = (uint16_t)(0xDC00 | (c & 0x3FF));
        } else {
            out[len++] = (uint16_t)c;
        }
    }
    out[len] = 0;
    uint32_t bytes = (uint32_t)(len * 2);
    memcpy(block, &bytes, 4);
    return out;
}

static HRESULT GetField(Card *self, int i, uint16_t **value)
{
    if (!value) return E_POINTER;
    *value = MakeBstr(self->field[i] ? self->field[i] : "");
    return *value ? S_OK : E_OUTOFMEMORY;
}

static HRESULT get_personalCode(Card *self, uint16_t **v) { return GetField(self, 0, v); }
static HRESULT get_firstName1(Card *self, uint16_t **v) { return GetField(self, 1, v); }
static HRESULT get_firstName2(Card *self, uint16_t **v) { return GetField(self, 2, v); }
static HRESULT get_familyName(Card *self, uint16_t **v) { return GetField(self, 3, v); }

static HRESULT ReadCard(Card *self)
{
    const char *path = getenv("IDCARD");
    FILE *f = path ? fopen(path, "r") : NULL;
    if (!f) return E_FAIL;
    char line[1024];
    for (int i = 0; i < FIELDS; i++) {
        if (!fgets(line, sizeof line, f)) line[0] = 0;
        line[strcspn(line, "\r\n")] = 0;
        free(self->field[i]);
        self->field[i] = strdup(line);
    }
    fclose(f);
    return S_OK;
}

static void *CardVtbl[] = {
    (void *)QueryInterface, (void *)AddRef, (void *)Release,
    (void *)NotImplemented, (void *)NotImplemented, (void *)NotImplemented, (void *)NotImplemented,
    (void *)get_personalCode, (void *)get_firstName1, (void *)get_firstName2, (void *)get_familyName,
    (void *)ReadCard,
};

HRESULT CoCreateInstance(const GUID *rclsid, void *outer, uint32_t context, const GUID *riid, void **ppv)
{
    (void)outer;
    (void)context;
    if (!ppv) return E_POINTER;
    *ppv = NULL;
    if (memcmp(rclsid, &CLSID_cardClass, sizeof(GUID))) return REGDB_E_CLASSNOTREG;
    Card *card = calloc(1, sizeof(Card));
    if (!card) return E_OUTOFMEMORY;
    card->vtbl = CardVtbl;
    HRESULT hr = QueryInterface(card, riid, ppv);
    if (hr != S_OK) free(card);
    return hr;
}
