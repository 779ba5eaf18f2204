/*
 * Stands in for Windows' wininet.dll: InternetGetConnectedState, which 050_FenreTixClasses'
 * MITEBEX_InternetCS calls. Built by 050's project into libwininet.so, which TalteLor.dll.config
 * maps "wininet.dll" to.
 *
 * The machine counts as connected when one of its network interfaces other than the loopback is
 * up and running and has an IPv4 or IPv6 address; the flags then say INTERNET_CONNECTION_LAN.
 */
#include <stddef.h>
#include <ifaddrs.h>
#include <net/if.h>
#include <sys/socket.h>

#define INTERNET_CONNECTION_LAN 0x02
#define INTERNET_CONNECTION_OFFLINE 0x20

int InternetGetConnectedState(int *flags, int reserved)
{
    struct ifaddrs *list, *ifa;
    int connected = 0;
    (void)reserved;
    if (getifaddrs(&list) == 0) {
        for (ifa = list; ifa != NULL; ifa = ifa->ifa_next) {
            if (ifa->ifa_addr == NULL || (ifa->ifa_flags & IFF_LOOPBACK))
                continue;
            if (!(ifa->ifa_flags & IFF_UP) || !(ifa->ifa_flags & IFF_RUNNING))
                continue;
            if (ifa->ifa_addr->sa_family == AF_INET || ifa->ifa_addr->sa_family == AF_INET6) {
                connected = 1;
                break;
            }
        }
        freeifaddrs(list);
    }
    if (flags != NULL)
        *flags = connected ? INTERNET_CONNECTION_LAN : INTERNET_CONNECTION_OFFLINE;
    return connected;
}
