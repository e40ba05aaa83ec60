/* Stand-in for the phone's system library coredll.dll: each call is printed with its
   arguments and answers success. */
#include <stdio.h>

typedef struct {
    short wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds;
} SYSTEMTIME;

void *SendMessage(void *hWnd, int msg, int wParam, int lParam)
{
    printf("SendMessage %ld %d %d %d\n", (long)hWnd, msg, wParam, lParam);
    fflush(stdout);
    return 0;
}

int GetDesktopWindow(void)
{
    printf("GetDesktopWindow\n");
    fflush(stdout);
    return 1;
}

int CeRunAppAtTime(const char *appName, const SYSTEMTIME *execTime)
{
    printf("CeRunAppAtTime %s %04d-%02d-%02d %02d:%02d:%02d\n", appName, execTime->wYear, execTime->wMonth,
           execTime->wDay, execTime->wHour, execTime->wMinute, execTime->wSecond);
    fflush(stdout);
    return 1;
}
