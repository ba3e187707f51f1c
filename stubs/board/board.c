/*
 * Stand-in for a board that GetVersion reads its firmware version from, for machines without
 * the board.  Usage: board NUMBER V1 V2 V3 V4 [COMn]
 *
 * LAN: it binds UDP port 10000 (with SO_REUSEADDR) and reads GetVersion's 9-byte broadcast
 * ("CMD ", the host's IPv4 address, a board number). When the number is its own, it connects by
 * TCP to that address at port 10000 + the number and answers requests there until it closes.
 *
 * Serial, with a port name: it stands in for the USB serial converter too. It opens a
 * pseudo-terminal, links the port name in the working directory to it, adds the converter's line
 * to Win32_PnPEntity.txt there (the WMI stand-in's device list), answers requests on it, and
 * removes both when it ends (SIGINT or SIGTERM).
 *
 * A request is 10 bytes: "CMD ", length 0x00 0x0a, code, 0x01, 0x00, 0x00. Code 0x03 gets the
 * board number and code 0x11 the version, after "CMD ", the length, the code, the two request
 * bytes that follow it and status 0x00. It writes each connection it takes to stdout. The
 * environment variable BOARD_REPLY_MS makes each reply wait that many milliseconds, as a busy
 * board does.
 */
#define _GNU_SOURCE
#include <arpa/inet.h>
#include <fcntl.h>
#include <poll.h>
#include <signal.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <termios.h>
#include <unistd.h>

#define PORT 10000
#define DEVICE_LIST "Win32_PnPEntity.txt"
#define CONVERTER "NOVA electronics USB to RS232C Converter Virtual COM Port"

static unsigned char number, version[4];
static int reply_ms;
static const char *port_name;
static char device_line[128];
static volatile sig_atomic_t stopping;

typedef struct {
    int fd;
    unsigned char buf[256];
    size_t len;
} Channel;

static void on_signal(int sig)
{
    (void)sig;
    stopping = 1;
}

static void write_all(int fd, const unsigned char *p, size_t n)
{
    while (n > 0) {
        ssize_t w = write(fd, p, n);
        if (w <= 0)
            return;
        p += w;
        n -= w;
    }
}

/* Answers every whole request in the channel's buffer, and drops bytes before a header. */
static void answer(Channel *c)
{
    while (c->len >= 10) {
        if (memcmp(c->buf, "CMD ", 4) != 0) {
            memmove(c->buf, c->buf + 1, --c->len);
            continue;
        }
        const unsigned char *q = c->buf;
        unsigned char reply[14] = {'C', 'M', 'D', ' ', 0x00, 0, q[6], q[7], q[8], 0x00};
        size_t n = 0;
        if (q[6] == 0x03) {
            reply[10] = number;
            n = 11;
        } else if (q[6] == 0x11) {
            memcpy(reply + 10, version, 4);
            n = 14;
        }
        if (n) {
            usleep(reply_ms * 1000);
            reply[5] = (unsigned char)n;
            write_all(c->fd, reply, n);
        }
        memmove(c->buf, c->buf + 10, c->len -= 10);
    }
}

/* Reads what is waiting on a channel and answers it; returns 0 once the peer has closed it. */
static int serve(Channel *c)
{
    ssize_t r = read(c->fd, c->buf + c->len, sizeof c->buf - c->len);
    if (r <= 0)
        return 0;
    c->len += r;
    answer(c);
    if (c->len == sizeof c->buf)
        c->len = 0;
    return 1;
}

/* Adds or removes this converter's line in the device list. */
static void list_device(int add)
{
    char lines[8192] = "";
    FILE *f = fopen(DEVICE_LIST, "r");
    if (f) {
        char line[256];
        while (fgets(line, sizeof line, f))
            if (strcmp(line, device_line) != 0 && strlen(lines) + strlen(line) < sizeof lines)
                strcat(lines, line);
        fclose(f);
    }
    if (add)
        strcat(lines, device_line);
    if (!lines[0]) {
        unlink(DEVICE_LIST);
        return;
    }
    f = fopen(DEVICE_LIST, "w");
    if (f) {
        fputs(lines, f);
        fclose(f);
    }
}

static int open_converter(int *slave)
{
    int master = posix_openpt(O_RDWR | O_NOCTTY);
    if (master < 0 || grantpt(master) < 0 || unlockpt(master) < 0)
        return -1;
    /* Holding the slave open keeps the master readable while no program has the port open. */
    *slave = open(ptsname(master), O_RDWR | O_NOCTTY);
    struct termios t;
    tcgetattr(*slave, &t);
    cfmakeraw(&t);
    tcsetattr(*slave, TCSANOW, &t);
    unlink(port_name);
    if (symlink(ptsname(master), port_name) < 0)
        return -1;
    snprintf(device_line, sizeof device_line, "%s (%s)\n", CONVERTER, port_name);
    list_device(1);
    return master;
}

int main(int argc, char **argv)
{
    if (argc < 6) {
        fprintf(stderr, "usage: board NUMBER V1 V2 V3 V4 [COMn]\n");
        return 2;
    }
    number = (unsigned char)atoi(argv[1]);
    for (int i = 0; i < 4; i++)
        version[i] = (unsigned char)atoi(argv[2 + i]);
    port_name = argc > 6 ? argv[6] : NULL;
    reply_ms = getenv("BOARD_REPLY_MS") ? atoi(getenv("BOARD_REPLY_MS")) : 0;
    setvbuf(stdout, NULL, _IOLBF, 0);
    signal(SIGINT, on_signal);
    signal(SIGTERM, on_signal);
    signal(SIGPIPE, SIG_IGN);

    int udp = socket(AF_INET, SOCK_DGRAM, 0), on = 1;
    setsockopt(udp, SOL_SOCKET, SO_REUSEADDR, &on, sizeof on);
    struct sockaddr_in addr = {.sin_family = AF_INET, .sin_port = htons(PORT), .sin_addr.s_addr = htonl(INADDR_ANY)};
    if (bind(udp, (struct sockaddr *)&addr, sizeof addr) < 0) {
        perror("bind");
        return 1;
    }
    Channel lan = {.fd = -1}, serial = {.fd = -1};
    int slave = -1;
    if (port_name && (serial.fd = open_converter(&slave)) < 0) {
        perror("converter");
        return 1;
    }
    printf("ready\n");

    while (!stopping) {
        struct pollfd p[3] = {{udp, POLLIN, 0}, {lan.fd, POLLIN, 0}, {serial.fd, POLLIN, 0}};
        if (poll(p, 3, 200) <= 0)
            continue;
        if (p[0].revents & POLLIN) {
            unsigned char d[64];
            ssize_t r = recv(udp, d, sizeof d, 0);
            if (r == 9 && memcmp(d, "CMD ", 4) == 0 && d[8] == number && lan.fd < 0) {
                struct sockaddr_in host = {.sin_family = AF_INET, .sin_port = htons(PORT + number)};
                memcpy(&host.sin_addr, d + 4, 4);
                lan.fd = socket(AF_INET, SOCK_STREAM, 0);
                lan.len = 0;
                if (connect(lan.fd, (struct sockaddr *)&host, sizeof host) == 0) {
                    printf("connected to port %d\n", PORT + number);
                } else {
                    close(lan.fd);
                    lan.fd = -1;
                }
            }
        }
        if (p[1].revents && !serve(&lan)) {
            close(lan.fd);
            lan.fd = -1;
            printf("connection closed\n");
        }
        if (p[2].revents & POLLIN)
            serve(&serial);
    }
    if (port_name) {
        unlink(port_name);
        list_device(0);
    }
    return 0;
}
