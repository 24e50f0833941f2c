/* Stand-in for the handheld's system library coredll.dll: only the four functions that the
   program calls. The device itself is not rebuilt; a restart request is only reported. */
#include <stdio.h>

#define IOCTL_HAL_REBOOT 0x0101003C /* CTL_CODE(FILE_DEVICE_HAL, 15, METHOD_BUFFERED, FILE_ANY_ACCESS) */

int KernelIoControl(int code, void *in, int in_size, void *out, int out_size, int *returned)
{
    if (code != IOCTL_HAL_REBOOT)
        return 0;
    fprintf(stderr, "coredll stand-in: the device restarts now\n");
    return 1;
}

int GetCapture(void)
{
    return 0;
}

int GetWindow(int hwnd, int cmd)
{
    return 0;
}

int SendMessage(int hwnd, int msg, int wparam, int lparam)
{
    fprintf(stderr, "coredll stand-in: SendMessage(%d, %d, %d, %d)\n", hwnd, msg, wparam, lparam);
    return 0;
}
