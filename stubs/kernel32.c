/*
 * Stand-in for KERNEL32.DLL's GetDriveType, the one Windows call Choise_Media makes, for the
 * program run under Mono (mapped by the <dllmap> entry in src/app.config).
 * It takes a root path as Mono's Directory.GetLogicalDrives gives it (a mount point) and answers
 * from /proc/mounts: 5 (CD-ROM) for an iso9660 or udf mount, 2 (removable) for a mount under
 * /media/ or /run/media/, where removable media are mounted, 3 (fixed) for any other mount
 * point and 1 (no root directory) for a path that is no mount point.
 */
#include <stdio.h>
#include <string.h>

/* /proc/mounts writes a space, tab, newline and backslash in a path as \ooo. */
static void unescape(char *s)
{
    char *d = s;
    for (; *s; s++, d++) {
        if (s[0] == '\\' && s[1] >= '0' && s[1] <= '7' && s[2] >= '0' && s[2] <= '7' && s[3] >= '0' && s[3] <= '7') {
            *d = (char)((s[1] - '0') * 64 + (s[2] - '0') * 8 + (s[3] - '0'));
            s += 3;
        } else {
            *d = *s;
        }
    }
    *d = '\0';
}

int GetDriveType(const char *root)
{
    char path[4096], line[8192], dev[4096], dir[4096], type[256];
    size_t n;
    int answer = 1;
    FILE *f;

    if (root == NULL || strlen(root) >= sizeof path)
        return 1;
    strcpy(path, root);
    n = strlen(path);
    while (n > 1 && (path[n - 1] == '/' || path[n - 1] == '\\'))
        path[--n] = '\0';

    f = fopen("/proc/mounts", "r");
    if (f == NULL)
        return 1;
    /* A later line mounts over an earlier one on the same point, so the last match answers. */
    while (fgets(line, sizeof line, f) != NULL) {
        if (sscanf(line, "%4095s %4095s %255s", dev, dir, type) != 3)
            continue;
        unescape(dir);
        if (strcmp(dir, path) != 0)
            continue;
        if (strcmp(type, "iso9660") == 0 || strcmp(type, "udf") == 0)
            answer = 5;
        else if (strncmp(dir, "/media/", 7) == 0 || strncmp(dir, "/run/media/", 11) == 0)
            answer = 2;
        else
            answer = 3;
    }
    fclose(f);
    return answer;
}
