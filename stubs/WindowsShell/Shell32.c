/* Stand-in for Windows' Shell32.dll, which Mono finds as libShell32.so beside the program:
   SHChangeNotify, which tells the Windows shell that icons changed, has nothing to tell here. */
void SHChangeNotify(int wEventId, int uFlags, int dwItem1, int dwItem2) {}
