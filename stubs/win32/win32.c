/*
 * Stand-in for the Windows DLLs that the program calls (kernel32, shell32/Shell32, shlwapi),
 * which can't be had on Linux. Built into libkernel32.so, with libshell32.so, libShell32.so and
 * libshlwapi.so as links to it; Mono finds them through LD_LIBRARY_PATH.
 * Only the functions the program's jobs reach, with Windows' contract and Linux underneath:
 * strings are UTF-8 (how Mono marshals CharSet.Auto/Ansi on Linux), buffer sizes in bytes,
 * paths come in with '\' or '/' and go out with '\', handles are small numbers from the table
 * below and -1 is failure.
 */
#define _GNU_SOURCE
#include <dirent.h>
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <fnmatch.h>
#include <limits.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/statvfs.h>
#include <time.h>
#include <unistd.h>

typedef intptr_t HANDLE;
#define INVALID_HANDLE ((HANDLE)-1)
#define INVALID_FILE_ATTRIBUTES 0xFFFFFFFFu
#define FILE_ATTRIBUTE_READONLY 0x1u
#define FILE_ATTRIBUTE_DIRECTORY 0x10u
#define FILE_ATTRIBUTE_ARCHIVE 0x20u
#define GENERIC_WRITE 0x40000000u
#define EPOCH_DIFF 11644473600LL /* seconds from 1601-01-01 to 1970-01-01 */

#pragma pack(push, 4)
typedef struct {
    uint32_t dwFileAttributes;
    uint64_t ftCreationTime, ftLastAccessTime, ftLastWriteTime;
    uint32_t nFileSizeHigh, nFileSizeLow, dwReserved0, dwReserved1;
    char cFileName[260];
    char cAlternateFileName[14];
} WIN32_FIND_DATA;
typedef struct {
    uint32_t dwFileAttributes;
    uint64_t ftCreationTime, ftLastAccessTime, ftLastWriteTime;
    uint32_t dwVolumeSerialNumber, nFileSizeHigh, nFileSizeLow, nNumberOfLinks;
    uint32_t nFileIndexHigh, nFileIndexLow;
} BY_HANDLE_FILE_INFORMATION;
#pragma pack(pop)

/* handle table: an open folder search (its folder and pattern) or an open file (its path) */
#define MAX_HANDLES 256
static struct { int used; DIR *dir; char path[PATH_MAX]; char pattern[NAME_MAX + 1]; int fd; } table[MAX_HANDLES];

static HANDLE handle_new(void)
{
    for (int i = 1; i < MAX_HANDLES; i++)
        if (!table[i].used) { memset(&table[i], 0, sizeof table[i]); table[i].used = 1; table[i].fd = -1; return i; }
    return INVALID_HANDLE;
}

static int handle_ok(HANDLE h) { return h > 0 && h < MAX_HANDLES && table[h].used; }

