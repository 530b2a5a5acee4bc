/* Stand-in for wtsapi32.dll, the Windows terminal-server API, kept to the six functions that
 * TS.RDPUtility declares. The sessions of a server are the lines of a plain text file named like
 * the server, in the folder named by the environment variable WTS_SESSIONS_DIR; one session a
 * line: id, station name, state, user, client name, with commas between. The state is named as
 * in WTS_CONNECTSTATE_CLASS without its "WTS" (Active, Disconnected, Listen, ...) or numbered.
 * A server with no file cannot be opened; logging a session off removes its line. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* RDPUtility's WTS_SESSION_INFO: Int32, LPStr, Int32, sequential. */
typedef struct { int SessionId; char *pWinStationName; int State; } WTS_SESSION_INFO;

enum { WTSUserName = 5, WTSClientName = 10 };

static const char *states[] = { "Active", "Connected", "ConnectQuery", "Shadow", "Disconnected",
                                "Idle", "Listen", "Reset", "Down", "Init" };

typedef struct { int id; char station[256], state[64], user[256], client[256]; } session;

/* Reads the whole file; NULL when it cannot be read. */
static char *read_file(const char *path)
{
    FILE *f = fopen(path, "rb");
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    char *text = malloc(n + 1);
    text[fread(text, 1, n, f)] = 0;
    fclose(f);
    return text;
}

/* Copies the next comma-separated field of *p, trimmed, into out. */
static void field(char **p, char *out, size_t size)
{
    char *s = *p, *end = strchr(s, ',');
    if (!end) end = s + strlen(s);
    *p = *end ? end + 1 : end;
    while (s < end && (*s == ' ' || *s == '\t')) s++;
    while (end > s && (end[-1] == ' ' || end[-1] == '\t' || end[-1] == '\r')) end--;
    size_t n = (size_t)(end - s) < size - 1 ? (size_t)(end - s) : size - 1;
    memcpy(out, s, n);
    out[n] = 0;
}

/* Parses one line; 0 for a blank line. */
static int parse(const char *line, session *s)
{
    char buf[2048], id[32], *p = buf;
    snprintf(buf, sizeof buf, "%s", line);
    field(&p, id, sizeof id);
    if (!*id) return 0;
    s->id = atoi(id);
    field(&p, s->station, sizeof s->station);
    field(&p, s->state, sizeof s->state);
    field(&p, s->user, sizeof s->user);
    field(&p, s->client, sizeof s->client);
    return 1;
}

/* The sessions of the server's file, malloc'd; -1 when it cannot be read. */
static int read_sessions(const char *path, session **out)
{
    char *text = read_file(path), *line, *save;
    int n = 0;
    if (!text) return -1;
    *out = NULL;
    for (line = strtok_r(text, "\n", &save); line; line = strtok_r(NULL, "\n", &save)) {
        *out = realloc(*out, (n + 1) * sizeof(session));
        n += parse(line, &(*out)[n]);
    }
    free(text);
    return n;
}

void *WTSOpenServer(const char *name)
{
    const char *dir = getenv("WTS_SESSIONS_DIR");
    char path[4096];
    FILE *f;
    if (!dir || !name || !*name) return NULL;
    snprintf(path, sizeof path, "%s/%s", dir, name);
    if (!(f = fopen(path, "rb"))) return NULL;
    fclose(f);
    return strdup(path);
}

int WTSCloseServer(void *server)
{
    free(server);
    return 1;
}

void WTSFreeMemory(void *memory)
{
    free(memory);
}

/* One block: the array, then the station names it points to; WTSFreeMemory frees it whole. */
int WTSEnumerateSessions(void *server, int reserved, int version, WTS_SESSION_INFO **info, int *count)
{
    session *s;
    int n, i, j;
    size_t size;
    if (!server || (n = read_sessions(server, &s)) < 0) return 0;
    size = n * sizeof(WTS_SESSION_INFO);
    for (i = 0; i < n; i++) size += strlen(s[i].station) + 1;
    WTS_SESSION_INFO *list = malloc(size ? size : 1);
    char *names = (char *)(list + n);
    for (i = 0; i < n; i++) {
        list[i].SessionId = s[i].id;
        list[i].State = atoi(s[i].state);
        for (j = 0; j < 10; j++)
            if (!strcasecmp(s[i].state, states[j])) list[i].State = j;
        list[i].pWinStationName = strcpy(names, s[i].station);
        names += strlen(names) + 1;
    }
    free(s);
    *info = list;
    *count = n;
    return 1;
}

/* The string is malloc'd; the caller frees it with WTSFreeMemory. */
int WTSQuerySessionInformation(void *server, int id, int infoClass, char **buffer, int *bytes)
{
    session *s;
    int n, i, found = 0;
    if (!server || (infoClass != WTSUserName && infoClass != WTSClientName)) return 0;
    if ((n = read_sessions(server, &s)) < 0) return 0;
    for (i = 0; i < n && !found; i++) {
        if (s[i].id != id) continue;
        *buffer = strdup(infoClass == WTSUserName ? s[i].user : s[i].client);
        *bytes = (int)strlen(*buffer) + 1;
        found = 1;
    }
    free(s);
    return found;
}

int WTSLogoffSession(void *server, int id, int wait)
{
    char *text, *line, *next;
    session s;
    int found = 0;
    FILE *f;
    if (!server || !(text = read_file(server))) return 0;
    if (!(f = fopen(server, "wb"))) { free(text); return 0; }
    for (line = text; *line; line = next) {
        next = strchr(line, '\n');
        next = next ? next + 1 : line + strlen(line);
        char *copy = strndup(line, next - line);
        copy[strcspn(copy, "\n")] = 0;
        if (parse(copy, &s) && s.id == id) found = 1;
        else fwrite(line, 1, next - line, f);
        free(copy);
    }
    fclose(f);
    free(text);
    return found;
}
