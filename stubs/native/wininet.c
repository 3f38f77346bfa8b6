/* Stand-in for Windows' wininet.dll (InternetSetOption only), built by the build as libwininet.so.
   There are no Internet Explorer settings here to change: it reports success. */
int InternetSetOption(void *handle, int option, void *buffer, int length) { return 1; }
int InternetSetOptionW(void *handle, int option, void *buffer, int length) { return 1; }
int InternetSetOptionA(void *handle, int option, void *buffer, int length) { return 1; }
