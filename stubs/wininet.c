/* Stand-in for wininet.dll's URL cache calls, which Mono on Linux loads as libwininet.so for
 * DllImport("wininet.dll") and Declare ... Lib "wininet".
 *
 * The cache is a text file, $HOME/.wininet/urlcache.txt, one entry a line, its fields split by tabs:
 *   URL <tab> local file <tab> hits <tab> last access <tab> expiry [<tab> cache group]
 * The URL is e.g. "Visited: user@http://host/page" or "Cookie:user@host/"; the times are UTC,
 * "YYYY-MM-DD HH:MM:SS"; the group is a number, 0 or left out for none.
 * Each call answers with the Win32 error code in errno, which Mono hands to GetLastWin32Error. */
#define _GNU_SOURCE
#include <errno.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

#define ERROR_FILE_NOT_FOUND 2
#define ERROR_INVALID_HANDLE 6
#define ERROR_INSUFFICIENT_BUFFER 122
#define ERROR_NO_MORE_ITEMS 259
#define NORMAL_CACHE_ENTRY 0x00000001
#define COOKIE_CACHE_ENTRY 0x00100000
#define URLHISTORY_CACHE_ENTRY 0x00200000
#define CACHEGROUP_FLAG_FLUSHURL_ONDELETE 0x2

typedef int BOOL;
typedef uint32_t DWORD;
typedef int64_t GROUPID;
typedef struct { DWORD dwLowDateTime, dwHighDateTime; } FILETIME;
typedef struct {
    DWORD dwStructSize;
    char *lpszSourceUrlName;
    char *lpszLocalFileName;
    DWORD CacheEntryType, dwUseCount, dwHitRate, dwSizeLow, dwSizeHigh;
    FILETIME LastModifiedTime, ExpireTime, LastAccessTime, LastSyncTime;
    char *lpHeaderInfo;
    DWORD dwHeaderInfoSize;
    char *lpszFileExtension;
    union { DWORD dwReserved; DWORD dwExemptDelta; };
} INTERNET_CACHE_ENTRY_INFOA;

enum { URL, LOCAL_FILE, HITS, ACCESS, EXPIRE, GROUP, FIELDS };
typedef struct { char *line, *f[FIELDS]; int gone; } entry;

/* An open enumeration: the entries or groups as they stood at its start, and how far it got. */
typedef struct { entry *entries; GROUPID *groups; int count, pos; } finder;

static const char *cache_path(void)
{
    static char path[4096];
    snprintf(path, sizeof path, "%s/.wininet/urlcache.txt", getenv("HOME") ? getenv("HOME") : ".");
    return path;
}

/* Reads every entry of the cache file; a missing file is an empty cache. */
static int load(entry **out)
{
    FILE *fp = fopen(cache_path(), "r");
    char text[8192];
    int count = 0, cap = 0;
    *out = NULL;
    if (!fp)
        return 0;
    while (fgets(text, sizeof text, fp)) {
        text[strcspn(text, "\r\n")] = 0;
        if (!*text)
            continue;
        if (count == cap)
            *out = realloc(*out, (cap = cap * 2 + 16) * sizeof(entry));
        entry *e = &(*out)[count++];
        char *rest = e->line = strdup(text);
        for (int i = 0; i < FIELDS; i++)
            e->f[i] = rest ? strsep(&rest, "\t") : "";
        e->gone = 0;
    }
    fclose(fp);
    return count;
}

static void free_entries(entry *entries, int count)
{
    for (int i = 0; i < count; i++)
        free(entries[i].line);
    free(entries);
}

/* Writes the entries back, leaving out those that are gone. */
static void save(const entry *entries, int count)
{
    char tmp[4200];
    snprintf(tmp, sizeof tmp, "%s.tmp", cache_path());
    FILE *fp = fopen(tmp, "w");
    if (!fp)
        return;
    for (int i = 0; i < count; i++) {
        const entry *e = &entries[i];
        if (e->gone)
            continue;
        fprintf(fp, "%s\t%s\t%s\t%s\t%s", e->f[URL], e->f[LOCAL_FILE], e->f[HITS], e->f[ACCESS], e->f[EXPIRE]);
        if (atoll(e->f[GROUP]))
            fprintf(fp, "\t%s", e->f[GROUP]);
        fputc('\n', fp);
    }
    fclose(fp);
    rename(tmp, cache_path());
}

/* Drops an entry and its local file. */
static void forget(entry *e)
{
    if (*e->f[LOCAL_FILE])
        unlink(e->f[LOCAL_FILE]);
    e->gone = 1;
}

static FILETIME filetime(const char *text)
{
    struct tm tm = {0};
    FILETIME ft = {0, 0};
    if (sscanf(text, "%d-%d-%d %d:%d:%d", &tm.tm_year, &tm.tm_mon, &tm.tm_mday,
               &tm.tm_hour, &tm.tm_min, &tm.tm_sec) == 6) {
        tm.tm_year -= 1900;
        tm.tm_mon -= 1;
        /* FILETIME counts 100 ns ticks since 1601; Unix time seconds since 1970. */
        uint64_t ticks = (uint64_t)(timegm(&tm) + 11644473600LL) * 10000000ULL;
        ft.dwLowDateTime = (DWORD)ticks;
        ft.dwHighDateTime = (DWORD)(ticks >> 32);
    }
    return ft;
}

/* "visited:" and "cookie:" pick the history entries and the cookies; any other pattern, or
 * none, every entry. */
static int matches(const char *pattern, const char *url)
{
    if (pattern && (!strcasecmp(pattern, "visited:") || !strcasecmp(pattern, "cookie:")))
        return !strncasecmp(url, pattern, strlen(pattern));
    return 1;
}

