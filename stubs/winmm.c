/* Stand-in for the Windows winmm.dll, which this machine lacks: PlaySound alone, as the game's
 * clsCommon.SoundClass declares it. Sound output is a device, so nothing is heard; the rest is
 * done for real. A null name stops the current sound; otherwise the file must open (0 when it
 * cannot, 1 else), and each call writes one line to stderr naming the sound and whether it loops.
 * The build compiles it to libwinmm.so beside the exe, where Mono looks for "winmm.dll". */
#include <stdio.h>

#define SND_LOOP 0x8

int PlaySound(const char *name, short hmod, int flags)
{
    FILE *f;
    (void)hmod;
    if (name == NULL) {
        fprintf(stderr, "winmm: stop\n");
        return 1;
    }
    f = fopen(name, "rb");
    if (f == NULL) {
        fprintf(stderr, "winmm: cannot open %s\n", name);
        return 0;
    }
    fclose(f);
    fprintf(stderr, "winmm: play %s%s\n", name, (flags & SND_LOOP) ? " (loop)" : "");
    return 1;
}
