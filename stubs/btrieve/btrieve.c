/*
 * btrieve.c - a stand-in for the Btrieve record manager (w3btrv7.dll, entry
 * point BTRCALL), built as libw3btrv7.so so that Mono finds it on Linux.
 *
 * It implements only the operations the program's CacheLookup issues (Open,
 * Close, Stat, Insert, Update, Delete, GetEqual, GetNext, GetGreaterOrEqual,
 * GetFirst, GetLast) plus Create for making sample data.  Files use a simple
 * format of its own, not the real Btrieve format:
 *
 *   8 bytes   magic "BTRSTUB1"
 *   18 bytes  header: int16 record length, int16 page size (4096),
 *             int16 number of segment specs, int32 record count,
 *             8 bytes data version (IEEE double, kept unchanged)
 *   16 bytes  per segment spec, exactly as given to Create
 *   int32     next record id
 *   int32     record count
 *   records   each: int32 record id, then record-length bytes
 *
 * All integers are little-endian.  The whole file is kept in memory while it
 * is open and rewritten after every Insert, Update and Delete.
 */

#include <errno.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define ST_OK           0
#define ST_BAD_OP       1
#define ST_IO           2
#define ST_NOT_OPEN     3
#define ST_KEY_NOTFOUND 4
#define ST_DUPLICATE    5
#define ST_BAD_KEYNUM   6
#define ST_BAD_POS      8
#define ST_EOF          9
#define ST_FILE_NOTFOUND 12
#define ST_SHORT_BUF    22
#define ST_DENIED       46

#define OP_OPEN     0
#define OP_CLOSE    1
#define OP_INSERT   2
#define OP_UPDATE   3
#define OP_DELETE   4
#define OP_GETEQ    5
#define OP_GETNEXT  6
#define OP_GETGE    9
#define OP_GETFIRST 12
#define OP_GETLAST  13
#define OP_CREATE   14
#define OP_STAT     15

#define FILE_MAGIC  "BTRSTUB1"
#define POS_MAGIC   0x42545350u     /* "PSTB" in the first 4 bytes of a position block */
#define HDR_LEN     18
#define SPEC_LEN    16
#define MAX_KEYLEN  255
#define PAGE_SIZE   4096

typedef struct {
    int pos;            /* 0-based offset in the record */
    int len;
    int type;           /* 1 integer, 11 zero-terminated string, else bytes */
} Segment;

typedef struct {
    int num;            /* key number */
    int dups;           /* duplicates allowed */
    int nsegs;
    int total;          /* sum of segment lengths */
    Segment *segs;
} Key;

typedef struct {
    int id;
    unsigned char *data;
} Record;

typedef struct {
    char *path;         /* mapped path, used to share one copy */
    int refs;
    unsigned char hdr[HDR_LEN];
    int recLen;
    int nspecs;
    unsigned char *specs;
    int nkeys;
    Key *keys;
    int nextId;
    int count, cap;
    Record *recs;       /* kept in id order */
} BFile;

typedef struct {
    int used;
    BFile *f;
    int readOnly;
    int positioned;
    int id;             /* current record id */
    int keyNum;         /* key path */
    unsigned char *snap; /* copy of the current (or just deleted) record */
} Cursor;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static BFile **files;
static int nfiles;
static Cursor *cursors;
static int ncursors;

/* ---- little-endian helpers ---- */

static int rd16(const unsigned char *p) { return (short)(p[0] | (p[1] << 8)); }
static int rd32(const unsigned char *p)
{
    return (int)((unsigned)p[0] | ((unsigned)p[1] << 8) | ((unsigned)p[2] << 16) | ((unsigned)p[3] << 24));
}
static void wr16(unsigned char *p, int v) { p[0] = v & 0xff; p[1] = (v >> 8) & 0xff; }
static void wr32(unsigned char *p, int v)
{
    p[0] = v & 0xff; p[1] = (v >> 8) & 0xff; p[2] = (v >> 16) & 0xff; p[3] = (v >> 24) & 0xff;
}

/* ---- keys ---- */

static void free_keys(BFile *f)
{
    int i;
    for (i = 0; i < f->nkeys; i++)
        free(f->keys[i].segs);
    free(f->keys);
    f->keys = NULL;
    f->nkeys = 0;
}

