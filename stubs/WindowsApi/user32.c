/* Stand-in for the Windows user32 GetAsyncKeyState, for this project's tests and runs under Mono on Linux: built
   into libuser32.so beside SoldeLia.exe. There is no keyboard here: no key is ever down (0). */
short GetAsyncKeyState(int vKey) {
    (void)vKey;
    return 0;
}
