/*
 * Stand-in for the Windows host that telvivik calls: the user32, kernel32, wininet and gdi32
 * functions it declares, mapped to this library by <dllmap> in telvivik.exe.config. Preloaded
 * (LD_PRELOAD), it also turns the program's Windows paths ("dir\pic\x.jpg") into Unix paths for
 * the native file opens of libgdiplus, which MONO_IOMAP does not reach, and for the program path
 * the runtime is given when the updater starts "dir\telvivik.exe" (the runtime takes the
 * program's folder and its .config from it); that program runs under its own name.
 *
 * - LoadCursorFromFileA: no animated cursors here; returns no handle, so the default cursor shows.
 * - GetDC: there is no screen device context; returns none.
 * - SetProcessWorkingSetSize: trimming the working set is left to the system; succeeds.
 * - InternetCheckConnectionA: really connects, to the proxy that http_proxy names, else to the
 *   address's own host, and answers whether that succeeded.
 * - SystemParametersInfoA(SPI_SETDESKWALLPAPER): the desktop takes the new picture; it is
 *   reported on the error stream.
 * - gdi32 (CreateCompatibleDC, SelectObject, BitBlt, DeleteDC, DeleteObject, SetStretchBltMode):
 *   no device contexts to draw on here; they succeed without drawing.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <netdb.h>
#include <poll.h>
#include <fcntl.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>
#include <sys/socket.h>

void *LoadCursorFromFileA(const char *file) { (void)file; return NULL; }
void *GetDC(int hwnd) { (void)hwnd; return NULL; }
int SetProcessWorkingSetSize(void *proc, int min, int max) { (void)proc; (void)min; (void)max; return 1; }

/* "http://host:port/path" -> host and port (80 when none) */
static void host_port(const char *url, char *host, size_t n, char *port) {
    const char *p = strstr(url, "://");
    p = p ? p + 3 : url;
    size_t len = strcspn(p, ":/");
    if (len >= n) len = n - 1;
    memcpy(host, p, len);
    host[len] = 0;
    strcpy(port, "80");
    if (p[len] == ':') snprintf(port, 8, "%d", atoi(p + len + 1));
}

int InternetCheckConnectionA(const char *url, int flags, int reserved) {
    (void)flags; (void)reserved;
    char host[256], port[8];
    const char *proxy = getenv("http_proxy");
    host_port(proxy && *proxy ? proxy : url, host, sizeof host, port);
    struct addrinfo hints = {0}, *res;
    hints.ai_socktype = SOCK_STREAM;
    if (getaddrinfo(host, port, &hints, &res) != 0) return 0;
    int ok = 0;
    for (struct addrinfo *a = res; a && !ok; a = a->ai_next) {
        int s = socket(a->ai_family, a->ai_socktype, a->ai_protocol);
        if (s < 0) continue;
        fcntl(s, F_SETFL, O_NONBLOCK);
        if (connect(s, a->ai_addr, a->ai_addrlen) == 0) ok = 1;
        else {
            struct pollfd pf = { s, POLLOUT, 0 };
            int err = 0;
            socklen_t el = sizeof err;
            if (poll(&pf, 1, 3000) == 1 && getsockopt(s, SOL_SOCKET, SO_ERROR, &err, &el) == 0 && err == 0) ok = 1;
        }
        close(s);
    }
    freeaddrinfo(res);
    return ok;
}

int SystemParametersInfoA(int action, int param, const char *pv, int winini) {
    (void)param; (void)winini;
    if (action != 20 || pv == NULL) return 0;
    fprintf(stderr, "desktop: wallpaper set to %s\n", pv);
    return 1;
}

static int dc_count;
void *CreateCompatibleDC(void *hdc) { (void)hdc; return (void *)(long)++dc_count; }
void *SelectObject(void *hdc, void *obj) { (void)hdc; (void)obj; return NULL; }
int BitBlt(void *d, int x, int y, int w, int h, void *s, int sx, int sy, int rop) {
    (void)d; (void)x; (void)y; (void)w; (void)h; (void)s; (void)sx; (void)sy; (void)rop;
    return 1;
}
int DeleteDC(void *hdc) { (void)hdc; return 1; }
int DeleteObject(void *obj) { (void)obj; return 1; }
int SetStretchBltMode(void *hdc, int mode) { (void)hdc; (void)mode; return 1; }

/* Native opens of Windows paths: "\" becomes "/". */
static const char *unix_path(const char *path, char *buf, size_t n) {
    if (path == NULL || strchr(path, '\\') == NULL || strlen(path) >= n) return path;
    for (size_t i = 0;; i++) {
        buf[i] = path[i] == '\\' ? '/' : path[i];
        if (!path[i]) break;
    }
    return buf;
}

FILE *fopen(const char *path, const char *mode) {
    static FILE *(*real)(const char *, const char *);
    if (!real) real = dlsym(RTLD_NEXT, "fopen");
    char buf[4096];
    return real(unix_path(path, buf, sizeof buf), mode);
}

FILE *fopen64(const char *path, const char *mode) {
    static FILE *(*real)(const char *, const char *);
    if (!real) real = dlsym(RTLD_NEXT, "fopen64");
    char buf[4096];
    return real(unix_path(path, buf, sizeof buf), mode);
}

/* "dir/x.exe" -> "dir/x", a copy of the runtime "file" (made when missing): Mono names a process
   after the file it runs from, so the program gets its own name, as stubs/run.sh gives it. */
static const char *own_runtime(const char *file, const char *exe, char *buf, size_t n) {
    size_t len = strlen(exe);
    if (len < 5 || len >= n || strcasecmp(exe + len - 4, ".exe") != 0) return file;
    snprintf(buf, n, "%.*s", (int)(len - 4), exe);
    if (access(buf, X_OK) == 0) return buf;
    int in = open(file, O_RDONLY), out = open(buf, O_WRONLY | O_CREAT | O_EXCL, 0755);
    char data[65536];
    ssize_t got;
    while (in >= 0 && out >= 0 && (got = read(in, data, sizeof data)) > 0) write(out, data, got);
    if (in >= 0) close(in);
    if (out >= 0) close(out);
    return access(buf, X_OK) == 0 ? buf : file;
}

/* A program started with a Windows path: the path arguments that name a file become Unix paths,
   and a .NET program runs under its own name. */
int execve(const char *file, char *const argv[], char *const envp[]) {
    static int (*real)(const char *, char *const[], char *const[]);
    if (!real) real = dlsym(RTLD_NEXT, "execve");
    int n = 0;
    while (argv[n]) n++;
    char **args = calloc(n + 1, sizeof *args), buf[4096], own[4096];
    for (int i = 0; i < n; i++) {
        const char *p = unix_path(argv[i], buf, sizeof buf);
        args[i] = p != argv[i] && access(p, F_OK) == 0 ? strdup(p) : argv[i];
    }
    if (n == 2 && strcmp(argv[0], file) == 0 && access(args[1], F_OK) == 0) {
        file = own_runtime(file, args[1], own, sizeof own);
        if (args[0] != argv[0]) free(args[0]);
        args[0] = strdup(file);
    }
    int r = real(file, args, envp);
    for (int i = 0; i < n; i++)
        if (args[i] != argv[i]) free(args[i]);
    free(args);
    return r;
}
