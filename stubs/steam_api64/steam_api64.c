/* Stand-in for Steam's flat C API (steam_api64): the calls the mod makes, plus SteamAPI_RunCallbacks,
 * which the game calls each frame. P2P packets travel between processes on this machine over loopback UDP.
 * Own Steam id = 76561197960265728 + $STEAMSTUB_ACCOUNT (default 1); each process listens on
 * 127.0.0.1:($STEAMSTUB_BASE_PORT, default 47000) + account % 1000, so a peer's address follows from its id.
 * $STEAMSTUB_NAME is this player's name; it rides in every datagram, so peers learn it.
 * A packet from a user without an open session is held and one P2P session request (callback 1202) is
 * delivered through the registered callback object's vtable from SteamAPI_RunCallbacks (slot 1, the MSVC
 * order; $STEAMSTUB_VTABLE=gcc uses slot 0). Accepting releases the held packets; sending opens the session.
 * Datagram: u64 sender id, u8 channel, u8 send type, char name[32], payload. */
#include <arpa/inet.h>
#include <fcntl.h>
#include <netinet/in.h>
#include <pthread.h>
#include <stdbool.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/socket.h>
#include <unistd.h>

#define INDIVIDUAL_BASE 76561197960265728ULL
#define NAME 32
#define HDR (10 + NAME)
#define MAXU 64

typedef struct pkt { struct pkt *next; uint64_t from; int channel; uint32_t len; unsigned char data[]; } pkt;
typedef struct { void *obj; int id; } reg;

static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER;
static int sock = -1, base_port = 47000, run_slot = 1;
static uint64_t me;
static char my_name[NAME] = "Me";
static pkt *ready_head, *held_head;
static uint64_t open_users[MAXU]; static int n_open;
static uint64_t requested[MAXU]; static int n_req;
static uint64_t events[MAXU]; static int n_events;
static uint64_t asked[MAXU]; static int n_asked;
static uint64_t known[MAXU]; static char known_name[MAXU][NAME]; static int n_known;
static reg regs[16]; static int n_regs;
static char namebuf[NAME];
static int dummy_iface[3];

static int find(uint64_t *set, int n, uint64_t v) { for (int i = 0; i < n; i++) if (set[i] == v) return i; return -1; }
static bool in(uint64_t *set, int n, uint64_t v) { return find(set, n, v) >= 0; }
static void add(uint64_t *set, int *n, uint64_t v) { if (!in(set, *n, v) && *n < MAXU) set[(*n)++] = v; }
static void del(uint64_t *set, int *n, uint64_t v) { int i = find(set, *n, v); if (i >= 0) set[i] = set[--*n]; }
static uint16_t port_of(uint64_t id) { return (uint16_t)(base_port + (int)((id - INDIVIDUAL_BASE) % 1000)); }
static void append(pkt **head, pkt *p) { p->next = NULL; while (*head) head = &(*head)->next; *head = p; }

static void init_locked(void) {
    if (sock >= 0) return;
    const char *a = getenv("STEAMSTUB_ACCOUNT"), *b = getenv("STEAMSTUB_BASE_PORT");
    const char *v = getenv("STEAMSTUB_VTABLE"), *n = getenv("STEAMSTUB_NAME");
    me = INDIVIDUAL_BASE + (a ? strtoull(a, NULL, 10) : 1);
    if (b) base_port = atoi(b);
    if (v && strcmp(v, "gcc") == 0) run_slot = 0;
    if (n) snprintf(my_name, NAME, "%s", n);
    sock = socket(AF_INET, SOCK_DGRAM, 0);
    struct sockaddr_in sa = { .sin_family = AF_INET, .sin_port = htons(port_of(me)) };
    sa.sin_addr.s_addr = htonl(INADDR_LOOPBACK);
    if (bind(sock, (struct sockaddr *)&sa, sizeof sa) != 0) perror("steam_api64 stand-in: bind");
    fcntl(sock, F_SETFL, O_NONBLOCK);
}

static void learn_name_locked(uint64_t from, const unsigned char *name) {
    int i = find(known, n_known, from);
    if (i < 0) { if (n_known == MAXU) return; i = n_known; known[n_known++] = from; }
    memcpy(known_name[i], name, NAME);
    known_name[i][NAME - 1] = 0;
}

static void pump_locked(void) {              /* datagrams -> ready list, or held + session request */
    static unsigned char buf[65536];
    init_locked();
    for (;;) {
        ssize_t n = recv(sock, buf, sizeof buf, 0);
        if (n < HDR) return;
        uint64_t from; memcpy(&from, buf, 8);
        learn_name_locked(from, buf + 10);
        pkt *p = malloc(sizeof(pkt) + (size_t)n - HDR);
        p->from = from; p->channel = buf[8]; p->len = (uint32_t)(n - HDR);
        memcpy(p->data, buf + HDR, p->len);
        if (in(open_users, n_open, from)) append(&ready_head, p);
        else {
            append(&held_head, p);
            if (!in(requested, n_req, from)) { add(requested, &n_req, from); add(events, &n_events, from); }
        }
    }
}

static void drop_locked(pkt **pp, uint64_t user, bool keep) {  /* removes the user's packets from a list */
    while (*pp) {
        pkt *p = *pp;
        if (p->from == user) { *pp = p->next; if (keep) append(&ready_head, p); else free(p); }
        else pp = &p->next;
    }
}

void *SteamAPI_SteamUser_v023(void) { return &dummy_iface[0]; }
void *SteamAPI_SteamNetworking_v006(void) { return &dummy_iface[1]; }
void *SteamAPI_SteamFriends_v017(void) { return &dummy_iface[2]; }

