/*
 * Native stand-in for the two Windows DLL functions TorviRen declares, for Mono on Linux, where
 * TorviRen.exe.config maps user32.dll and KERNEL32.DLL to this library:
 *   LockWindowUpdate         (user32)   locks nothing and reports success;
 *   GetPrivateProfileString  (kernel32) reads an INI file for real.
 * Mono passes the strings of these Declare statements as UTF-8.
 */
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

int LockWindowUpdate(void *hWndLock)
{
    (void)hWndLock;
    return 1;
}

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = '\0';
    return s;
}

/* Copies value into buffer, cut to size - 1 bytes without splitting a UTF-8 character. */
static int copy_value(const char *value, char *buffer, int size)
{
    int n = (int)strlen(value);
    if (size <= 0) return 0;
    if (n > size - 1) {
        n = size - 1;
        while (n > 0 && ((unsigned char)value[n] & 0xC0) == 0x80) n--;
    }
    memcpy(buffer, value, n);
    buffer[n] = '\0';
    return n;
}

/* [section] and key=value lines; the default when the file, section or key is missing. */
int GetPrivateProfileString(const char *section, const char *key, const char *def,
                            char *buffer, int size, const char *path)
{
    char line[4096];
    int in_section = 0;
    FILE *file = path ? fopen(path, "r") : NULL;

    if (file) {
        while (fgets(line, sizeof line, file)) {
            char *text = trim(line), *eq;
            if (*text == '[') {
                char *close = strchr(text, ']');
                if (close) *close = '\0';
                in_section = strcasecmp(trim(text + 1), section) == 0;
            } else if (in_section && (eq = strchr(text, '=')) != NULL) {
                *eq = '\0';
                if (strcasecmp(trim(text), key) == 0) {
                    fclose(file);
                    return copy_value(trim(eq + 1), buffer, size);
                }
            }
        }
        fclose(file);
    }
    return copy_value(def ? def : "", buffer, size);
}
