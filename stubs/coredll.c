/* Stand-in for the device's system library CoreDll.dll (a device: plain), built as libCoreDll.so
   beside the program, where Mono looks for it. PlaySound takes the name as a wide (UTF-16)
   string, as on the device, and only checks that the sound file can be read and names it on
   standard error: it returns 1 when it can, else 0. */
#include <iconv.h>
#include <stdio.h>

int PlaySound(const unsigned short *name, void *module, int flags)
{
    char path[1024] = "";
    FILE *sound = NULL;
    if (name) {
        char *from = (char *)name, *to = path;
        size_t in = 0, out = sizeof path - 1;
        iconv_t utf8 = iconv_open("UTF-8", "UTF-16LE");
        while (name[in])
            in++;
        in *= 2;
        iconv(utf8, &from, &in, &to, &out);
        iconv_close(utf8);
        sound = fopen(path, "rb");
    }
    fprintf(stderr, "PlaySound %s\n", name ? path : "(none)");
    if (!sound)
        return 0;
    fclose(sound);
    return 1;
}
