/*
 * Stand-in for coredll, the device's system library, with the four calls that Webby declares.
 * There is no HTML control to post messages to and no keyboard driver here: messages and keys
 * are accepted and dropped. The Favorites shell folder is a real folder on this machine,
 * $HOME/Favorites.
 * Built by build.sh into libcoredll.so and libCoredll.so beside Webby.exe and the tests.
 */
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

#define CSIDL_FAVORITES 6
#define PATH_BUFFER 512

/* Accepts the message, as a successful post does. */
int PostMessageW(int hwnd, int msg, int wparam, int lparam)
{
    return 1;
}

/* The HTML control has no dispatch interface here, so *lparam is left as it is. */
int SendMessageW(int hwnd, int msg, int wparam, int *lparam)
{
    return 0;
}

/* Accepts the key. */
void keybd_event(unsigned char vk, unsigned char scan, int flags, int extra)
{
}

/* Writes the Favorites folder into path; other folders are not known here. */
int SHGetSpecialFolderPath(int hwnd, char *path, int folder, int create)
{
    const char *home = getenv("HOME");
    char buffer[PATH_BUFFER];

    if (folder != CSIDL_FAVORITES || path == NULL)
        return 0;
    strncpy(buffer, home != NULL ? home : "/tmp", PATH_BUFFER - 12);
    buffer[PATH_BUFFER - 12] = '\0';
    strcat(buffer, "/Favorites");
    if (create)
        mkdir(buffer, 0755);
    strcpy(path, buffer);
    return 1;
}
