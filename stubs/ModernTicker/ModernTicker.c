/* Stand-in for ModernTicker.dll, the native Win32/Skia ticker renderer that 001's
   ModernTickerInterop calls. It keeps each ticker's settings and queued-message count and draws
   nothing. Strings arrive as UTF-16 (CharSet.Unicode) and bools as 4-byte Win32 BOOLs. */
#include <stdint.h>
#include <stdlib.h>

typedef struct Ticker {
    void *parent;
    uint32_t bg_argb, font_argb;
    float font_size_pt, speed_pps;
    int32_t rtl, static_preview;
    long messages;
} Ticker;

void *StartTicker(void *parent, const uint16_t *message, uint32_t bg_argb, const uint16_t *font_name,
                  float font_size_pt, uint32_t font_argb, float speed_pps, int32_t is_rtl)
{
    Ticker *t = calloc(1, sizeof(Ticker));
    (void)font_name;
    if (!t) return NULL;
    t->parent = parent;
    t->bg_argb = bg_argb;
    t->font_argb = font_argb;
    t->font_size_pt = font_size_pt;
    t->speed_pps = speed_pps;
    t->rtl = is_rtl;
    t->messages = (message && message[0]) ? 1 : 0;
    return t;
}

void StopTicker(void *handle)
{
    free(handle);
}

void EnqueueMessage(void *handle, const uint16_t *message, int32_t is_rtl)
{
    Ticker *t = handle;
    if (!t) return;
    t->rtl = is_rtl;
    if (message && message[0]) t->messages++;
}

void SetTickerSpeed(void *handle, float speed_pps)
{
    Ticker *t = handle;
    if (t) t->speed_pps = speed_pps;
}

void SetTickerStyle(void *handle, uint32_t bg_argb, const uint16_t *font_name, float font_size_pt, uint32_t font_argb)
{
    Ticker *t = handle;
    (void)font_name;
    if (!t) return;
    t->bg_argb = bg_argb;
    t->font_size_pt = font_size_pt;
    t->font_argb = font_argb;
}

void SetTickerStaticPreview(void *handle, int32_t is_static)
{
    Ticker *t = handle;
    if (t) t->static_preview = is_static;
}
