/* Stand-in for Windows' kernel32.dll, whose AttachConsole MainModule calls at start. Under Mono,
   src/App.config maps kernel32.dll to this library, built by src/AZTImport.vbproj.
   On Linux the console output already reaches the terminal that started the program, so this
   attaches nothing and answers False. */
int AttachConsole(int processId)
{
    return 0;
}
