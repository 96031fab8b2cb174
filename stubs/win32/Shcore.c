/* Stand-in for the Windows Shcore.dll call that MainWindow declares (GetScaleFactorForMonitor), built as
   libShcore.so into the program's output folder, where Mono finds it for "Shcore.dll". The one monitor
   (handle 1, see user32.c) is at 100 %; another handle gives E_INVALIDARG. */
int GetScaleFactorForMonitor(void *hMon, unsigned int *pScale)
{
    if (hMon != (void *)1)
        return (int)0x80070057;
    *pScale = 100;
    return 0;
}
