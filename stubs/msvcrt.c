/*
 * Stand-in for msvcrt.dll's console calls _kbhit and _getch on standard input. On a terminal
 * one key press counts, without Enter, and the terminal is restored afterwards; on a pipe or
 * file, waiting input or its end counts.
 */
#include <stdlib.h>
#include <sys/select.h>
#include <termios.h>
#include <unistd.h>

static struct termios saved;
static int raw, restore_registered;

static void restore(void)
{
    if (raw)
        tcsetattr(0, TCSANOW, &saved);
    raw = 0;
}

static void make_raw(void)
{
    struct termios t;
    if (raw || !isatty(0) || tcgetattr(0, &saved))
        return;
    t = saved;
    t.c_lflag &= ~(ICANON | ECHO);
    t.c_cc[VMIN] = 1;
    t.c_cc[VTIME] = 0;
    tcsetattr(0, TCSANOW, &t);
    raw = 1;
    if (!restore_registered)
        restore_registered = !atexit(restore);
}

int _kbhit(void)
{
    fd_set fds;
    struct timeval tv = {0, 0};
    make_raw();
    FD_ZERO(&fds);
    FD_SET(0, &fds);
    /* an error, such as a closed standard input, counts as its end */
    return select(1, &fds, NULL, NULL, &tv) != 0;
}

int _getch(void)
{
    unsigned char ch;
    int n;
    make_raw();
    n = read(0, &ch, 1);
    restore();
    return n == 1 ? ch : -1;
}
