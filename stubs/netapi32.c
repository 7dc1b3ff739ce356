/* Stands in for the Windows netapi32 browse-service calls NetServerEnum (level 101) and
   NetApiBufferFree: the browse list holds this machine alone, named "localhost" (the name by which
   it reaches its own servers), with its host name as the comment and its version from uname.
   Strings are UTF-16, as on Windows. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>
#include <sys/utsname.h>

typedef struct {
    uint32_t platform_id;
    uint16_t *name;
    uint32_t version_major;
    uint32_t version_minor;
    uint32_t type;
    uint16_t *comment;
} SERVER_INFO_101;

#define ERROR_INVALID_LEVEL 124
#define ERROR_NOT_ENOUGH_MEMORY 8
#define PLATFORM_ID_NT 500
#define SV_TYPE_SERVER_UNIX 0x00000800

static uint16_t *widen(const char *s, uint16_t *out)
{
    size_t i = 0;
    for (; s[i]; i++) out[i] = (unsigned char)s[i];
    out[i] = 0;
    return out + i + 1;
}

uint32_t NetServerEnum(const uint16_t *servername, uint32_t level, uint8_t **bufptr, uint32_t prefmaxlen,
                       uint32_t *entriesread, uint32_t *totalentries, uint32_t servertype,
                       const uint16_t *domain, uint32_t *resume_handle)
{
    char host[256] = "";
    struct utsname u;
    unsigned major = 0, minor = 0;
    SERVER_INFO_101 *info;

    *bufptr = NULL;
    *entriesread = *totalentries = 0;
    if (level != 101) return ERROR_INVALID_LEVEL;
    gethostname(host, sizeof host - 1);
    memset(&u, 0, sizeof u);
    uname(&u);
    sscanf(u.release, "%u.%u", &major, &minor);

    info = malloc(sizeof *info + 2 * (strlen("localhost") + strlen(host) + 2));
    if (!info) return ERROR_NOT_ENOUGH_MEMORY;
    info->platform_id = PLATFORM_ID_NT;
    info->name = (uint16_t *)(info + 1);
    info->comment = widen("localhost", info->name);
    widen(host, info->comment);
    info->version_major = major;
    info->version_minor = minor;
    info->type = SV_TYPE_SERVER_UNIX;
    *bufptr = (uint8_t *)info;
    *entriesread = *totalentries = 1;
    return 0;
}

uint32_t NetApiBufferFree(void *buffer)
{
    free(buffer);
    return 0;
}
