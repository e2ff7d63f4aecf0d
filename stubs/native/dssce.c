/* Stand-in for the native library dssce of Dallerex.DesktopSqlCe.dll: the licence object, the
   pipe handle and the database handle, as far as the library reaches them. The licence stays in
   force: no user and key make a valid licence here, so a pipe never opens (PipeStatus
   InvalidLicense) and nothing behind it (database, commands, rowsets) is reached. */
#include <stdint.h>
#include <stdlib.h>

#define PIPE_OK 0
#define PIPE_INVALID_LICENSE (-1)
#define PIPE_START_FAILED (-7)
#define E_FAIL ((int)0x80004005)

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

/* With no pipe open, the pipe has nothing to close, send or receive. */
void PipeClose(struct pipe *p) { (void)p; }
int PipeWrite(struct pipe *p, int code, const void *data, int len) { (void)p; (void)code; (void)data; (void)len; return 0; }
int PipeWaitFor(struct pipe *p, int code, int timeout) { (void)p; (void)code; (void)timeout; return 0; }
int PipeMessageCount(struct pipe *p) { (void)p; return 0; }
int PipeMessageLength(struct pipe *p) { (void)p; return 0; }
int PipeGetMessage(struct pipe *p, uint32_t *code, void *data, int len) { (void)p; (void)data; (void)len; *code = 0; return 0; }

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

/* Every call below goes to the device through the pipe; none is open, so each fails: no database
   opens, is created or closed, no command runs and no rowset exists. */
int SqlCeDbOpen(struct pipe *p, struct db *d, const uint16_t *file, const uint16_t *pwd, int enc, const uint16_t *temp)
{ (void)p; (void)d; (void)file; (void)pwd; (void)enc; (void)temp; return 0; }
int SqlCeDbCreate(struct pipe *p, struct db *d, const uint16_t *file, const uint16_t *pwd, int enc, int overwrite, const uint16_t *temp)
{ (void)p; (void)d; (void)file; (void)pwd; (void)enc; (void)overwrite; (void)temp; return 0; }
int SqlCeDbClose(struct pipe *p, struct db *d) { (void)p; (void)d; return 0; }
int SqlCeDbGetVersion(struct db *d) { (void)d; return 0; }
int SqlCeDbTrack(struct pipe *p, struct db *d, int generation) { (void)p; (void)d; (void)generation; return 0; }
int TableSetIdentity(struct pipe *p, void *param) { (void)p; (void)param; return 0; }

void *CommandExecute(struct pipe *p, void *cmd, const uint16_t *text, int *hr, int *rows)
{ (void)p; (void)cmd; (void)text; *hr = E_FAIL; *rows = 0; return NULL; }
void *GetSchemaRowset(struct pipe *p, void *rs, int *hr) { (void)p; (void)rs; *hr = E_FAIL; return NULL; }

/* RowsetInfo starts with its HRESULT. */
void RowsetGetInfo(void *rs, int *info) { (void)rs; info[0] = E_FAIL; }
void GetColumnInfo(void *rs, void *info, int n) { (void)rs; (void)info; (void)n; }
int GetRowCount(void *rs) { (void)rs; return 0; }
void RowsetClose(struct pipe *p, void *rs) { (void)p; (void)rs; }
int SetRowData(struct pipe *p, void *rs, int row, int report) { (void)p; (void)rs; (void)row; (void)report; return 0; }
int GetRowData(struct pipe *p, void *rs, int row) { (void)p; (void)rs; (void)row; return 0; }
int MoveFirst(struct pipe *p, void *rs) { (void)p; (void)rs; return 0; }
int MoveLast(struct pipe *p, void *rs) { (void)p; (void)rs; return 0; }
int MoveNext(struct pipe *p, void *rs) { (void)p; (void)rs; return 0; }
int MovePrev(struct pipe *p, void *rs) { (void)p; (void)rs; return 0; }
int MoveBook(struct pipe *p, void *rs, uint32_t bookmark) { (void)p; (void)rs; (void)bookmark; return 0; }
int GetAllRows(struct pipe *p, void *rs) { (void)p; (void)rs; return 0; }
int GetNextRow(struct pipe *p, void *rs) { (void)p; (void)rs; return 0; }
int GetColumnDataI(void *rs, int col, void *cd) { (void)rs; (void)col; (void)cd; return 0; }
int GetColumnDataN(void *rs, const uint16_t *col, void *cd) { (void)rs; (void)col; (void)cd; return 0; }
int GetColumnNo(void *rs, const uint16_t *col, int *icol) { (void)rs; (void)col; *icol = -1; return 0; }
int GetColumnLenI(void *rs, int col) { (void)rs; (void)col; return 0; }
int SetColumnValueI(void *rs, int col, const void *data, int len) { (void)rs; (void)col; (void)data; (void)len; return 0; }
int GetColumnValueI(void *rs, int col, void *data, int len) { (void)rs; (void)col; (void)data; (void)len; return 0; }
int GetColumnValueN(void *rs, const uint16_t *col, void *data, int len) { (void)rs; (void)col; (void)data; (void)len; return 0; }
int TableIgnore(void *rs) { (void)rs; return 0; }
int TableInsert(struct pipe *p, void *rs, int report) { (void)p; (void)rs; (void)report; return 0; }
int TableUpdate(struct pipe *p, void *rs, int report) { (void)p; (void)rs; (void)report; return 0; }
int TableDelete(struct pipe *p, void *rs) { (void)p; (void)rs; return 0; }
int SetSeekStatusI(void *rs, int status) { (void)rs; (void)status; return 0; }
int SetSeekValueI(void *rs, int col, const void *data, int len) { (void)rs; (void)col; (void)data; (void)len; return 0; }
int Seek(struct pipe *p, void *rs, uint32_t options) { (void)p; (void)rs; (void)options; return 0; }
