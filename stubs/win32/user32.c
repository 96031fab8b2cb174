/* Stand-in for the Windows user32.dll call that MainWindow declares (MonitorFromPoint), built as libuser32.so
   into the program's output folder, where Mono finds it for "user32.dll". There is one monitor: every point
   gives its handle, 1. */
typedef struct { int x; int y; } POINT;

void *MonitorFromPoint(POINT pt, unsigned int dwFlags)
{
    (void)pt; (void)dwFlags;
    return (void *)1;
}