/* Build the key table from the raw segment specs.  Returns 0 if the specs are usable. */
static int build_keys(BFile *f)
{
    int i = 0;
    f->keys = calloc(f->nspecs > 0 ? f->nspecs : 1, sizeof(Key));
    if (!f->keys)
        return -1;
    while (i < f->nspecs) {
        Key *k = &f->keys[f->nkeys++];
        const unsigned char *s = f->specs + i * SPEC_LEN;
        k->num = s[14];
        k->dups = (rd16(s + 4) & 0x0001) != 0;
        k->segs = calloc(f->nspecs - i, sizeof(Segment));
        if (!k->segs)
            return -1;
        for (;;) {
            Segment *g = &k->segs[k->nsegs++];
            s = f->specs + i * SPEC_LEN;
            g->pos = rd16(s) - 1;
            g->len = rd16(s + 2);
            g->type = s[10];
            if (g->pos < 0 || g->len < 1 || g->pos + g->len > f->recLen)
                return -1;
            k->total += g->len;
            i++;
            if (!(rd16(s + 4) & 0x0010) || i >= f->nspecs)
                break;
        }
        if (k->total > MAX_KEYLEN)
            return -1;
    }
    return 0;
}

static Key *find_key(BFile *f, int num)
{
    int i;
    for (i = 0; i < f->nkeys; i++)
        if (f->keys[i].num == num)
            return &f->keys[i];
    return NULL;
}

/* Concatenate the key's segments taken from a record. */
static void key_value(const Key *k, const unsigned char *rec, unsigned char *out)
{
    int i, at = 0;
    for (i = 0; i < k->nsegs; i++) {
        memcpy(out + at, rec + k->segs[i].pos, k->segs[i].len);
        at += k->segs[i].len;
    }
}

static int cmp_segment(const Segment *g, const unsigned char *a, const unsigned char *b)
{
    int i;
    if (g->type == 1) {
        /* signed little-endian integer: top byte signed, the rest unsigned */
        int n = g->len - 1;
        if ((signed char)a[n] != (signed char)b[n])
            return (signed char)a[n] < (signed char)b[n] ? -1 : 1;
        for (i = n - 1; i >= 0; i--)
            if (a[i] != b[i])
                return a[i] < b[i] ? -1 : 1;
        return 0;
    }
    if (g->type == 11) {
        for (i = 0; i < g->len; i++) {
            if (a[i] != b[i])
                return a[i] < b[i] ? -1 : 1;
            if (a[i] == 0)
                return 0;
        }
        return 0;
    }
    for (i = 0; i < g->len; i++)
        if (a[i] != b[i])
            return a[i] < b[i] ? -1 : 1;
    return 0;
}

/* Compare two concatenated key values segment by segment. */
static int cmp_value(const Key *k, const unsigned char *a, const unsigned char *b)
{
    int i, at = 0, c;
    for (i = 0; i < k->nsegs; i++) {
        c = cmp_segment(&k->segs[i], a + at, b + at);
        if (c)
            return c;
        at += k->segs[i].len;
    }
    return 0;
}

/* ---- file storage ---- */

static void clear_records(BFile *f)
{
    int i;
    for (i = 0; i < f->count; i++)
        free(f->recs[i].data);
    free(f->recs);
    f->recs = NULL;
    f->count = f->cap = 0;
}

static void free_file(BFile *f)
{
    clear_records(f);
    free_keys(f);
    free(f->specs);
    free(f->path);
    free(f);
}

static int add_record(BFile *f, int id, const unsigned char *data)
{
    unsigned char *copy;
    if (f->count == f->cap) {
        int ncap = f->cap ? f->cap * 2 : 16;
        Record *r = realloc(f->recs, ncap * sizeof(Record));
        if (!r)
            return -1;
        f->recs = r;
        f->cap = ncap;
    }
    copy = malloc(f->recLen);
    if (!copy)
        return -1;
    memcpy(copy, data, f->recLen);
    f->recs[f->count].id = id;
    f->recs[f->count].data = copy;
    f->count++;
    return 0;
}

static int find_record(BFile *f, int id)
{
    int i;
    for (i = 0; i < f->count; i++)
        if (f->recs[i].id == id)
            return i;
    return -1;
}

static int save_file(BFile *f)
{
    unsigned char buf[8];
    int i, ok;
    FILE *fp = fopen(f->path, "wb");
    if (!fp)
        return ST_IO;
    wr32(f->hdr + 6, f->count);
    ok = fwrite(FILE_MAGIC, 1, 8, fp) == 8
        && fwrite(f->hdr, 1, HDR_LEN, fp) == HDR_LEN
        && (f->nspecs == 0 || fwrite(f->specs, SPEC_LEN, f->nspecs, fp) == (size_t)f->nspecs);
    wr32(buf, f->nextId);
    wr32(buf + 4, f->count);
    ok = ok && fwrite(buf, 1, 8, fp) == 8;
    for (i = 0; ok && i < f->count; i++) {
        wr32(buf, f->recs[i].id);
        ok = fwrite(buf, 1, 4, fp) == 4
            && fwrite(f->recs[i].data, 1, f->recLen, fp) == (size_t)f->recLen;
    }
    if (fclose(fp) != 0)
        ok = 0;
    return ok ? ST_OK : ST_IO;
}

