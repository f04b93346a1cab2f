/* Stand-in for the USB IO board and its Windows driver (kernel32's CreateFileA, CloseHandle and
 * DeviceIoControl, as src/VBNET_USB.vb declares them). It is not a driver: the board is a plain
 * text file, the path that the registry's DeviceName names, which a person edits to press
 * switches and reads to see the LEDs:
 *   serial 57 48 1 0 / version 2 / date 3 12 9 / switches 0x05 / leds 0x00
 * Built with: gcc -shared -fPIC -o stubs/libkernel32.so stubs/kernel32.c */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

typedef struct {
    unsigned char Recipient, DeviceModel, MajorCmd, MinorCmd, DataLSB, DataMSB;
    int Length;
} PacketStructure;

typedef struct {
    int serial[4], version, date[3], switches, leds;
} Board;

static char board_path[4096];
static int open_handle, last_handle;

static int number(const char *s)
{
    return (int)strtol(s, NULL, (s[0] == '0' && (s[1] == 'x' || s[1] == 'X')) ? 16 : 10);
}

static int read_board(Board *b)
{
    char line[256];
    FILE *f = fopen(board_path, "r");
    if (!f)
        return 0;
    memset(b, 0, sizeof *b);
    while (fgets(line, sizeof line, f)) {
        char key[32];
        int n = 0;
        if (sscanf(line, "%31s %n", key, &n) < 1)
            continue;
        int *field = strcmp(key, "serial") == 0 ? b->serial : strcmp(key, "version") == 0 ? &b->version
                   : strcmp(key, "date") == 0 ? b->date : strcmp(key, "switches") == 0 ? &b->switches
                   : strcmp(key, "leds") == 0 ? &b->leds : NULL;
        int count = field == b->serial ? 4 : field == b->date ? 3 : 1;
        char *p = line + n;
        for (int i = 0; field && i < count && *p; i++) {
            field[i] = number(p);
            p += strcspn(p, " \t\n");
            p += strspn(p, " \t");
        }
    }
    fclose(f);
    return 1;
}

static int write_board(const Board *b)
{
    FILE *f = fopen(board_path, "w");
    if (!f)
        return 0;
    fprintf(f, "serial %d %d %d %d\nversion %d\ndate %d %d %d\nswitches 0x%02x\nleds 0x%02x\n",
            b->serial[0], b->serial[1], b->serial[2], b->serial[3], b->version,
            b->date[0], b->date[1], b->date[2], b->switches & 0xff, b->leds & 0xff);
    return fclose(f) == 0;
}

int CreateFileA(const char *name, int access_mode, int share, int security, int disposition,
                int flags, int template_file)
{
    if (!name || access(name, F_OK) != 0)
        return -1;
    snprintf(board_path, sizeof board_path, "%s", name);
    open_handle = ++last_handle;
    return open_handle;
}

int CloseHandle(int handle)
{
    if (handle <= 0 || handle != open_handle)
        return 0;
    open_handle = 0;
    return 1;
}

int DeviceIoControl(int handle, int code, PacketStructure *in, int in_size,
                    unsigned char *out, int out_size, int *bytes_returned, int overlapped)
{
    Board b;
    unsigned char reply[8] = {0};
    if (handle <= 0 || handle != open_handle || code != 0x222028 || !in || !read_board(&b))
        return 0;
    if (in->MajorCmd == 0x0B && in->MinorCmd == 0x0A) {
        for (int i = 0; i < 4; i++)
            reply[i] = (unsigned char)b.serial[i];
        reply[4] = (unsigned char)b.version;
        for (int i = 0; i < 3; i++)
            reply[5 + i] = (unsigned char)b.date[i];
    } else if (in->MajorCmd == 0x0B && in->MinorCmd == 0x00) {
        reply[0] = (unsigned char)b.switches;
    } else if (in->MajorCmd == 0x0A && in->MinorCmd == 0x0C) {
        b.leds = (b.leds | in->DataLSB) & ~in->DataMSB;
        if (!write_board(&b))
            return 0;
    } else {
        return 0;
    }
    if (out)
        memcpy(out, reply, out_size < 8 ? out_size : 8);
    if (bytes_returned)
        *bytes_returned = 8;
    return 1;
}
