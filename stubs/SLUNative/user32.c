/* Stand-in for the user32 call of part 011, the subscription licence updater; Mono finds it as libUser32.so beside
   the program. LoadString reads string wID of a module that the kernel32 stand-in loaded as data, that is of an open
   resource file. The resource file is plain UTF-8 text, one string a line: ID=text, where "\n" in the text stands
   for a line break. As on Windows, the text is cut to nBufferMax - 1 bytes and its length is returned (0: none). */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

int LoadString(int hInstance, int wID, char *lpBuffer, int nBufferMax)
{
    char line[4096], *text, *out;
    int fd, n = 0, found = 0;
    FILE *file;
    if (hInstance <= 0 || nBufferMax <= 0 || (fd = dup(hInstance)) < 0) return 0;
    if ((file = fdopen(fd, "r")) == NULL) { close(fd); return 0; }
    rewind(file);
    while (!found && fgets(line, sizeof line, file))
    {
        text = strchr(line, '=');
        if (text == NULL || atoi(line) != wID) continue;
        found = 1;
        for (text++, out = lpBuffer; *text && *text != '\r' && *text != '\n' && n < nBufferMax - 1; text++, n++)
            *out++ = (text[0] == '\\' && text[1] == 'n') ? (text++, '\n') : *text;
    }
    fclose(file);
    lpBuffer[n] = '\0';
    return n;
}
