/* Stand-in for Windows CE's coredll.dll: only GetDeviceUniqueID, which Dev_ID() calls.
 * The id is derived from this machine's identity (/etc/machine-id, else the host name)
 * and the application data: the same data gives the same id, other data another id.
 * Built as libcoredll.so; mono finds it for DllImport("coredll.dll") on LD_LIBRARY_PATH. */
#include <stdio.h>
#include <string.h>
#include <unistd.h>

static unsigned long long mix(unsigned long long h, const unsigned char *p, int n)
{
    for (int i = 0; i < n; i++) { h ^= p[i]; h *= 1099511628211ULL; }
    return h;
}

int GetDeviceUniqueID(const unsigned char *appData, int cbAppData, int version,
                      unsigned char *output, unsigned int *pcbOutput)
{
    char machine[256] = "";
    FILE *f = fopen("/etc/machine-id", "r");
    if (!f || !fgets(machine, sizeof machine, f)) gethostname(machine, sizeof machine);
    if (f) fclose(f);
    if (!appData || cbAppData <= 0 || !pcbOutput) return 0x80070057; /* E_INVALIDARG */
    unsigned int n = *pcbOutput < 20 ? *pcbOutput : 20;
    unsigned long long h = 14695981039346656037ULL ^ (unsigned long long)version;
    h = mix(h, (const unsigned char *)machine, (int)strlen(machine));
    h = mix(h, appData, cbAppData);
    for (unsigned int i = 0; i < n && output; i++) {
        unsigned char k = (unsigned char)i;
        h = mix(h, &k, 1);
        output[i] = (unsigned char)(h >> 56);
    }
    *pcbOutput = 20;
    return 0;
}
