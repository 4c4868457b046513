/* Stand-in for the Windows wininet library, which is not to be had here: the functions the help
 * API declares, doing the real work through libcurl (which follows http_proxy and no_proxy).
 * Handles are small numbers into a table, since the callers keep them in 32-bit integers. */
#include <curl/curl.h>
#include <ifaddrs.h>
#include <net/if.h>
#include <stdint.h>
#include <stdlib.h>

#define INTERNET_CONNECTION_LAN 2
#define INTERNET_CONNECTION_PROXY 4
#define HTTP_QUERY_STATUS_CODE 19
#define HTTP_QUERY_FLAG_NUMBER 0x20000000
#define HANDLES 64

static struct { int used; long status; } handles[HANDLES];

/* Connected through a network interface that is up (other than loopback) or through a proxy. */
int32_t InternetGetConnectedState(int32_t *flags, int32_t reserved)
{
    struct ifaddrs *list, *a;
    *flags = 0;
    if (getifaddrs(&list) == 0) {
        for (a = list; a; a = a->ifa_next)
            if (a->ifa_addr && (a->ifa_flags & IFF_UP) && !(a->ifa_flags & IFF_LOOPBACK))
                *flags |= INTERNET_CONNECTION_LAN;
        freeifaddrs(list);
    }
    if (getenv("http_proxy") || getenv("HTTP_PROXY")) *flags |= INTERNET_CONNECTION_PROXY;
    return *flags != 0;
}

static int32_t new_handle(long status)
{
    for (int i = 1; i < HANDLES; i++)
        if (!handles[i].used) {
            handles[i].used = 1;
            handles[i].status = status;
            return i;
        }
    return 0;
}

int32_t InternetOpen(const char *agent, int32_t access, const char *proxy, const char *bypass, int32_t flags)
{
    curl_global_init(CURL_GLOBAL_DEFAULT);
    return new_handle(0);
}

static size_t discard(char *data, size_t size, size_t count, void *user) { return size * count; }

/* Fetches the URL (following redirects, as wininet does) and keeps its HTTP status. */
int32_t InternetOpenUrl(int32_t hInternet, const char *url, const char *headers, int32_t length, int32_t flags, int32_t context)
{
    long status = 0;
    if (hInternet <= 0 || hInternet >= HANDLES || !handles[hInternet].used || !url) return 0;
    CURL *curl = curl_easy_init();
    if (!curl) return 0;
    curl_easy_setopt(curl, CURLOPT_URL, url);
    curl_easy_setopt(curl, CURLOPT_FOLLOWLOCATION, 1L);
    curl_easy_setopt(curl, CURLOPT_TIMEOUT, 15L);
    curl_easy_setopt(curl, CURLOPT_NOSIGNAL, 1L);
    curl_easy_setopt(curl, CURLOPT_WRITEFUNCTION, discard);
    CURLcode rc = curl_easy_perform(curl);
    if (rc == CURLE_OK) curl_easy_getinfo(curl, CURLINFO_RESPONSE_CODE, &status);
    curl_easy_cleanup(curl);
    return rc == CURLE_OK ? new_handle(status) : 0;
}

int32_t HttpQueryInfo(int32_t hRequest, int32_t level, int32_t *data, int32_t *length, int32_t *index)
{
    if (hRequest <= 0 || hRequest >= HANDLES || !handles[hRequest].used) return 0;
    if ((level & 0xFFFF) != HTTP_QUERY_STATUS_CODE || !(level & HTTP_QUERY_FLAG_NUMBER) || *length < 4) return 0;
    *data = (int32_t)handles[hRequest].status;
    *length = 4;
    return 1;
}

int32_t InternetCloseHandle(int32_t handle)
{
    if (handle <= 0 || handle >= HANDLES || !handles[handle].used) return 0;
    handles[handle].used = 0;
    return 1;
}
