/* Stand-in for the Beep function of kernel32.dll (these machines have no speaker and no
   Windows DLLs). Loaded into Mono with LD_PRELOAD, it answers class_beep's
   Declare Function Beep Lib "kernel32.dll": it waits as long as the tone would sound and
   writes the tone's frequency and duration as one line to standard error. */
#include <stdio.h>
#include <unistd.h>

int Beep(int dwFreq, int dwDuration)
{
    usleep(dwDuration * 1000);
    fprintf(stderr, "Beep %d Hz %d ms\n", dwFreq, dwDuration);
    return 1;
}
