/* Stand-in for the Windows winmm library, which Linux lacks: PlaySound plays nothing and writes
   the name of the sound it was asked for to standard error. Built as libwinmm.so beside
   GraphicalInterface.exe, where Mono finds it. */
#include <stdio.h>

int PlaySound(const char *sound, void *module, int flags)
{
    fprintf(stderr, "PlaySound: %s\n", sound ? sound : "(none)");
    return 1;
}
