/* Stands in for a device: the contact card reader driven through mwic_32.dll, with one SLE4428
 * card (1024 data bytes and a 2-byte password). Only the calls TouchCardType makes are here.
 * The card is the file named by MWIC_CARD (default /tmp/mwic_32_card.bin): 1024 data bytes,
 * then the password. A missing file is a new card: data all 0xFF, password the first two
 * characters of MWIC_NEWPASS (default "FF"). A path where no file can be read or made (an
 * empty one, or one in a missing folder) means no card.
 * Status 0 is success, -1 a bad handle or argument, 1 no card, 2 a wrong password,
 * 3 a write before the password was presented. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

static unsigned char card[1026];
static int handle, next_handle, verified;

static const char *card_path(void)
{
    const char *p = getenv("MWIC_CARD");
    return p ? p : "/tmp/mwic_32_card.bin";
}

static int save_card(void)
{
    FILE *f = fopen(card_path(), "wb");
    if (!f) return 1;
    int ok = fwrite(card, 1, sizeof card, f) == sizeof card;
    return fclose(f) == 0 && ok ? 0 : 1;
}

/* -1 for a bad handle, 1 for no card, 0 with the card loaded. */
static int load_card(int icdev)
{
    if (icdev != handle || handle <= 0) return -1;
    FILE *f = fopen(card_path(), "rb");
    if (!f) {
        verified = 0;
        const char *p = getenv("MWIC_NEWPASS");
        memset(card, 0xFF, sizeof card);
        memcpy(card + 1024, p && strlen(p) >= 2 ? p : "FF", 2);
        return save_card();
    }
    int ok = fread(card, 1, sizeof card, f) == sizeof card;
    fclose(f);
    return ok ? 0 : 1;
}

int ic_init(short port, int baud)
{
    (void)port; (void)baud;
    verified = 0;
    return handle = ++next_handle;
}

short ic_exit(int icdev)
{
    if (icdev != handle || handle <= 0) return -1;
    handle = 0;
    return 0;
}

/* status: 1 when a card is in the reader, 0 when not. */
int get_status(int icdev, int *status)
{
    int st = load_card(icdev);
    if (st < 0) return st;
    *status = st == 0;
    return 0;
}

int setsc_md(int icdev, int mode)
{
    (void)mode;
    return icdev == handle && handle > 0 ? 0 : -1;
}

short dv_beep(int icdev, short time)
{
    (void)time;
    return icdev == handle && handle > 0 ? 0 : -1;
}

int chk_4428(int icdev) { return load_card(icdev); }

short csc_4428(int icdev, short le, char *data_buffer)
{
    int st = load_card(icdev);
    if (st) return st;
    verified = le == 2 && memcmp(data_buffer, card + 1024, 2) == 0;
    return verified ? 0 : 2;
}

short wsc_4428(int icdev, short le, char *data_buffer)
{
    int st = load_card(icdev);
    if (st) return st;
    if (le != 2) return -1;
    if (!verified) return 3;
    memcpy(card + 1024, data_buffer, 2);
    return save_card();
}

int srd_4428(int icdev, int offset, int length, char *data_buffer)
{
    int st = load_card(icdev);
    if (st) return st;
    if (offset < 0 || length < 0 || offset + length > 1024) return -1;
    memcpy(data_buffer, card + offset, length);
    return 0;
}

/* Writes length bytes: the string's bytes, then zero bytes past its end. */
short swr_4428(int icdev, short offset, short length, char *data_buffer)
{
    int st = load_card(icdev);
    if (st) return st;
    if (offset < 0 || length < 0 || offset + length > 1024) return -1;
    if (!verified) return 3;
    size_t n = strnlen(data_buffer, length);
    memcpy(card + offset, data_buffer, n);
    memset(card + offset + n, 0, length - n);
    return save_card();
}
