/* Stand-in for IPAT_LIB.dll, the Windows library that VERTEX hands bets to; it places no bets.
   Mapped by 002's App.config (libipat_lib.so beside VERTEX.exe). Only the members the code calls:
   ipat_config keeps the four account values for the process and answers 0; ipat_call answers 200
   when ipat_config was never called, 900 when the data file can't be opened, and otherwise appends
   what it was handed to the log file named and answers 0. Paths come as on Windows, with
   backslashes as separators. */
#include <stdio.h>
#include <string.h>

#define DATA_FILE 1

static char inet_id[64], kanyu[64], psw[64], pars[64];
static int configured = 0;

static void keep(char *dst, const char *src)
{
    strncpy(dst, src ? src : "", 63);
    dst[63] = '\0';
}

static void unix_path(char *dst, const char *src, size_t size)
{
    size_t i;
    for (i = 0; src && src[i] && i < size - 1; i++)
        dst[i] = src[i] == '\\' ? '/' : src[i];
    dst[i] = '\0';
}

int ipat_config(const char *inet, const char *kan, const char *pw, const char *pa)
{
    keep(inet_id, inet);
    keep(kanyu, kan);
    keep(psw, pw);
    keep(pars, pa);
    configured = 1;
    return 0;
}

int ipat_call(int code, int kind, const char *data, char *result, const char *logfile)
{
    char path[4096];
    char buf[4096];
    size_t n;
    FILE *in = NULL, *log;

    if (!configured)
        return 200;
    if (kind == DATA_FILE) {
        unix_path(path, data, sizeof path);
        in = fopen(path, "rb");
        if (!in)
            return 900;
    }
    unix_path(path, logfile, sizeof path);
    log = fopen(path, "ab");
    if (log) {
        fprintf(log, "ipat_call %d %s\n", code, inet_id);
        if (in) {
            while ((n = fread(buf, 1, sizeof buf, in)) > 0)
                fwrite(buf, 1, n, log);
        } else if (data) {
            fputs(data, log);
            fputc('\n', log);
        }
        fclose(log);
    }
    if (in)
        fclose(in);
    if (result)
        result[0] = '\0';
    return 0;
}
