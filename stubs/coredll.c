/* Stand-in for coredll.dll's waveOutGetVolume and waveOutSetVolume, the Windows CE device's
 * wave volume. The device's volume word is kept as 8 hex digits in a file, named by
 * COREDLL_VOLUME, else "volume" in the working directory; with no such file both calls
 * return nonzero, as on a device with no wave driver. */
#include <stdio.h>
#include <stdlib.h>

static FILE *open_volume(const char *mode)
{
    const char *name = getenv("COREDLL_VOLUME");
    return fopen(name ? name : "volume", mode);
}

int waveOutGetVolume(void *hwo, unsigned int *pdwVolume)
{
    FILE *f = open_volume("r");
    int res = 1;
    if (f) {
        res = fscanf(f, "%8x", pdwVolume) == 1 ? 0 : 1;
        fclose(f);
    }
    return res;
}

int waveOutSetVolume(void *hwo, unsigned int dwVolume)
{
    FILE *f = open_volume("r+");
    if (!f)
        return 1;
    fprintf(f, "%08X", dwVolume);
    fclose(f);
    return 0;
}
