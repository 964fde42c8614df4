/* Stand-in of Windows' winmm.dll for SyveRix under Mono, which finds it as libwinmm.so beside SyveRix.exe
   (cc -shared -fPIC -o libwinmm.so winmm.c). It plays nothing: sndPlaySoundA checks that the sound file
   exists and says what it would play. */
#include <limits.h>
#include <stdio.h>
#include <string.h>
#include <unistd.h>

int sndPlaySoundA(const char *sound_name, unsigned int flags)
{
    char path[PATH_MAX];
    char *c;

    /* The program writes Windows paths; here they are read with this system's separator. */
    snprintf(path, sizeof path, "%s", sound_name);
    for (c = path; *c; c++)
        if (*c == '\\')
            *c = '/';
    if (access(path, R_OK) != 0)
        return 0;
    printf("sndPlaySound: would play %s\n", path);
    fflush(stdout);
    return 1;
}
