/* Stands in for a device: the Mifare RF card reader driven through mwrf32.dll, with one
 * Mifare 1K card (16 sectors of 4 blocks of 16 bytes; block 4s+3 is sector s's trailer:
 * key A, 4 access bytes, key B). Only the calls UnTouchCardType makes are here.
 * The card is the file named by MWRF32_CARD (default /tmp/mwrf32_card.bin); a missing file
 * is a new card (serial made up, all keys zero); a path where no file can be read or made
 * (an empty one, or one in a missing folder) means no card.
 * Status 0 is success, -1 a bad handle or argument, 1 a card error. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

static unsigned char card[1024];
static int handle, next_handle, selected, auth_sector = -1;
static unsigned char keys[7][16][6], key_loaded[7][16];

static const char *card_path(void)
{
    const char *p = getenv("MWRF32_CARD");
    return p ? p : "/tmp/mwrf32_card.bin";
}

static int save_card(void)
{
    FILE *f = fopen(card_path(), "wb");
    if (!f) return 1;
    int ok = fwrite(card, 1, sizeof card, f) == sizeof card;
    return fclose(f) == 0 && ok ? 0 : 1;
}

static int load_card(void)
{
    FILE *f = fopen(card_path(), "rb");
    if (!f) {
        unsigned int uid = (unsigned int)time(NULL) * 2654435761u ^ (unsigned int)getpid();
        memset(card, 0, sizeof card);
        for (int i = 0; i < 4; i++) card[i] = (unsigned char)(uid >> (8 * i));
        card[4] = card[0] ^ card[1] ^ card[2] ^ card[3];
        for (int s = 0; s < 16; s++) memcpy(card + s * 64 + 54, "\xFF\x07\x80\x69", 4);
        return save_card();
    }
    int ok = fread(card, 1, sizeof card, f) == sizeof card;
    fclose(f);
    return ok ? 0 : 1;
}

/* 0 when the handle is open, the card selected and block adr lies in the authenticated sector. */
static int block_ready(int icdev, int adr)
{
    if (icdev != handle || handle <= 0 || adr < 0 || adr > 63) return -1;
    if (!selected || adr / 4 != auth_sector) return 1;
    return load_card();
}

static void put_value(int adr, int value)
{
    unsigned char *b = card + adr * 16;
    for (int i = 0; i < 4; i++) {
        b[i] = b[i + 8] = (unsigned char)(value >> (8 * i));
        b[i + 4] = (unsigned char)~b[i];
    }
    b[12] = b[14] = (unsigned char)adr;
    b[13] = b[15] = (unsigned char)~adr;
}

static int get_value(int adr, int *value)
{
    unsigned char *b = card + adr * 16;
    for (int i = 0; i < 4; i++)
        if (b[i] != b[i + 8] || b[i] != (unsigned char)~b[i + 4]) return 1;
    *value = b[0] | b[1] << 8 | b[2] << 16 | (int)((unsigned int)b[3] << 24);
    return 0;
}

int rf_init(int port, int baud)
{
    (void)port; (void)baud;
    handle = ++next_handle;
    selected = 0;
    auth_sector = -1;
    memset(key_loaded, 0, sizeof key_loaded);
    return handle;
}

short rf_exit(int icdev)
{
    if (icdev != handle || handle <= 0) return -1;
    handle = 0;
    return 0;
}

short rf_reset(short icdev, int msec)
{
    (void)msec;
    if (icdev != handle || handle <= 0) return -1;
    selected = 0;
    auth_sector = -1;
    return 0;
}

int rf_beep(int icdev, int time1)
{
    (void)time1;
    return icdev == handle && handle > 0 ? 0 : -1;
}

short rf_card(short icdev, short mode, unsigned int *snr)
{
    (void)mode;
    if (icdev != handle || handle <= 0) return -1;
    if (load_card()) return 1;
    *snr = card[0] | card[1] << 8 | card[2] << 16 | (unsigned int)card[3] << 24;
    selected = 1;
    auth_sector = -1;
    return 0;
}

short rf_load_key(short icdev, short mode, short secnr, unsigned char *nkey)
{
    if (icdev != handle || handle <= 0 || mode < 0 || mode > 6 || mode == 3 || secnr < 0 || secnr > 15) return -1;
    memcpy(keys[mode][secnr], nkey, 6);
    key_loaded[mode][secnr] = 1;
    return 0;
}

/* Modes 0-2 check key A, modes 4-6 key B, against the key loaded for that mode and sector. */
short rf_authentication(short icdev, short mode, int secnr)
{
    if (icdev != handle || handle <= 0 || mode < 0 || mode > 6 || mode == 3 || secnr < 0 || secnr > 15) return -1;
    auth_sector = -1;
    if (!selected || !key_loaded[mode][secnr] || load_card()) return 1;
    if (memcmp(keys[mode][secnr], card + secnr * 64 + 48 + (mode < 3 ? 0 : 10), 6)) return 1;
    auth_sector = secnr;
    return 0;
}

int rf_read(short icdev, short adr, unsigned char *sdata)
{
    int st = block_ready(icdev, adr);
    if (!st) memcpy(sdata, card + adr * 16, 16);
    return st;
}

short rf_write(short icdev, short adr, unsigned char *sdata)
{
    int st = block_ready(icdev, adr);
    if (st) return st;
    if (adr == 0) return 1; /* manufacturer block */
    memcpy(card + adr * 16, sdata, 16);
    return save_card();
}

short rf_initval(short icdev, short adr, int value)
{
    int st = block_ready(icdev, adr);
    if (st) return st;
    if (adr == 0 || adr % 4 == 3) return 1;
    put_value(adr, value);
    return save_card();
}

short rf_readval(short icdev, short adr, int *value)
{
    int st = block_ready(icdev, adr);
    return st ? st : get_value(adr, value);
}

static short change_value(short icdev, short adr, int delta)
{
    int value, st = block_ready(icdev, adr);
    if (st || (st = get_value(adr, &value))) return st;
    put_value(adr, (int)((unsigned int)value + (unsigned int)delta));
    return save_card();
}

short rf_increment(short icdev, short adr, int value) { return change_value(icdev, adr, value); }

short rf_decrement(short icdev, short adr, int value) { return change_value(icdev, adr, -value); }

int rf_halt(int icdev)
{
    if (icdev != handle || handle <= 0) return -1;
    selected = 0;
    auth_sector = -1;
    return 0;
}

/* Rewrites the keys of sector secer's trailer; the sector must be authenticated. The access
 * arguments are taken as given and the access bytes kept. */
short rf_changeb3(short icdev, int secer, unsigned char *keyA, int b0, int b1, int b2, int b3, int bk, unsigned char *keyB)
{
    (void)b0; (void)b1; (void)b2; (void)b3; (void)bk;
    if (secer < 0 || secer > 15) return -1;
    int st = block_ready(icdev, secer * 4 + 3);
    if (st) return st;
    memcpy(card + secer * 64 + 48, keyA, 6);
    memcpy(card + secer * 64 + 58, keyB, 6);
    return save_card();
}