/* Set a file's layout from a header and specs (as given to Create or read from disk). */
static int set_layout(BFile *f, const unsigned char *hdr, const unsigned char *specs)
{
    free_keys(f);
    free(f->specs);
    memcpy(f->hdr, hdr, HDR_LEN);
    wr16(f->hdr + 2, PAGE_SIZE);
    f->recLen = rd16(hdr);
    f->nspecs = rd16(hdr + 4);
    if (f->recLen < 1 || f->nspecs < 0)
        return -1;
    f->specs = malloc(f->nspecs * SPEC_LEN + 1);
    if (!f->specs)
        return -1;
    memcpy(f->specs, specs, f->nspecs * SPEC_LEN);
    return build_keys(f);
}

/* Read a file from disk.  Returns a status; *out set on success. */
static int load_file(const char *path, BFile **out)
{
    unsigned char magic[8], hdr[HDR_LEN], buf[8], *specs = NULL, *rec = NULL;
    int i, n, st = ST_IO;
    BFile *f;
    FILE *fp = fopen(path, "rb");
    if (!fp)
        return (errno == ENOENT || errno == ENOTDIR) ? ST_FILE_NOTFOUND : ST_IO;
    f = calloc(1, sizeof(BFile));
    if (!f || fread(magic, 1, 8, fp) != 8 || memcmp(magic, FILE_MAGIC, 8) != 0
        || fread(hdr, 1, HDR_LEN, fp) != HDR_LEN)
        goto done;
    n = rd16(hdr + 4);
    if (n < 0 || !(specs = malloc(n * SPEC_LEN + 1))
        || fread(specs, SPEC_LEN, n, fp) != (size_t)n
        || set_layout(f, hdr, specs) != 0
        || fread(buf, 1, 8, fp) != 8)
        goto done;
    f->nextId = rd32(buf);
    n = rd32(buf + 4);
    if (n < 0 || !(rec = malloc(f->recLen)))
        goto done;
    for (i = 0; i < n; i++) {
        if (fread(buf, 1, 4, fp) != 4 || fread(rec, 1, f->recLen, fp) != (size_t)f->recLen
            || add_record(f, rd32(buf), rec) != 0)
            goto done;
    }
    if (fgetc(fp) != EOF)
        goto done;
    f->path = strdup(path);
    if (f->path)
        st = ST_OK;
done:
    fclose(fp);
    free(specs);
    free(rec);
    if (st == ST_OK)
        *out = f;
    else if (f)
        free_file(f);
    return st;
}

/* Copy the NUL-terminated path from the key buffer, mapping '\' to '/' and
 * folding repeated separators, so that one file has one spelling. */
static void map_path(const char *key, char *out)
{
    int i, n = 0;
    for (i = 0; i < MAX_KEYLEN && key[i]; i++) {
        char c = key[i] == '\\' ? '/' : key[i];
        if (c == '/' && n > 0 && out[n - 1] == '/')
            continue;
        out[n++] = c;
    }
    out[n] = 0;
}

static BFile *find_open_file(const char *path)
{
    int i;
    for (i = 0; i < nfiles; i++)
        if (strcmp(files[i]->path, path) == 0)
            return files[i];
    return NULL;
}

/* ---- cursors / position blocks ---- */

static Cursor *get_cursor(const char *posBlock)
{
    unsigned char *p = (unsigned char *)posBlock;
    int idx;
    if ((unsigned)rd32(p) != POS_MAGIC)
        return NULL;
    idx = rd32(p + 4);
    if (idx < 0 || idx >= ncursors || !cursors[idx].used)
        return NULL;
    return &cursors[idx];
}

static int new_cursor(void)
{
    int i;
    Cursor *c;
    for (i = 0; i < ncursors; i++)
        if (!cursors[i].used)
            return i;
    c = realloc(cursors, (ncursors + 1) * sizeof(Cursor));
    if (!c)
        return -1;
    cursors = c;
    memset(&cursors[ncursors], 0, sizeof(Cursor));
    return ncursors++;
}

static void set_position(Cursor *c, int keyNum, int recIndex)
{
    c->positioned = 1;
    c->keyNum = keyNum;
    c->id = c->f->recs[recIndex].id;
    memcpy(c->snap, c->f->recs[recIndex].data, c->f->recLen);
}

