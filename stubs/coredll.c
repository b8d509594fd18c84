/* Stand-in for the device's system library CoreDll.dll (a device: plain), built as libCoreDll.so
   beside the program, where Mono looks for it. PlaySound only checks that the sound file can be
   read and names it on standard error: it returns 1 when it can, else 0. */
#include <stdio.h>

int PlaySound(const char *name, void *module, int flags)
{
    FILE *sound = name ? fopen(name, "rb") : NULL;
    fprintf(stderr, "PlaySound %s\n", name ? name : "(none)");
    if (!sound)
        return 0;
    fclose(sound);
    return 1;
}