/* Windows form in, Linux form out: '\' becomes '/' */
static char *unix_path(const char *path)
{
    char *p = strdup(path ? path : "");
    for (char *c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

static uint64_t to_filetime(struct timespec t)
{
    return (uint64_t)((int64_t)t.tv_sec + EPOCH_DIFF) * 10000000u + (uint64_t)t.tv_nsec / 100u;
}

static struct timespec from_filetime(uint64_t ft)
{
    struct timespec t = { (time_t)((int64_t)(ft / 10000000u) - EPOCH_DIFF), (long)(ft % 10000000u) * 100 };
    return t;
}

static uint32_t attributes(const char *upath, const struct stat *st)
{
    uint32_t a = S_ISDIR(st->st_mode) ? FILE_ATTRIBUTE_DIRECTORY : FILE_ATTRIBUTE_ARCHIVE;
    if (access(upath, W_OK) != 0) a |= FILE_ATTRIBUTE_READONLY;
    return a;
}

/* ---------------------------------------------------------------- kernel32 */

HANDLE GetModuleHandle(const char *name)
{
    return (name && strncasecmp(name, "kernel32", 8) == 0) ? 1 : 0;
}

/* only the stand-in's own exports: the Wow64 functions are not among them */
void *GetProcAddress(HANDLE module, const char *name)
{
    Dl_info self, found;
    void *lib, *sym;
    if (!module || !name || !dladdr((void *)GetProcAddress, &self)) return NULL;
    lib = dlopen(self.dli_fname, RTLD_LAZY | RTLD_NOLOAD);
    sym = lib ? dlsym(lib, name) : NULL;
    if (lib) dlclose(lib);
    if (!sym || !dladdr(sym, &found) || found.dli_fbase != self.dli_fbase) return NULL;
    return sym;
}

uint32_t GetFileAttributes(const char *path)
{
    struct stat st;
    char *p = unix_path(path);
    uint32_t a = stat(p, &st) == 0 ? attributes(p, &st) : INVALID_FILE_ATTRIBUTES;
    free(p);
    return a;
}

static void fill_find_data(HANDLE h, const char *name, WIN32_FIND_DATA *fd)
{
    char full[PATH_MAX];
    struct stat st;
    memset(fd, 0, sizeof *fd);
    snprintf(fd->cFileName, sizeof fd->cFileName, "%s", name);
    snprintf(full, sizeof full, "%s/%s", table[h].path, name);
    if (lstat(full, &st) != 0) return;
    fd->dwFileAttributes = S_ISLNK(st.st_mode) ? FILE_ATTRIBUTE_ARCHIVE : attributes(full, &st);
    fd->ftCreationTime = to_filetime(st.st_ctim);
    fd->ftLastAccessTime = to_filetime(st.st_atim);
    fd->ftLastWriteTime = to_filetime(st.st_mtim);
    fd->nFileSizeHigh = (uint32_t)((uint64_t)st.st_size >> 32);
    fd->nFileSizeLow = (uint32_t)st.st_size;
}

int FindNextFile(HANDLE h, WIN32_FIND_DATA *fd)
{
    struct dirent *e;
    if (!handle_ok(h) || !table[h].dir) return 0;
    while ((e = readdir(table[h].dir)) != NULL) {
        if (fnmatch(table[h].pattern, e->d_name, 0) == 0) { fill_find_data(h, e->d_name, fd); return 1; }
    }
    return 0;
}

int FindClose(HANDLE h)
{
    if (!handle_ok(h)) return 0;
    if (table[h].dir) closedir(table[h].dir);
    table[h].used = 0;
    return 1;
}

/* "folder\*" patterns: the folder is opened, the last part is matched with fnmatch */
HANDLE FindFirstFile(const char *pattern, WIN32_FIND_DATA *fd)
{
    char *p = unix_path(pattern), *slash = strrchr(p, '/');
    HANDLE h = handle_new();
    if (h == INVALID_HANDLE) { free(p); return h; }
    if (slash) { *slash = 0; snprintf(table[h].path, PATH_MAX, "%s", slash == p ? "/" : p); snprintf(table[h].pattern, NAME_MAX + 1, "%s", slash + 1); }
    else { snprintf(table[h].path, PATH_MAX, "."); snprintf(table[h].pattern, NAME_MAX + 1, "%s", p); }
    free(p);
    table[h].dir = opendir(table[h].path);
    if (!table[h].dir || !FindNextFile(h, fd)) { FindClose(h); return INVALID_HANDLE; }
    return h;
}

/* the local offset of that instant */
int FileTimeToLocalFileTime(const uint64_t *ft, uint64_t *local)
{
    struct tm tm;
    time_t t;
    if (!ft || !local) return 0;
    t = (time_t)((int64_t)(*ft / 10000000u) - EPOCH_DIFF);
    if (!localtime_r(&t, &tm)) return 0;
    *local = *ft + (uint64_t)((int64_t)tm.tm_gmtoff * 10000000);
    return 1;
}

/* no 8.3 names here: an existing path comes back as it is, in '\' form */
static uint32_t same_path(const char *in, char *out, uint32_t size)
{
    struct stat st;
    char *p = unix_path(in);
    size_t n = strlen(p);
    int exists = n > 0 && lstat(p, &st) == 0;
    free(p);
    if (!exists) return 0;
    if (!out || n + 1 > size) return (uint32_t)(n + 1);
    for (size_t i = 0; i <= n; i++) out[i] = in[i] == '/' ? '\\' : in[i];
    return (uint32_t)n;
}

uint32_t GetLongPathName(const char *in, char *out, uint32_t size) { return same_path(in, out, size); }
uint32_t GetShortPathName(const char *in, char *out, uint32_t size) { return same_path(in, out, size); }

HANDLE CreateFile(const char *path, uint32_t access_, uint32_t share, uint32_t security, uint32_t disposition, uint32_t flags, HANDLE templ)
{
    struct stat st;
    char *p = unix_path(path);
    int fd = -1;
    HANDLE h;
    (void)share; (void)security; (void)disposition; (void)flags; (void)templ;
    if (stat(p, &st) == 0)
        fd = open(p, S_ISDIR(st.st_mode) ? O_RDONLY | O_DIRECTORY : (access_ & GENERIC_WRITE) ? O_WRONLY : O_RDONLY);
    if (fd < 0) { free(p); return INVALID_HANDLE; }
    h = handle_new();
    if (h == INVALID_HANDLE) close(fd);
    else { table[h].fd = fd; snprintf(table[h].path, PATH_MAX, "%s", p); }
    free(p);
    return h;
}

int GetFileInformationByHandle(HANDLE h, BY_HANDLE_FILE_INFORMATION *info)
{
    struct stat st;
    if (!handle_ok(h) || table[h].fd < 0 || fstat(table[h].fd, &st) != 0) return 0;
    memset(info, 0, sizeof *info);
    info->dwFileAttributes = attributes(table[h].path, &st);
    info->ftCreationTime = to_filetime(st.st_ctim);
    info->ftLastAccessTime = to_filetime(st.st_atim);
    info->ftLastWriteTime = to_filetime(st.st_mtim);
    info->dwVolumeSerialNumber = (uint32_t)st.st_dev;
    info->nFileSizeHigh = (uint32_t)((uint64_t)st.st_size >> 32);
    info->nFileSizeLow = (uint32_t)st.st_size;
    info->nNumberOfLinks = (uint32_t)st.st_nlink;
    info->nFileIndexHigh = (uint32_t)((uint64_t)st.st_ino >> 32);
    info->nFileIndexLow = (uint32_t)st.st_ino;
    return 1;
}

/* a zero time leaves that time alone; Linux has no settable creation time */
int SetFileTime(HANDLE h, const uint64_t *creation, const uint64_t *access_, const uint64_t *write)
{
    struct timespec t[2] = { { 0, UTIME_OMIT }, { 0, UTIME_OMIT } };
    (void)creation;
    if (!handle_ok(h) || table[h].fd < 0) return 0;
    if (access_ && *access_) t[0] = from_filetime(*access_);
    if (write && *write) t[1] = from_filetime(*write);
    return futimens(table[h].fd, t) == 0;
}

int CloseHandle(HANDLE h)
{
    if (!handle_ok(h)) return 0;
    if (table[h].fd >= 0) close(table[h].fd);
    table[h].used = 0;
    return 1;
}

int GetDiskFreeSpaceEx(const char *folder, int64_t *available, int64_t *total, int64_t *free_)
{
    struct statvfs vfs;
    char *p = unix_path(folder && *folder ? folder : ".");
    int ok = statvfs(p, &vfs) == 0;
    free(p);
    if (!ok) return 0;
    if (available) *available = (int64_t)vfs.f_bavail * (int64_t)vfs.f_frsize;
    if (total) *total = (int64_t)vfs.f_blocks * (int64_t)vfs.f_frsize;
    if (free_) *free_ = (int64_t)vfs.f_bfree * (int64_t)vfs.f_frsize;
    return 1;
}

int CreateDirectory(const char *path, void *security)
{
    char *p = unix_path(path);
    int ok = mkdir(p, 0777) == 0;
    (void)security;
    free(p);
    return ok;
}

int CopyFile(const char *from, const char *to, int fail_if_exists)
{
    char *src = unix_path(from), *dst = unix_path(to), buf[65536];
    struct stat st;
    int in = -1, out = -1, ok = 0;
    ssize_t n = 0;
    in = open(src, O_RDONLY);
    if (in >= 0 && fstat(in, &st) == 0 && !S_ISDIR(st.st_mode))
        out = open(dst, O_WRONLY | O_CREAT | O_TRUNC | (fail_if_exists ? O_EXCL : 0), st.st_mode & 0777);
    if (out >= 0) {
        while ((n = read(in, buf, sizeof buf)) > 0)
            if (write(out, buf, (size_t)n) != n) { n = -1; break; }
        if (n == 0) {
            struct timespec t[2] = { st.st_atim, st.st_mtim };
            ok = futimens(out, t) == 0;
        }
        close(out);
        if (!ok) unlink(dst);
    }
    if (in >= 0) close(in);
    free(src);
    free(dst);
    return ok;
}

int DeleteFile(const char *path)
{
    char *p = unix_path(path);
    int ok = unlink(p) == 0;
    free(p);
    return ok;
}

/* ---------------------------------------------------------------- shell32 */

/* no Windows special folders exist here */
int SHGetSpecialFolderLocation(void *owner, int folder, void **idlist)
{
    (void)owner; (void)folder;
    if (idlist) *idlist = NULL;
    return (int)0x80004005; /* E_FAIL */
}

/* ---------------------------------------------------------------- shlwapi */

/* Windows rules: "\a\b" -> "\", "X:\a" -> "X:\", "\\server\share\a" -> "\\server\share" */
int PathStripToRoot(char *path)
{
    if (!path || !*path) return 0;
    if (path[0] == '\\' && path[1] == '\\') {
        char *share = strchr(path + 2, '\\');
        if (share) { char *end = strchr(share + 1, '\\'); if (end) *end = 0; }
        return 1;
    }
    if (path[0] == '\\') { path[1] = 0; return 1; }
    if (path[0] && path[1] == ':') { if (path[2] == '\\') path[3] = 0; else path[2] = 0; return 1; }
    return 0;
}

int PathIsDirectory(const char *path)
{
    uint32_t a = GetFileAttributes(path);
    return a != INVALID_FILE_ATTRIBUTES && (a & FILE_ATTRIBUTE_DIRECTORY) ? (int)FILE_ATTRIBUTE_DIRECTORY : 0;
}

int PathFileExists(const char *path)
{
    return GetFileAttributes(path) != INVALID_FILE_ATTRIBUTES;
}
