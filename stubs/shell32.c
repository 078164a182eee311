/* Stand-in for SHChangeNotify of the Windows Shell32.dll, which this machine lacks: there is no
   Windows desktop here to refresh, so the notice is taken and nothing else is done. The build
   compiles it off Windows into libShell32.so beside the setup, where Mono's DllImport finds it. */
void SHChangeNotify(int wEventId, int uFlags, int dwItem1, int dwItem2)
{
    (void)wEventId; (void)uFlags; (void)dwItem1; (void)dwItem2;
}
