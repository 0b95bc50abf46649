/* Stands in for a device: the USB customer-satisfaction rating box driven through USBMARK.dll.
 * Only the calls clsMarkUsb makes are here; each returns 1 for success, 0 for failure (the box
 * not open). The key the customer pressed is read from USBMARK_KEY (1-5) once the box has been
 * asked to rate; none pressed (unset) gives 0. */
#include <stdlib.h>

static int open_box, asked;

int initmark(void)
{
    open_box = 1;
    asked = 0;
    return 1;
}

int closemark(void)
{
    if (!open_box) return 0;
    open_box = 0;
    return 1;
}

int mark_greeting(void) { return open_box; }

int mark_setstar(int star)
{
    return open_box;
}

int mark_marking(void)
{
    if (!open_box) return 0;
    asked = 1;
    return 1;
}

unsigned char getmarkvalue(void)
{
    const char *key = getenv("USBMARK_KEY");
    return open_box && asked && key ? (unsigned char)atoi(key) : 0;
}
