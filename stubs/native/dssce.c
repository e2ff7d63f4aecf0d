/* Stand-in for the native library dssce of Dallerex.DesktopSqlCe.dll: the licence object, the
   pipe handle and the database handle, as far as the library reaches them. The licence stays in
   force: no user and key make a valid licence here, so a pipe never opens (PipeStatus
   InvalidLicense) and nothing behind it (database, commands, rowsets) is reached. */
#include <stdint.h>
#include <stdlib.h>

#define PIPE_OK 0
#define PIPE_INVALID_LICENSE (-1)
#define PIPE_START_FAILED (-7)

struct licence { int valid; };
struct pipe { int open; };
struct db { int open; };

void *LicenseNew(const uint16_t *user, const uint16_t *key)
{
    (void)user; (void)key;
    /* No key check can be had here, so no user and key are valid. */
    return calloc(1, sizeof(struct licence));
}

void LicenseDelete(struct licence *lic)
{
    free(lic);
}

int LicenseIsValid(struct licence *lic)
{
    return lic != NULL && lic->valid;
}

void *PipeNew(void)
{
    return calloc(1, sizeof(struct pipe));
}

int PipeIsOpen(struct pipe *p)
{
    return p != NULL && p->open;
}

/* mode: 0 RAPI, 1 local, 2 socket to ip:port. Every way needs a valid licence first. */
int PipeOpen(struct pipe *p, struct licence *lic, int mode, const uint16_t *ip, int port)
{
    (void)p; (void)mode; (void)ip; (void)port;
    if (!LicenseIsValid(lic))
        return PIPE_INVALID_LICENSE;
    /* No device-side agent stands in here. */
    return PIPE_START_FAILED;
}

void *SqlCeDbNew(void)
{
    return calloc(1, sizeof(struct db));
}

void SqlCeDbDelete(struct db *d)
{
    free(d);
}

int SqlCeDbIsOpen(struct db *d)
{
    return d != NULL && d->open;
}
