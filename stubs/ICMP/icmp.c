/* Stand-in for ICMP.DLL, the Windows library that clsPING declares: just IcmpCreateFile,
   IcmpSendEcho and IcmpCloseHandle, with the layouts that clsPING gives. The handle is a raw
   socket (the machine runs as root), open until IcmpCloseHandle; an echo is sent through it
   and its reply awaited at most the timeout given. */
#include <netinet/in.h>
#include <poll.h>
#include <stdint.h>
#include <string.h>
#include <sys/socket.h>
#include <time.h>
#include <unistd.h>

#define IP_SUCCESS 0
#define IP_REQ_TIMED_OUT 0x2B02
#define IP_GENERAL_FAILURE 0x2B32

typedef struct {
    unsigned char Ttl, Tos, Flags, OptionsSize;
    void *OptionsData;
} ICMP_OPTIONS;

typedef struct {
    int32_t Address;
    int32_t Status;
    int32_t RoundTripTime;
    int16_t DataSize;
    int16_t Reserved;
    void *DataPtr;
    ICMP_OPTIONS Options;
    char Data[250];
} ICMP_ECHO_REPLY;

static uint16_t sequence;

static uint16_t checksum(const unsigned char *data, int length)
{
    uint32_t sum = 0;
    for (int i = 0; i + 1 < length; i += 2)
        sum += (uint32_t)(data[i] << 8 | data[i + 1]);
    if (length & 1)
        sum += (uint32_t)(data[length - 1] << 8);
    while (sum >> 16)
        sum = (sum & 0xFFFF) + (sum >> 16);
    return (uint16_t)~sum;
}

static long elapsed_ms(const struct timespec *start)
{
    struct timespec now;
    clock_gettime(CLOCK_MONOTONIC, &now);
    return (now.tv_sec - start->tv_sec) * 1000 + (now.tv_nsec - start->tv_nsec) / 1000000;
}

/* INVALID_HANDLE_VALUE, -1, when the socket can't be opened. */
void *IcmpCreateFile(void)
{
    return (void *)(intptr_t)socket(AF_INET, SOCK_RAW, IPPROTO_ICMP);
}

int IcmpCloseHandle(void *handle)
{
    return close((int)(intptr_t)handle) == 0;
}

int IcmpSendEcho(void *handle, uint32_t destination, const char *request, int requestSize,
                 ICMP_OPTIONS *options, ICMP_ECHO_REPLY *reply, int replySize, int timeout)
{
    unsigned char packet[8 + 250], answer[1500];
    uint16_t id = (uint16_t)getpid(), seq = ++sequence;
    struct sockaddr_in to = {.sin_family = AF_INET, .sin_addr.s_addr = destination};
    struct timespec start;
    int fd = (int)(intptr_t)handle, replies = 0;

    memset(reply, 0, (size_t)replySize < sizeof *reply ? (size_t)replySize : sizeof *reply);
    reply->Status = IP_GENERAL_FAILURE;
    if (requestSize < 0 || requestSize > 250 || fd < 0)
        return 0;
    if (options && options->Ttl) {
        int ttl = options->Ttl;
        setsockopt(fd, IPPROTO_IP, IP_TTL, &ttl, sizeof ttl);
    }
    memset(packet, 0, 8);
    packet[0] = 8; /* echo request */
    packet[4] = id >> 8, packet[5] = id & 0xFF, packet[6] = seq >> 8, packet[7] = seq & 0xFF;
    memcpy(packet + 8, request, (size_t)requestSize);
    uint16_t sum = checksum(packet, 8 + requestSize);
    packet[2] = sum >> 8, packet[3] = sum & 0xFF;

    clock_gettime(CLOCK_MONOTONIC, &start);
    if (sendto(fd, packet, 8 + (size_t)requestSize, 0, (struct sockaddr *)&to, sizeof to) < 0)
        return 0;
    reply->Status = IP_REQ_TIMED_OUT;
    for (long left = timeout; left > 0; left = timeout - elapsed_ms(&start)) {
        struct pollfd wait = {.fd = fd, .events = POLLIN};
        struct sockaddr_in from;
        socklen_t fromLength = sizeof from;
        if (poll(&wait, 1, (int)left) <= 0)
            break;
        ssize_t got = recvfrom(fd, answer, sizeof answer, 0, (struct sockaddr *)&from, &fromLength);
        if (got < 20)
            continue;
        int header = (answer[0] & 0x0F) * 4;
        unsigned char *icmp = answer + header;
        if (got < header + 8 || icmp[0] != 0 || from.sin_addr.s_addr != destination ||
            (icmp[4] << 8 | icmp[5]) != id || (icmp[6] << 8 | icmp[7]) != seq)
            continue;
        reply->Address = (int32_t)from.sin_addr.s_addr;
        reply->Status = IP_SUCCESS;
        reply->RoundTripTime = (int32_t)elapsed_ms(&start);
        reply->DataSize = (int16_t)(got - header - 8);
        replies = 1;
        break;
    }
    return replies;
}