uint64_t SteamAPI_ISteamUser_GetSteamID(void *self) {
    (void)self;
    pthread_mutex_lock(&mu); init_locked(); pthread_mutex_unlock(&mu);
    return me;
}

bool SteamAPI_ISteamNetworking_SendP2PPacket(void *self, uint64_t to, const void *data, uint32_t size, int type, int channel) {
    (void)self;
    static unsigned char buf[65536];
    if (size + HDR > 65507) return false;
    pthread_mutex_lock(&mu);
    init_locked();
    add(open_users, &n_open, to);                     /* sending to a user accepts their packets */
    memcpy(buf, &me, 8); buf[8] = (unsigned char)channel; buf[9] = (unsigned char)type;
    memcpy(buf + 10, my_name, NAME);
    memcpy(buf + HDR, data, size);
    struct sockaddr_in sa = { .sin_family = AF_INET, .sin_port = htons(port_of(to)) };
    sa.sin_addr.s_addr = htonl(INADDR_LOOPBACK);
    ssize_t n = sendto(sock, buf, size + HDR, 0, (struct sockaddr *)&sa, sizeof sa);
    pthread_mutex_unlock(&mu);
    return n == (ssize_t)(size + HDR);
}

bool SteamAPI_ISteamNetworking_IsP2PPacketAvailable(void *self, uint32_t *size, int channel) {
    (void)self;
    *size = 0;
    pthread_mutex_lock(&mu);
    pump_locked();
    for (pkt *p = ready_head; p; p = p->next)
        if (p->channel == channel) { *size = p->len; break; }
    pthread_mutex_unlock(&mu);
    return *size > 0;
}

bool SteamAPI_ISteamNetworking_ReadP2PPacket(void *self, void *dest, uint32_t cap, uint32_t *size, uint64_t *remote, int channel) {
    (void)self;
    bool found = false;
    pthread_mutex_lock(&mu);
    pump_locked();
    for (pkt **pp = &ready_head; *pp; pp = &(*pp)->next) {
        pkt *p = *pp;
        if (p->channel != channel) continue;
        *size = p->len < cap ? p->len : cap;
        memcpy(dest, p->data, *size);
        *remote = p->from;
        *pp = p->next; free(p);
        found = true;
        break;
    }
    pthread_mutex_unlock(&mu);
    return found;
}

bool SteamAPI_ISteamNetworking_AcceptP2PSessionWithUser(void *self, uint64_t user) {
    (void)self;
    pthread_mutex_lock(&mu);
    add(open_users, &n_open, user);
    drop_locked(&held_head, user, true);
    pthread_mutex_unlock(&mu);
    return true;
}

bool SteamAPI_ISteamNetworking_CloseP2PSessionWithUser(void *self, uint64_t user) {
    (void)self;
    pthread_mutex_lock(&mu);
    del(open_users, &n_open, user);
    del(requested, &n_req, user);
    drop_locked(&held_head, user, false);
    drop_locked(&ready_head, user, false);
    pthread_mutex_unlock(&mu);
    return true;
}

bool SteamAPI_ISteamNetworking_AllowP2PPacketRelay(void *self, bool allow) { (void)self; (void)allow; return true; }

void SteamAPI_RegisterCallback(void *obj, int id) {  /* CCallbackBase: [0] vtable, [8] flags, [12] id */
    pthread_mutex_lock(&mu);
    if (n_regs < 16) { regs[n_regs].obj = obj; regs[n_regs].id = id; n_regs++; }
    *((unsigned char *)obj + 8) |= 1;
    *(int *)((unsigned char *)obj + 12) = id;
    pthread_mutex_unlock(&mu);
}

typedef void (*run_fn)(void *self, void *param);

void SteamAPI_RunCallbacks(void) {                   /* the game's part, once a frame */
    uint64_t todo[MAXU]; int n; reg r[16]; int nr;
    pthread_mutex_lock(&mu);
    pump_locked();
    n = n_events; memcpy(todo, events, sizeof(uint64_t) * (size_t)n); n_events = 0;
    nr = n_regs; memcpy(r, regs, sizeof(reg) * (size_t)nr);
    pthread_mutex_unlock(&mu);
    for (int i = 0; i < n; i++) {
        uint64_t param = todo[i];                    /* P2PSessionRequest_t { CSteamID } */
        for (int j = 0; j < nr; j++)
            if (r[j].id == 1202) { void **vt = *(void ***)r[j].obj; ((run_fn)vt[run_slot])(r[j].obj, &param); }
    }
}

/* Another user's name is "[unknown]" until it has been asked for, as with Steam. */
const char *SteamAPI_ISteamFriends_GetFriendPersonaName(void *self, uint64_t user) {
    (void)self;
    pthread_mutex_lock(&mu);
    init_locked();
    int i = find(known, n_known, user);
    if (user == me) snprintf(namebuf, NAME, "%s", my_name);
    else if (i >= 0 && in(asked, n_asked, user)) snprintf(namebuf, NAME, "%s", known_name[i]);
    else snprintf(namebuf, NAME, "[unknown]");
    pthread_mutex_unlock(&mu);
    return namebuf;
}

bool SteamAPI_ISteamFriends_RequestUserInformation(void *self, uint64_t user, bool nameOnly) {
    (void)self; (void)nameOnly;
    pthread_mutex_lock(&mu); add(asked, &n_asked, user); pthread_mutex_unlock(&mu);
    return true;
}
