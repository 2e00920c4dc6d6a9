/* user32 stand-in: the two scroll-bar calls that Ralsaro.Sys.Native declares (GetScrollPos,
 * SetScrollPos). Windows keeps a position per window and bar; this library keeps them in a
 * small table, so the position that SetScrollPos stores is what GetScrollPos reads back (0 for
 * a window never set). The scroll bars that Mono draws are not moved.
 * Built by stubs/env.sh with the machine's C compiler into libuser32.so; RalsaroSys.dll.config
 * maps user32.dll to it. */
#include <stdint.h>

#define TAILLE 256

static struct { intptr_t hwnd; int bar; int pos; } positions[TAILLE];
static int nombre, suivant;

static int trouver(intptr_t hwnd, int bar)
{
    for (int i = 0; i < nombre; i++)
        if (positions[i].hwnd == hwnd && positions[i].bar == bar) return i;
    return -1;
}

int GetScrollPos(intptr_t hwnd, int bar)
{
    int i = trouver(hwnd, bar);
    return i < 0 ? 0 : positions[i].pos;
}

int SetScrollPos(intptr_t hwnd, int bar, int pos, int redraw)
{
    int i = trouver(hwnd, bar), ancienne = 0;
    (void)redraw;
    if (i < 0) {
        /* A full table reuses its oldest entries. */
        i = nombre < TAILLE ? nombre++ : suivant++ % TAILLE;
        positions[i].hwnd = hwnd;
        positions[i].bar = bar;
    } else {
        ancienne = positions[i].pos;
    }
    positions[i].pos = pos;
    return ancienne;
}
