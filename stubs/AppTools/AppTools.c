/* Stand-in for the licensing DLL AppTools (a Windows DLL that cannot be had here), built into
 * libAppTools.so beside DrateZa.exe, which Mono loads for Lib "AppTools.dll". Its
 * ValidateRegistration always refuses: it returns false and writes nothing into the cache, and no
 * key, setting or date makes it accept. */
int ValidateRegistration(int daysToExpire, const char *appName, const char *email,
                         unsigned char *cache, int *cacheSize)
{
    (void)daysToExpire;
    (void)appName;
    (void)email;
    (void)cache;
    (void)cacheSize;
    return 0;
}
