/*
 * Stand-in for the Windows winmm.dll, whose PlaySoundA the program declares (MainForm.vb) to play
 * its tone files. There is no sound device here: PlaySoundA only reports on standard error which
 * file it was asked to play, and with which flags, and returns 1 (TRUE) as the real call does on
 * success. Built as libwinmm.so beside WellaRen.exe, where Mono finds it.
 */
#include <stdio.h>

int PlaySoundA(const char *name, int module, int flags)
{
    fprintf(stderr, "PlaySoundA: %s (module %d, flags %d)\n", name ? name : "(null)", module, flags);
    return 1;
}
