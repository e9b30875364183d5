/* Stand-in for the Windows wininet call InternetGetConnectedState (not part of the suite): the
 * machine counts as connected while a network interface other than the loopback is up. Built as
 * libwininet.so beside the assemblies. The return value and the reserved argument are 64-bit, so
 * both the Integer (003, 008) and the Long (004) declarations read it right; the flags, 32 bits,
 * are written as 0 (no modem, LAN or proxy detail).
 */
#include <ifaddrs.h>
#include <net/if.h>
#include <stdint.h>

long InternetGetConnectedState(int32_t *flags, long reserved) {
    struct ifaddrs *list, *a;
    long connected = 0;
    (void)reserved;
    if (flags) *flags = 0;
    if (getifaddrs(&list) != 0) return 0;
    for (a = list; a; a = a->ifa_next)
        if ((a->ifa_flags & IFF_UP) && (a->ifa_flags & IFF_RUNNING) && !(a->ifa_flags & IFF_LOOPBACK)) connected = 1;
    freeifaddrs(list);
    return connected;
}
