/* Stand-in for shell32.dll's SHGetFileInfoA, which Mono does not have. It finds no icon and
   leaves the caller's structure as it was (zeroed), so the program shows its "icon not found"
   image. Built by src/BelveVex.vbproj into libshell32.so beside the exe. */
int SHGetFileInfoA(const char *path, int attributes, void *info, int size, int flags)
{
    (void)path; (void)attributes; (void)info; (void)size; (void)flags;
    return 0;
}
