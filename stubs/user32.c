/*
 * Stand-in for user32's MessageBeep (Windows): no sound, it only prints the
 * beep type to stderr and reports success. Not the real user32.
 * Build: gcc -shared -fPIC -o libuser32.so user32.c
 */
#include <stdio.h>

int MessageBeep(unsigned int type)
{
    fprintf(stderr, "MessageBeep(0x%X)\n", type);
    return 1;
}
