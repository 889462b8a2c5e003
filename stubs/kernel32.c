/*
 * Stand-in for the few Kernel32.dll calls the project uses: event objects that the program
 * waits on and that the card stand-in (card.c) signals when samples are waiting.
 */
#include <pthread.h>
#include <stdlib.h>
#include <time.h>

#define WAIT_OBJECT_0 0
#define WAIT_TIMEOUT 0x102
#define INFINITE (-1)

struct event {
    pthread_mutex_t lock;
    pthread_cond_t cond;
    int manual, set;
};

void *CreateEvent(const char *lpEventAttributes, int bManualReset, int bInitialState, const char *lpName)
{
    struct event *e = calloc(1, sizeof *e);
    pthread_condattr_t attr;
    (void)lpEventAttributes;
    (void)lpName;
    if (!e)
        return NULL;
    pthread_condattr_init(&attr);
    pthread_condattr_setclock(&attr, CLOCK_MONOTONIC);
    pthread_cond_init(&e->cond, &attr);
    pthread_mutex_init(&e->lock, NULL);
    e->manual = bManualReset;
    e->set = bInitialState;
    return e;
}

int SetEvent(void *hEvent)
{
    struct event *e = hEvent;
    pthread_mutex_lock(&e->lock);
    e->set = 1;
    pthread_cond_broadcast(&e->cond);
    pthread_mutex_unlock(&e->lock);
    return 1;
}

int WaitForSingleObject(void *hHandle, int dwMilliseconds)
{
    struct event *e = hHandle;
    struct timespec end;
    int result;
    clock_gettime(CLOCK_MONOTONIC, &end);
    end.tv_sec += dwMilliseconds / 1000;
    end.tv_nsec += dwMilliseconds % 1000 * 1000000L;
    if (end.tv_nsec >= 1000000000L) {
        end.tv_sec++;
        end.tv_nsec -= 1000000000L;
    }
    pthread_mutex_lock(&e->lock);
    while (!e->set)
        if (dwMilliseconds == INFINITE)
            pthread_cond_wait(&e->cond, &e->lock);
        else if (pthread_cond_timedwait(&e->cond, &e->lock, &end))
            break;
    result = e->set ? WAIT_OBJECT_0 : WAIT_TIMEOUT;
    if (e->set && !e->manual)
        e->set = 0;
    pthread_mutex_unlock(&e->lock);
    return result;
}