/* ---- operations ---- */

static int op_open(char *posBlock, const char *key, int mode)
{
    char path[MAX_KEYLEN + 1];
    BFile *f, **nf;
    int idx, st;
    Cursor *c;

    map_path(key, path);
    f = find_open_file(path);
    if (!f) {
        st = load_file(path, &f);
        if (st != ST_OK)
            return st;
        nf = realloc(files, (nfiles + 1) * sizeof(BFile *));
        if (!nf) {
            free_file(f);
            return ST_IO;
        }
        files = nf;
        files[nfiles++] = f;
    }
    idx = new_cursor();
    if (idx < 0)
        return ST_IO;
    c = &cursors[idx];
    c->snap = malloc(f->recLen);
    if (!c->snap)
        return ST_IO;
    c->used = 1;
    c->f = f;
    c->readOnly = (mode == -2);
    c->positioned = 0;
    f->refs++;
    wr32((unsigned char *)posBlock, (int)POS_MAGIC);
    wr32((unsigned char *)posBlock + 4, idx);
    return ST_OK;
}

static int op_close(char *posBlock, Cursor *c)
{
    BFile *f = c->f;
    int i;
    free(c->snap);
    memset(c, 0, sizeof(Cursor));
    memset(posBlock, 0, 8);
    if (--f->refs == 0) {
        for (i = 0; i < nfiles; i++)
            if (files[i] == f) {
                files[i] = files[--nfiles];
                break;
            }
        free_file(f);
    }
    return ST_OK;
}

static int op_create(const unsigned char *spec, int specLen, const char *key)
{
    char path[MAX_KEYLEN + 1];
    BFile *f, *open;
    int i, st;

    if (specLen < HDR_LEN || specLen < HDR_LEN + rd16(spec + 4) * SPEC_LEN)
        return ST_SHORT_BUF;
    map_path(key, path);
    f = calloc(1, sizeof(BFile));
    if (!f)
        return ST_IO;
    if (set_layout(f, spec, spec + HDR_LEN) != 0 || !(f->path = strdup(path))) {
        free_file(f);
        return ST_IO;
    }
    f->nextId = 1;
    st = save_file(f);
    open = find_open_file(path);
    if (st == ST_OK && open) {
        /* reset the in-memory copy to the new empty file */
        for (i = 0; i < ncursors; i++)
            if (cursors[i].used && cursors[i].f == open) {
                unsigned char *snap = realloc(cursors[i].snap, f->recLen);
                if (snap)
                    cursors[i].snap = snap;
                cursors[i].positioned = 0;
            }
        clear_records(open);
        set_layout(open, spec, spec + HDR_LEN);
        open->nextId = 1;
    }
    free_file(f);
    return st;
}

static int op_stat(Cursor *c, unsigned char *data, int *dataLen)
{
    if (*dataLen < HDR_LEN)
        return ST_SHORT_BUF;
    memcpy(data, c->f->hdr, HDR_LEN);
    wr16(data + 2, PAGE_SIZE);
    wr32(data + 6, c->f->count);
    *dataLen = HDR_LEN;
    return ST_OK;
}

/* Does a unique key of rec collide with a record other than skipId? */
static int unique_clash(BFile *f, const unsigned char *rec, int skipId)
{
    unsigned char a[MAX_KEYLEN], b[MAX_KEYLEN];
    int i, j;
    for (i = 0; i < f->nkeys; i++) {
        Key *k = &f->keys[i];
        if (k->dups)
            continue;
        key_value(k, rec, a);
        for (j = 0; j < f->count; j++) {
            if (f->recs[j].id == skipId)
                continue;
            key_value(k, f->recs[j].data, b);
            if (cmp_value(k, a, b) == 0)
                return 1;
        }
    }
    return 0;
}

static int op_insert(Cursor *c, const unsigned char *data, int *dataLen, int keyNum)
{
    BFile *f = c->f;
    int i, low;
    if (c->readOnly)
        return ST_DENIED;
    if (*dataLen < f->recLen)
        return ST_SHORT_BUF;
    if (unique_clash(f, data, -1))
        return ST_DUPLICATE;
    if (add_record(f, f->nextId, data) != 0)
        return ST_IO;
    f->nextId++;
    if (!find_key(f, keyNum)) {
        low = f->nkeys > 0 ? f->keys[0].num : 0;
        for (i = 1; i < f->nkeys; i++)
            if (f->keys[i].num < low)
                low = f->keys[i].num;
        keyNum = low;
    }
    set_position(c, keyNum, f->count - 1);
    return save_file(f);
}

