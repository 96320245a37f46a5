/*
 * Stand-in for kernel32 on Linux: only the two profile functions that CrypKeyModule declares,
 * WritePrivateProfileStringA and GetPrivateProfileStringA. Built as libkernel32.so beside the
 * exe, where Mono finds it for Lib "kernel32". The file work is handed on to minIni. As on
 * Windows, section and key names match without their surrounding blanks, and a "\" in the
 * file name is a folder separator.
 */
#include <ctype.h>
#include <string.h>
#include <minIni.h>

static const char *trim(const char *s, char *buf, size_t size)
{
    size_t n;

    if (s == NULL)
        return NULL;
    while (isspace((unsigned char)*s))
        s++;
    n = strlen(s);
    while (n > 0 && isspace((unsigned char)s[n - 1]))
        n--;
    if (n >= size)
        n = size - 1;
    memcpy(buf, s, n);
    buf[n] = '\0';
    return buf;
}

static const char *unixpath(const char *s, char *buf, size_t size)
{
    char *p;

    trim(s, buf, size);
    for (p = buf; *p; p++)
        if (*p == '\\')
            *p = '/';
    return buf;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    char s[INI_BUFFERSIZE], k[INI_BUFFERSIZE], f[INI_BUFFERSIZE];

    trim(section, s, sizeof s);
    unixpath(file, f, sizeof f);
    if (key == NULL || value == NULL)
        return ini_puts(s, trim(key, k, sizeof k), NULL, f);
    /* minIni matches only a key given without blanks: drop the old line, then write the new one */
    ini_puts(s, trim(key, k, sizeof k), NULL, f);
    return ini_puts(s, key, value, f);
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *buffer, int size, const char *file)
{
    char s[INI_BUFFERSIZE], k[INI_BUFFERSIZE], f[INI_BUFFERSIZE];

    return ini_gets(trim(section, s, sizeof s), trim(key, k, sizeof k), def, buffer, size, unixpath(file, f, sizeof f));
}
