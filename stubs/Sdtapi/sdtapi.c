/* Stand-in for the ID-card reader's library Sdtapi.dll (a device), written from the
 * program's calls in Formcard. The reader is a folder named by the environment variable
 * SDTAPI_READER: port 1001 opens when that folder exists, and a card lies on the reader
 * while the folder holds card.txt (nine UTF-8 lines: name, sex, nation, birthday yyyymmdd,
 * ID number, address, issuing agency, validity start yyyymmdd, validity end yyyymmdd or
 * 长期) beside the card's photo.bmp.
 * Build: gcc -shared -fPIC -o libSdtapi.so sdtapi.c (beside the exe, for Lib "Sdtapi.dll"). */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

static int port_open = 0;
static char path[4096];

static const char *reader_file(const char *name)
{
    const char *dir = getenv("SDTAPI_READER");
    snprintf(path, sizeof path, "%s/%s", dir ? dir : "", name);
    return path;
}

int InitComm(int port)
{
    const char *dir = getenv("SDTAPI_READER");
    struct stat st;
    if (port != 1001 || !dir || stat(dir, &st) != 0 || !S_ISDIR(st.st_mode))
        return 0;
    port_open = port;
    return 1;
}

int CloseComm(int port)
{
    int was = port_open != 0 && port == port_open;
    if (was)
        port_open = 0;
    return was;
}

int Authenticate(void)
{
    FILE *f;
    if (!port_open || !(f = fopen(reader_file("card.txt"), "r")))
        return 0;
    fclose(f);
    return 1;
}

/* Writes value at the start of buf without passing its original length or writing a NUL;
 * a value too long is cut at a UTF-8 character boundary. */
static void put_field(char *buf, const char *value)
{
    size_t room = strlen(buf), n = strlen(value);
    if (n > room) {
        n = room;
        while (n > 0 && ((unsigned char)value[n] & 0xC0) == 0x80)
            n--;
    }
    memcpy(buf, value, n);
}

int ReadBaseInfos(char *name, char *sex, char *folk, char *birthday, char *code,
                  char *addr, char *agency, char *start, char *end)
{
    char *out[9] = { name, sex, folk, birthday, code, addr, agency, start, end };
    char lines[9][1024];
    char buf[65536];
    FILE *f, *g;
    size_t n;
    int i;

    if (!port_open || !(f = fopen(reader_file("card.txt"), "r")))
        return 0;
    for (i = 0; i < 9 && fgets(lines[i], sizeof lines[i], f); i++)
        lines[i][strcspn(lines[i], "\r\n")] = '\0';
    fclose(f);
    if (i < 9)
        return 0;
    for (i = 0; i < 9; i++)
        put_field(out[i], lines[i]);

    if ((f = fopen(reader_file("photo.bmp"), "rb"))) {
        if ((g = fopen("photo.bmp", "wb"))) {
            while ((n = fread(buf, 1, sizeof buf, f)) > 0)
                fwrite(buf, 1, n, g);
            fclose(g);
        }
        fclose(f);
    }
    return 1;
}
