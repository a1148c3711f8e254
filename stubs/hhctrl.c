/*
 * Stand-in for hhctrl.ocx, the HTML Help viewer of Windows, which Mono on Linux does not have.
 * HtmlHelpA with HH_DISPLAY_TOPIC opens the named help file (backslashes read as folder
 * separators) and writes one line naming the file and the command to standard error; it shows
 * no window. A file that can't be opened, or another command, gives 0.
 */
#include <stdint.h>
#include <stdio.h>
#include <string.h>

#define HH_DISPLAY_TOPIC 0

intptr_t HtmlHelpA(intptr_t caller, const char *file, uint32_t command, uintptr_t data)
{
    char path[4096];
    FILE *help;

    if (command != HH_DISPLAY_TOPIC || file == NULL || strlen(file) >= sizeof path)
        return 0;
    strcpy(path, file);
    for (char *p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    help = fopen(path, "rb");
    if (help == NULL)
        return 0;
    fclose(help);
    fprintf(stderr, "hhctrl.ocx stand-in: HH_DISPLAY_TOPIC %s\n", path);
    return 1;
}
