/* Stand-in for Windows' uxtheme.dll, which Mono on Linux does not have.
 * Form1_Load calls SetWindowTheme(handle, "", "") to turn off visual styles on the
 * progress bar. Mono draws no visual styles, so there is nothing to turn off: it does
 * nothing and returns 0 (S_OK).
 * The README's commands build it into stubs/libuxtheme.so and put stubs/ on LD_LIBRARY_PATH. */
int SetWindowTheme(void *hwnd, const void *appName, const void *idList)
{
    (void)hwnd;
    (void)appName;
    (void)idList;
    return 0;
}
