/*
 * Stand-in for the Windows IP Helper API (Iphlpapi.dll) on Linux, for 001_AdapterInfo.
 * GetAdaptersAddresses lists this machine's network interfaces from getifaddrs, in the 64-bit layout of
 * 001's IP_Adapter_Addresses (128 bytes an entry). AdapterName and FriendlyName are the interface name
 * (FriendlyName in UTF-8, as Mono reads PtrToStringAuto on Linux); PhysicalAddress is the MAC.
 * Unicast, anycast, multicast, DNS and prefix lists are not filled (NULL).
 * Mono finds this file as libIphlpapi.so beside the .exe for [DllImport("Iphlpapi.dll")].
 */
#include <ifaddrs.h>
#include <net/if.h>
#include <netpacket/packet.h>
#include <sys/socket.h>
#include <stdint.h>
#include <string.h>

#define ERROR_SUCCESS 0
#define ERROR_GEN_FAILURE 31
#define ERROR_INVALID_PARAMETER 87
#define ERROR_BUFFER_OVERFLOW 111
#define ERROR_NO_DATA 232
#define WIN_AF_INET 2
#define WIN_AF_INET6 23
#define MAX_ADAPTERS 64

typedef struct IP_ADAPTER_ADDRESSES {
    uint32_t Length;
    uint32_t IfIndex;
    struct IP_ADAPTER_ADDRESSES *Next;
    char *AdapterName;
    void *FirstUnicastAddress;
    void *FirstAnycastAddress;
    void *FirstMulticastAddress;
    void *FirstDnsServerAddress;
    char *DnsSuffix;
    char *Description;
    char *FriendlyName;
    uint8_t PhysicalAddress[8];
    uint32_t PhysicalAddressLength;
    uint32_t Flags;
    uint32_t Mtu;
    uint32_t IfType;
    uint32_t OperStatus;
    uint32_t Ipv6IfIndex;
    uint32_t ZoneIndices;
    void *FirstPrefix;
} IP_ADAPTER_ADDRESSES;
_Static_assert(sizeof(IP_ADAPTER_ADDRESSES) == 128, "layout of 001's IP_Adapter_Addresses");

typedef struct {
    const char *name;
    unsigned flags;
    int has_family;
    uint8_t mac[8];
    uint32_t mac_len;
} adapter;

/* Finds or adds the adapter of an interface name; NULL when the table is full. */
static adapter *find(adapter *list, int *count, const char *name)
{
    for (int i = 0; i < *count; i++)
        if (strcmp(list[i].name, name) == 0) return &list[i];
    if (*count == MAX_ADAPTERS) return NULL;
    adapter *a = &list[(*count)++];
    memset(a, 0, sizeof *a);
    a->name = name;
    return a;
}

uint32_t GetAdaptersAddresses(uint32_t Family, uint32_t Flags, void *Reserved,
                              IP_ADAPTER_ADDRESSES *AdapterAddresses, uint32_t *SizePointer)
{
    (void)Flags; (void)Reserved;
    if (SizePointer == NULL || (Family != 0 && Family != WIN_AF_INET && Family != WIN_AF_INET6))
        return ERROR_INVALID_PARAMETER;

    struct ifaddrs *all;
    if (getifaddrs(&all) != 0) return ERROR_GEN_FAILURE;

    adapter list[MAX_ADAPTERS];
    int count = 0;
    for (struct ifaddrs *ifa = all; ifa != NULL; ifa = ifa->ifa_next) {
        adapter *a = find(list, &count, ifa->ifa_name);
        if (a == NULL) continue;
        a->flags = ifa->ifa_flags;
        if (ifa->ifa_addr == NULL) continue;
        int family = ifa->ifa_addr->sa_family;
        if (family == AF_PACKET) {
            struct sockaddr_ll *ll = (struct sockaddr_ll *)ifa->ifa_addr;
            a->mac_len = ll->sll_halen > 8 ? 8 : ll->sll_halen;
            memcpy(a->mac, ll->sll_addr, a->mac_len);
        } else if (Family == 0 || (Family == WIN_AF_INET && family == AF_INET) ||
                   (Family == WIN_AF_INET6 && family == AF_INET6)) {
            a->has_family = 1;
        }
    }

    /* With Family 0 (AF_UNSPEC) every interface is an adapter, as Windows lists adapters without addresses. */
    size_t needed = 0;
    int shown = 0;
    for (int i = 0; i < count; i++) {
        if (Family != 0 && !list[i].has_family) continue;
        needed += sizeof(IP_ADAPTER_ADDRESSES) + 2 * (strlen(list[i].name) + 1);
        shown++;
    }
    if (shown == 0) {
        freeifaddrs(all);
        return ERROR_NO_DATA;
    }
    if (AdapterAddresses == NULL || *SizePointer < needed) {
        freeifaddrs(all);
        *SizePointer = (uint32_t)needed;
        return ERROR_BUFFER_OVERFLOW;
    }

    /* The entries first, then their strings, all inside the caller's buffer. */
    memset(AdapterAddresses, 0, needed);
    char *strings = (char *)(AdapterAddresses + shown);
    IP_ADAPTER_ADDRESSES *entry = AdapterAddresses;
    for (int i = 0; i < count; i++) {
        adapter *a = &list[i];
        if (Family != 0 && !a->has_family) continue;
        size_t len = strlen(a->name) + 1;
        entry->Length = sizeof(IP_ADAPTER_ADDRESSES);
        entry->IfIndex = if_nametoindex(a->name);
        entry->Ipv6IfIndex = entry->IfIndex;
        entry->AdapterName = memcpy(strings, a->name, len);
        entry->FriendlyName = memcpy(strings + len, a->name, len);
        strings += 2 * len;
        memcpy(entry->PhysicalAddress, a->mac, a->mac_len);
        entry->PhysicalAddressLength = a->mac_len;
        entry->IfType = (a->flags & IFF_LOOPBACK) ? 24 : 6;   /* software loopback, else ethernet */
        entry->OperStatus = (a->flags & IFF_RUNNING) ? 1 : 2; /* up, down */
        entry->Next = (--shown > 0) ? entry + 1 : NULL;
        entry++;
    }
    freeifaddrs(all);
    return ERROR_SUCCESS;
}