static int op_update(Cursor *c, const unsigned char *data, int *dataLen)
{
    BFile *f = c->f;
    int i = c->positioned ? find_record(f, c->id) : -1;
    if (i < 0)
        return ST_BAD_POS;
    if (c->readOnly)
        return ST_DENIED;
    if (*dataLen < f->recLen)
        return ST_SHORT_BUF;
    if (unique_clash(f, data, c->id))
        return ST_DUPLICATE;
    memcpy(f->recs[i].data, data, f->recLen);
    memcpy(c->snap, data, f->recLen);
    return save_file(f);
}

static int op_delete(Cursor *c)
{
    BFile *f = c->f;
    int i = c->positioned ? find_record(f, c->id) : -1;
    if (i < 0)
        return ST_BAD_POS;
    if (c->readOnly)
        return ST_DENIED;
    free(f->recs[i].data);
    memmove(&f->recs[i], &f->recs[i + 1], (f->count - i - 1) * sizeof(Record));
    f->count--;
    /* c->snap still holds the deleted record, so GetNext continues after it */
    return save_file(f);
}

/* GetEqual, GetGreaterOrEqual, GetFirst, GetLast, GetNext on key keyNum. */
static int op_get(int op, Cursor *c, unsigned char *data, int *dataLen, const char *keyBuf, int keyNum)
{
    BFile *f = c->f;
    Key *k = find_key(f, keyNum);
    unsigned char target[MAX_KEYLEN], val[MAX_KEYLEN], best[MAX_KEYLEN];
    int i, cmp, found = -1, curId = 0;

    if (!k)
        return ST_BAD_KEYNUM;
    if (op == OP_GETNEXT) {
        if (!c->positioned)
            return ST_BAD_POS;
        key_value(k, c->snap, target);
        curId = c->id;
    } else if (op == OP_GETEQ || op == OP_GETGE) {
        memcpy(target, keyBuf, k->total);
    }
    for (i = 0; i < f->count; i++) {
        key_value(k, f->recs[i].data, val);
        cmp = (op == OP_GETFIRST || op == OP_GETLAST) ? 0 : cmp_value(k, val, target);
        if (op == OP_GETEQ && cmp != 0)
            continue;
        if (op == OP_GETGE && cmp < 0)
            continue;
        if (op == OP_GETNEXT && (cmp < 0 || (cmp == 0 && f->recs[i].id <= curId)))
            continue;
        /* records are in id order, so ties keep the lowest id (or highest for GetLast) */
        if (found >= 0) {
            cmp = cmp_value(k, val, best);
            if (op == OP_GETLAST ? cmp < 0 : cmp >= 0)
                continue;
        }
        found = i;
        memcpy(best, val, k->total);
    }
    if (found < 0)
        return op == OP_GETEQ ? ST_KEY_NOTFOUND : ST_EOF;
    if (*dataLen < f->recLen)
        return ST_SHORT_BUF;
    memcpy(data, f->recs[found].data, f->recLen);
    *dataLen = f->recLen;
    set_position(c, keyNum, found);
    return ST_OK;
}

static int dispatch(int op, char *posBlock, void *data, int *dataLen, char *key, int keyNum)
{
    Cursor *c;
    switch (op) {
    case OP_OPEN:
        return op_open(posBlock, key, keyNum);
    case OP_CREATE:
        return op_create(data, *dataLen, key);
    case OP_CLOSE: case OP_STAT: case OP_INSERT: case OP_UPDATE: case OP_DELETE:
    case OP_GETEQ: case OP_GETNEXT: case OP_GETGE: case OP_GETFIRST: case OP_GETLAST:
        break;
    default:
        return ST_BAD_OP;
    }
    c = get_cursor(posBlock);
    if (!c)
        return ST_NOT_OPEN;
    switch (op) {
    case OP_CLOSE:  return op_close(posBlock, c);
    case OP_STAT:   return op_stat(c, data, dataLen);
    case OP_INSERT: return op_insert(c, data, dataLen, keyNum);
    case OP_UPDATE: return op_update(c, data, dataLen);
    case OP_DELETE: return op_delete(c);
    default:        return op_get(op, c, data, dataLen, key, keyNum);
    }
}

short BTRCALL(short op, char *posBlock, void *data, int *dataLen, char *key,
              unsigned char keyLen, short keyNum)
{
    int st, zero = 0;
    (void)keyLen;
    if (!dataLen)
        dataLen = &zero;
    pthread_mutex_lock(&lock);
    st = dispatch(op % 100, posBlock, data, dataLen, key, keyNum);
    pthread_mutex_unlock(&lock);
    return (short)st;
}
