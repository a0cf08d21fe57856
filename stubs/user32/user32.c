/* A plain stand-in for the one Windows user32 function the program calls (GetSystemMetrics),
   so that the main window runs under Mono. It answers SM_CMONITORS (80) with one monitor
   and every other metric with 0. Built with gcc into libuser32.so beside the program. */
#define SM_CMONITORS 80

int GetSystemMetrics(int nIndex)
{
    return nIndex == SM_CMONITORS ? 1 : 0;
}
