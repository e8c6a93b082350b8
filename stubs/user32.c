/* Stand-in for the Windows user32 call that ZapBing makes (Module1: SetWallpaper_temp), built as
 * libuser32.so beside the program. Windows' desktop is not here: action 20 (set the desktop
 * wallpaper) hands the picture to ImageMagick's display, which makes it the X root window's
 * background, and reports success. */
#include <unistd.h>
#include <sys/wait.h>

#define SPI_SETDESKWALLPAPER 20

int SystemParametersInfo(int action, int param, const char *file, int flags)
{
    pid_t child;
    if (action != SPI_SETDESKWALLPAPER) return 0;
    child = fork();
    if (child == 0) {
        execlp("display", "display", "-window", "root", file, (char *)NULL);
        _exit(127);
    }
    if (child < 0) return 0;
    /* display exits 1 even when it has set the background. */
    waitpid(child, NULL, 0);
    return 1;
}
