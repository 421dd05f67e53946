/* Stand-in for the USB EEPROM writer's driver library (epw30udll.dll) and for the writer with a
 * chip in its socket, for machines that have neither. The chip is the file named by the
 * environment variable EPW30_CHIP: its bytes are the chip's memory, its size the chip's
 * capacity. Only the entry points that Form1.vb calls are here.
 * Build: gcc -shared -fPIC -o stubs/libepw30udll.so stubs/epw30udll.c */
#include <stdio.h>
#include <stdlib.h>

/* The chip file while a connection is open, else NULL. */
static const char *chip;

/* mode: 0 Microwire, 1 I2C, 2 SPI. False when no writer is plugged in (EPW30_CHIP unset). */
int _EpwOpen(int mode, int extmode, int writetime, int extpower)
{
    chip = (mode >= 0 && mode <= 2) ? getenv("EPW30_CHIP") : NULL;
    return chip != NULL;
}

void _EpwClose(void)
{
    chip = NULL;
}

/* Opens the chip file at adr, or gives NULL when it holds fewer than adr+len bytes. */
static FILE *open_chip(const char *how, int adr, int len)
{
    FILE *f = chip ? fopen(chip, how) : NULL;
    if (f != NULL && (fseek(f, 0, SEEK_END) != 0 || ftell(f) < (long)adr + len || fseek(f, adr, SEEK_SET) != 0)) {
        fclose(f);
        f = NULL;
    }
    return f;
}

static int close_chip(FILE *f, int ok)
{
    if (f != NULL && fclose(f) != 0)
        ok = 0;
    return ok;
}

/* 0 when there is no chip in the socket. */
int _EpwCheck(void)
{
    FILE *f = open_chip("rb", 0, 0);
    return close_chip(f, f != NULL);
}

int _EpwRead(int type, int adr, unsigned char *dat, int len, int psize)
{
    FILE *f = open_chip("rb", adr, len);
    return close_chip(f, f != NULL && fread(dat, 1, len, f) == (size_t)len);
}

int _EpwWrite(int type, int adr, unsigned char *dat, int len, int psize)
{
    FILE *f = open_chip("r+b", adr, len);
    return close_chip(f, f != NULL && fwrite(dat, 1, len, f) == (size_t)len);
}

/* Sets len bytes from adr to FF. */
int _EpwErase(int type, int adr, unsigned char *dat, int len, int psize)
{
    FILE *f = open_chip("r+b", adr, len);
    int ok = f != NULL;
    while (ok && len-- > 0)
        ok = fputc(0xFF, f) != EOF;
    return close_chip(f, ok);
}