/* Lays the entry out in the caller's buffer with its strings after it; when the buffer is too
 * small, FALSE with the size needed in *size. */
static BOOL fill(const entry *e, INTERNET_CACHE_ENTRY_INFOA *info, DWORD *size)
{
    size_t url = strlen(e->f[URL]) + 1, file = strlen(e->f[LOCAL_FILE]) + 1;
    DWORD needed = sizeof *info + url + file;
    struct stat st;
    if (!info || *size < needed) {
        *size = needed;
        errno = ERROR_INSUFFICIENT_BUFFER;
        return 0;
    }
    memset(info, 0, sizeof *info);
    info->dwStructSize = sizeof *info;
    info->lpszSourceUrlName = memcpy((char *)(info + 1), e->f[URL], url);
    info->lpszLocalFileName = memcpy((char *)(info + 1) + url, e->f[LOCAL_FILE], file);
    info->CacheEntryType = !strncasecmp(e->f[URL], "Cookie:", 7) ? COOKIE_CACHE_ENTRY
                         : !strncasecmp(e->f[URL], "Visited:", 8) ? URLHISTORY_CACHE_ENTRY
                         : NORMAL_CACHE_ENTRY;
    info->dwHitRate = strtoul(e->f[HITS], NULL, 10);
    if (file > 1 && !stat(e->f[LOCAL_FILE], &st)) {
        info->dwSizeLow = (DWORD)st.st_size;
        info->dwSizeHigh = (DWORD)((uint64_t)st.st_size >> 32);
    }
    info->LastAccessTime = filetime(e->f[ACCESS]);
    info->ExpireTime = filetime(e->f[EXPIRE]);
    *size = needed;
    errno = 0;
    return 1;
}

static void free_finder(finder *fd)
{
    if (fd->entries)
        free_entries(fd->entries, fd->count);
    free(fd->groups);
    free(fd);
}

void *FindFirstUrlCacheEntryA(const char *pattern, INTERNET_CACHE_ENTRY_INFOA *info, DWORD *size)
{
    finder *fd = calloc(1, sizeof *fd);
    int n = load(&fd->entries);
    for (int i = 0; i < n; i++) {
        if (matches(pattern, fd->entries[i].f[URL]))
            fd->entries[fd->count++] = fd->entries[i];
        else
            free(fd->entries[i].line);
    }
    if (!fd->count) {
        free_finder(fd);
        errno = ERROR_NO_MORE_ITEMS;
        return NULL;
    }
    if (!fill(&fd->entries[0], info, size)) {
        free_finder(fd);
        return NULL;
    }
    fd->pos = 1;
    return fd;
}

/* TRUE, with the reason in errno, when the enumeration has no handle or nothing more. */
static BOOL ended(const finder *fd)
{
    errno = !fd ? ERROR_INVALID_HANDLE : fd->pos >= fd->count ? ERROR_NO_MORE_ITEMS : 0;
    return errno != 0;
}

BOOL FindNextUrlCacheEntryA(finder *fd, INTERNET_CACHE_ENTRY_INFOA *info, DWORD *size)
{
    if (ended(fd) || !fill(&fd->entries[fd->pos], info, size))
        return 0;
    fd->pos++;
    return 1;
}

BOOL DeleteUrlCacheEntryA(const char *url)
{
    entry *all;
    int n = load(&all), found = 0;
    for (int i = 0; i < n; i++) {
        if (url && !strcmp(all[i].f[URL], url)) {
            forget(&all[i]);
            found = 1;
        }
    }
    if (found)
        save(all, n);
    free_entries(all, n);
    errno = found ? 0 : ERROR_FILE_NOT_FOUND;
    return found;
}

void *FindFirstUrlCacheGroup(DWORD flags, DWORD filter, void *condition, DWORD conditionSize,
                             GROUPID *groupId, void *reserved)
{
    entry *all;
    int n = load(&all);
    finder *fd = calloc(1, sizeof *fd);
    fd->groups = calloc(n + 1, sizeof(GROUPID));
    for (int i = 0; i < n; i++) {
        GROUPID group = atoll(all[i].f[GROUP]);
        int seen = 0;
        for (int j = 0; j < fd->count; j++)
            seen |= fd->groups[j] == group;
        if (group && !seen)
            fd->groups[fd->count++] = group;
    }
    free_entries(all, n);
    if (!fd->count) {
        free_finder(fd);
        errno = ERROR_NO_MORE_ITEMS;
        return NULL;
    }
    *groupId = fd->groups[0];
    fd->pos = 1;
    errno = 0;
    return fd;
}

BOOL FindNextUrlCacheGroup(finder *fd, GROUPID *groupId, void *reserved)
{
    if (ended(fd))
        return 0;
    *groupId = fd->groups[fd->pos++];
    return 1;
}

/* Ends an enumeration of entries or of groups. */
BOOL FindCloseUrlCache(finder *fd)
{
    if (!fd) {
        errno = ERROR_INVALID_HANDLE;
        return 0;
    }
    free_finder(fd);
    errno = 0;
    return 1;
}

/* Removes the group; its entries stay, out of any group, unless the flags ask to flush them. */
BOOL DeleteUrlCacheGroup(GROUPID groupId, DWORD flags, void *reserved)
{
    entry *all;
    int n = load(&all), found = 0;
    for (int i = 0; i < n; i++) {
        if (atoll(all[i].f[GROUP]) == groupId) {
            found = 1;
            if (flags & CACHEGROUP_FLAG_FLUSHURL_ONDELETE)
                forget(&all[i]);
            else
                all[i].f[GROUP] = "";
        }
    }
    if (found)
        save(all, n);
    free_entries(all, n);
    errno = found ? 0 : ERROR_FILE_NOT_FOUND;
    return found;
}
