/*
 * Stand-in for the RFID reader's driver IIDDRV30_PRO.DLL: a simulated reader
 * and the tags in its field, configured by the environment variables
 * IIDDRV30_TAGS (path of a tag file) and IIDDRV30_PORT (the only port name
 * that opens). This is NOT the real driver.
 *
 * Tag file: one tag a line, "FREQ SYSTEM ID SIZE [PWD [RSSI]]", '#' comments.
 * Build: gcc -shared -fPIC -O2 -Wall -o libIIDDRV30_PRO.so iiddrv30_pro.c
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* extended status codes */
enum { ST_OK = 0, ST_NOTAG = 1, ST_RANGE = 2, ST_LOCKED = 3, ST_PWD = 4,
       ST_NOPORT = 5, ST_PARAM = 6 };

#define MAX_TAGS  50
#define MAX_ID    30
#define MAX_PAGE  2048
#define HANDLE    ((uintptr_t)0x1234)
#define READER_ID 4711

typedef struct {
    int freq;                          /* 125, 1356 or 868 */
    unsigned int sys;                  /* system bit */
    int size;                          /* bytes of pages 0..3 (868: banks 2, 3) */
    unsigned char uid[MAX_ID];         /* 125/1356: UID */
    int uidlen;                        /* 125/1356: UID length; 868: EPC length */
    float rssi;                        /* 868: RSSI reported by inventory */
    int prot[4];                       /* 868: bank write-protected */
    unsigned char mem[4][MAX_PAGE];    /* pages / banks */
} tag_t;

static tag_t tags[MAX_TAGS];
static int ntags;
static int loaded;                     /* a tag file setting was applied */
static char tags_path[4096];           /* path loaded last ("" = unset) */

static int is_open;
static char open_port[256];
static int last_tag = -1;              /* tag last returned by c_identify */

static unsigned int sys_mask = 0x0DFF;
static int timeout_ms = 100;
static int iface = 868;
static int protocol = 4;
static int port_type;
static char port_name[256] = "COM2:";
static unsigned char epc_param;
static unsigned char afi_mask;
static int afi_set;
static int page;
static unsigned char status;

/* record the status of a call and return it */
static unsigned char ret(unsigned char s)
{
    status = s;
    return s;
}

/* ---- tags ---- */

static int is868(const tag_t *t) { return t->freq == 868; }

/* identifier: 868 = EPC (bank 1 from byte 4), else the UID */
static unsigned char *tag_id(tag_t *t) { return is868(t) ? t->mem[1] + 4 : t->uid; }
static unsigned char *tag_pc(tag_t *t) { return t->mem[1] + 2; }
static unsigned char *tag_pwd(tag_t *t) { return t->mem[0] + 4; }

/* bytes in page p of a tag */
static int page_len(const tag_t *t, int p)
{
    if (!is868(t)) return t->size;
    if (p == 0) return 8;
    if (p == 1) return 4 + t->uidlen;
    return t->size;
}

static int in_field(const tag_t *t)
{
    return t->freq == iface && (t->sys & sys_mask) != 0;
}

static int hexval(int c)
{
    if (c >= '0' && c <= '9') return c - '0';
    if (c >= 'a' && c <= 'f') return c - 'a' + 10;
    if (c >= 'A' && c <= 'F') return c - 'A' + 10;
    return -1;
}

/* hex text to bytes; -1 if not hex, odd or longer than max */
static int parse_hex(const char *s, unsigned char *out, int max)
{
    int n = (int)strlen(s), i;
    if (n % 2 || n / 2 > max) return -1;
    for (i = 0; i < n / 2; i++) {
        int hi = hexval(s[2 * i]), lo = hexval(s[2 * i + 1]);
        if (hi < 0 || lo < 0) return -1;
        out[i] = (unsigned char)(hi << 4 | lo);
    }
    return n / 2;
}

/* parse one line into t; 0 when valid */
static int parse_line(char *line, tag_t *t)
{
    char id[128], pwd[32], extra[8];
    unsigned char buf[2 + MAX_ID], pw[4] = { 0 };
    float rssi = -50.0f;
    int n, len;

    n = sscanf(line, "%d %x %127s %d %31s %f %7s", &t->freq, &t->sys, id, &t->size,
               pwd, &rssi, extra);
    if (n < 4 || n > 6) return -1;
    if (t->freq != 125 && t->freq != 1356 && t->freq != 868) return -1;
    if (t->size < 0 || t->size > MAX_PAGE) return -1;
    if (n >= 5 && parse_hex(pwd, pw, 4) != 4) return -1;
    len = parse_hex(id, buf, sizeof buf);
    if (is868(t)) {
        if (len < 2) return -1;
        t->uidlen = len - 2;
        memcpy(t->mem[1] + 2, buf, len);            /* CRC 0, PC, EPC */
        memcpy(tag_pwd(t), pw, 4);                  /* kill pwd 0, access pwd */
        t->rssi = rssi;
    } else {
        if (len < 1 || len > MAX_ID) return -1;
        t->uidlen = len;
        memcpy(t->uid, buf, len);
    }
    return 0;
}

static void load_tags(const char *path)
{
    char line[512];
    FILE *f;

    ntags = 0;
    last_tag = -1;
    if (!path || !*path || !(f = fopen(path, "r"))) return;
    while (ntags < MAX_TAGS && fgets(line, sizeof line, f)) {
        char *c = strchr(line, '#');
        tag_t *t = &tags[ntags];
        if (c) *c = 0;
        memset(t, 0, sizeof *t);
        if (parse_line(line, t) == 0) ntags++;
    }
    fclose(f);
}

/* find a tag in the field by identifier (868: EPC); NULL/len 0 = first 868 tag */
static tag_t *find_epc(const unsigned char *epc, int len)
{
    int i;
    for (i = 0; i < ntags; i++) {
        tag_t *t = &tags[i];
        if (!is868(t) || !in_field(t)) continue;
        if (!epc || len == 0) return t;
        if (t->uidlen == len && memcmp(tag_id(t), epc, len) == 0) return t;
    }
    return NULL;
}

/* find a tag in the field by UID (length unknown: the tag's own length) */
static tag_t *find_uid(const unsigned char *uid)
{
    int i;
    if (!uid) return NULL;
    for (i = 0; i < ntags; i++) {
        tag_t *t = &tags[i];
        if (in_field(t) && t->uidlen > 0 && memcmp(tag_id(t), uid, t->uidlen) == 0)
            return t;
    }
    return NULL;
}

static int pwd_ok(tag_t *t, const unsigned char *pwd)
{
    static const unsigned char zero[4];
    return memcmp(tag_pwd(t), pwd ? pwd : zero, 4) == 0;
}

/* check page p, range and protection of an access; a status */
static int check_access(tag_t *t, int p, long from, long len, int write, int may_unlock)
{
    if (p < 0 || p > 3 || from < 0 || len < 0) return ST_PARAM;
    if (from + len > page_len(t, p)) return ST_RANGE;
    if (write && t->prot[p] && !may_unlock) return ST_LOCKED;
    return ST_OK;
}

/* ---- driver, port, settings ---- */

unsigned char c_get_driver_version(int *ver_main, int *ver_sub)
{
    if (ver_main) *ver_main = 0x10;
    if (ver_sub) *ver_sub = 0x50;
    return ret(ST_OK);
}

unsigned char c_set_port_type(unsigned char type, const char *name)
{
    port_type = type;
    snprintf(port_name, sizeof port_name, "%s", name ? name : "");
    return ret(ST_OK);
}

unsigned char c_set_protocol_type(int p) { protocol = p; return ret(ST_OK); }
unsigned char c_set_interface_type(int f) { iface = f; return ret(ST_OK); }
unsigned char c_set_system_mask(int m) { sys_mask = (unsigned int)m; return ret(ST_OK); }
int c_get_system_mask(void) { return (int)sys_mask; }
unsigned char c_set_timeout(int t) { timeout_ms = t; return ret(ST_OK); }
int c_get_timeout(void) { return timeout_ms; }
unsigned char c_set_EPC_extended_parameter(unsigned char p) { epc_param = p; return ret(ST_OK); }
unsigned char c_get_EPC_extended_parameter(void) { return epc_param; }
unsigned char c_get_extended_status_information(void) { return status; }

unsigned char c_set_AFI_mask(unsigned char afi)
{
    afi_mask = afi;
    afi_set = 1;
    return ret(ST_OK);
}

unsigned char c_get_AFI_mask(unsigned char *afi)
{
    if (!afi_set) return ret(ST_PARAM);
    if (afi) *afi = afi_mask;
    return ret(ST_OK);
}

unsigned char c_set_transponder_page(int p)
{
    if (p < 0 || p > 3) return ret(ST_PARAM);
    page = p;
    return ret(ST_OK);
}

unsigned char c_initialize(void)
{
    const char *port = getenv("IIDDRV30_PORT");
    const char *path = getenv("IIDDRV30_TAGS");

    if (!path) path = "";
    if (!loaded || strcmp(path, tags_path) != 0) {
        /* a new field: its tags, and no AFI filter from the last one */
        load_tags(path);
        epc_param = 0;
        afi_set = 0;
        snprintf(tags_path, sizeof tags_path, "%s", path);
        loaded = 1;
    }
    is_open = 0;
    if (port && *port && strcmp(port, port_name) != 0) return ret(ST_NOPORT);
    snprintf(open_port, sizeof open_port, "%s", port_name);
    is_open = 1;
    return ret(ST_OK);
}

unsigned char c_terminate(void)
{
    is_open = 0;
    return ret(ST_OK);
}

uintptr_t c_get_handle(void) { return is_open ? HANDLE : 0; }

uintptr_t c_get_port_state(uintptr_t h)
{
    const char *port = getenv("IIDDRV30_PORT");

    if (is_open && port && *port && strcmp(port, open_port) != 0)
        is_open = 0;                   /* the port was lost */
    if (!is_open || (h != 0 && h != HANDLE)) return 0;
    return HANDLE;
}

unsigned char c_read_reader_id(int *id, unsigned char *data)
{
    (void)data;
    if (!is_open) return ret(ST_NOPORT);
    if (id) *id = READER_ID;
    return ret(ST_OK);
}

/* ---- identify, bytes ---- */

unsigned char c_identify(unsigned char *data)
{
    int i;

    if (!is_open) return ret(ST_NOPORT);
    for (i = 1; i <= ntags; i++) {
        tag_t *t = &tags[(last_tag + i) % ntags];
        if (!in_field(t)) continue;
        last_tag = (int)(t - tags);
        if (data) {
            data[0] = (unsigned char)t->uidlen;
            memcpy(data + 1, tag_id(t), t->uidlen);
        }
        return ret(ST_OK);
    }
    return ret(ST_NOTAG);
}

unsigned char c_get_transponder_parameters(int *type, int *maxlen, int *sys, int *xtra,
                                           unsigned char *data)
{
    tag_t *t;

    (void)data;                        /* callers stage write data there */
    if (last_tag < 0 || last_tag >= ntags) return ret(ST_NOTAG);
    t = &tags[last_tag];
    if (type) *type = t->freq;
    if (maxlen) *maxlen = t->size;
    if (sys) *sys = (int)t->sys;
    if (xtra) *xtra = 0;
    return ret(ST_OK);
}

unsigned char c_readbytes(unsigned char *uid, int from, int length, unsigned char *data)
{
    tag_t *t;
    int s;

    if (!is_open) return ret(ST_NOPORT);
    if (!(t = find_uid(uid))) return ret(ST_NOTAG);
    if ((s = check_access(t, page, from, length, 0, 0)) != ST_OK) return ret(s);
    if (!data) return ret(ST_PARAM);
    data[0] = (unsigned char)length;
    memcpy(data + 1, t->mem[page] + from, length);
    return ret(ST_OK);
}

unsigned char c_writebytes(unsigned char *uid, int from, int length, unsigned char *data,
                           int locked)
{
    tag_t *t;
    int s;

    (void)locked;
    if (!is_open) return ret(ST_NOPORT);
    if (!(t = find_uid(uid))) return ret(ST_NOTAG);
    if ((s = check_access(t, page, from, length, 1, 0)) != ST_OK) return ret(s);
    if (!data && length > 0) return ret(ST_PARAM);
    memcpy(t->mem[page] + from, data, length);
    return ret(ST_OK);
}

/* ---- ISO18000-6c ---- */

/* inventory: PC + EPC records of the 868 tags in the field */
static unsigned char inventory(unsigned char *num, unsigned char *types, unsigned char *lens,
                               unsigned char *data, float *rssi)
{
    int i, n = 0, off = 0;

    if (!is_open) return ret(ST_NOPORT);
    for (i = 0; i < ntags; i++) {
        tag_t *t = &tags[i];
        if (!is868(t) || !in_field(t)) continue;
        if ((epc_param & 0x08) && (!(tag_pc(t)[0] & 0x01) || tag_pc(t)[1] != afi_mask))
            continue;                  /* AFI filter */
        if (types) types[n] = 0;
        if (lens) lens[n] = (unsigned char)(2 + t->uidlen);
        if (data) memcpy(data + off, tag_pc(t), 2 + t->uidlen);
        if (rssi) rssi[n] = t->rssi;
        off += 2 + t->uidlen;
        n++;
    }
    if (num) *num = (unsigned char)n;
    return ret(ST_OK);
}

unsigned char iso18000_6_c_read_epc_gen2(uintptr_t h, unsigned int drv, unsigned char *num,
                                         unsigned char *types, unsigned char *lens,
                                         unsigned char *data)
{
    (void)h; (void)drv;
    return inventory(num, types, lens, data, NULL);
}

unsigned char iso18000_6_c_read_epc_rssi_gen2(uintptr_t h, unsigned int drv, unsigned char *num,
                                              unsigned char *types, unsigned char *lens,
                                              unsigned char *data, float *rssi)
{
    (void)h; (void)drv;
    return inventory(num, types, lens, data, rssi);
}

/* word read/write; pwd_given: secure call with password pwd */
static unsigned char words(unsigned int bank, unsigned int addr, unsigned int len,
                           const unsigned char *epc, unsigned char epclen,
                           int pwd_given, const unsigned char *pwd,
                           unsigned char *data, int write)
{
    tag_t *t;
    int s;

    if (!is_open) return ret(ST_NOPORT);
    if (bank > 3 || addr > MAX_PAGE || len > MAX_PAGE) return ret(ST_PARAM);
    if (!(t = find_epc(epc, epclen))) return ret(ST_NOTAG);
    if (pwd_given && !pwd_ok(t, pwd)) return ret(ST_PWD);
    if ((s = check_access(t, (int)bank, addr, len, write, pwd_given)) != ST_OK) return ret(s);
    if (!data) return ret(ST_PARAM);
    if (write) {
        memcpy(t->mem[bank] + addr, data, len);    /* bank 1 holds PC and EPC */
    } else {
        data[0] = (unsigned char)len;
        memcpy(data + 1, t->mem[bank] + addr, len);
    }
    return ret(ST_OK);
}

unsigned char iso18000_6_c_read_words(uintptr_t h, unsigned int drv, unsigned int std,
                                      unsigned int bank, unsigned int addr, unsigned int len,
                                      unsigned char *epc, unsigned char epclen,
                                      unsigned char *data)
{
    (void)h; (void)drv; (void)std;
    return words(bank, addr, len, epc, epclen, 0, NULL, data, 0);
}

unsigned char iso18000_6_c_write_words(uintptr_t h, unsigned int drv, unsigned int std,
                                       unsigned int bank, unsigned int addr, unsigned int len,
                                       unsigned char *epc, unsigned char epclen,
                                       unsigned char *data)
{
    (void)h; (void)drv; (void)std;
    return words(bank, addr, len, epc, epclen, 0, NULL, data, 1);
}

unsigned char iso18000_6_c_read_words_secure(uintptr_t h, unsigned int drv, unsigned int std,
                                             unsigned int bank, unsigned int addr,
                                             unsigned int len, unsigned char *epc,
                                             unsigned char epclen, unsigned char *pwd,
                                             unsigned char *data)
{
    (void)h; (void)drv; (void)std;
    return words(bank, addr, len, epc, epclen, 1, pwd, data, 0);
}

unsigned char iso18000_6_c_write_words_secure(uintptr_t h, unsigned int drv, unsigned int std,
                                              unsigned int bank, unsigned int addr,
                                              unsigned int len, unsigned char *epc,
                                              unsigned char epclen, unsigned char *pwd,
                                              unsigned char *data)
{
    (void)h; (void)drv; (void)std;
    return words(bank, addr, len, epc, epclen, 1, pwd, data, 1);
}

/* lock: for banks 1..3 (EPC, TID, user) with mask pair set, protect := pwd-write bit */
static unsigned char do_lock(unsigned int payload, const unsigned char *epc,
                             unsigned char epclen, int pwd_given, const unsigned char *pwd)
{
    tag_t *t;
    int b;

    if (!is_open) return ret(ST_NOPORT);
    if (!(t = find_epc(epc, epclen))) return ret(ST_NOTAG);
    if (!pwd_ok(t, pwd_given ? pwd : NULL)) return ret(ST_PWD);
    for (b = 1; b <= 3; b++)
        if ((payload >> (16 - 2 * b)) & 3)
            t->prot[b] = (payload >> (7 - 2 * b)) & 1;
    return ret(ST_OK);
}

unsigned char iso18000_6_c_lock(uintptr_t h, unsigned int drv, unsigned int std,
                                unsigned int payload, unsigned char *epc, unsigned char epclen)
{
    (void)h; (void)drv; (void)std;
    return do_lock(payload, epc, epclen, 0, NULL);
}

unsigned char iso18000_6_c_lock_secure(uintptr_t h, unsigned int drv, unsigned int std,
                                       unsigned int payload, unsigned char *epc,
                                       unsigned char epclen, unsigned char *pwd)
{
    (void)h; (void)drv; (void)std;
    return do_lock(payload, epc, epclen, 1, pwd);
}

unsigned char iso18000_6_c_write_epc_gen2(uintptr_t h, unsigned int drv, unsigned int std,
                                          unsigned char *epc, unsigned char epclen,
                                          unsigned char *new_pc, unsigned char *new_epc,
                                          unsigned char new_len, unsigned char *pwd)
{
    static const unsigned char zero[4];
    tag_t *t;

    (void)h; (void)drv; (void)std;
    if (!is_open) return ret(ST_NOPORT);
    if (!new_pc || new_len > MAX_ID || (!new_epc && new_len)) return ret(ST_PARAM);
    if (!(t = find_epc(epc, epclen))) return ret(ST_NOTAG);
    if ((memcmp(tag_pwd(t), zero, 4) != 0 || t->prot[1]) && !pwd_ok(t, pwd))
        return ret(ST_PWD);
    memset(t->mem[1], 0, 4 + MAX_ID);
    memcpy(tag_pc(t), new_pc, 2);
    if (new_len) memcpy(tag_id(t), new_epc, new_len);
    t->uidlen = new_len;
    return ret(ST_OK);
}

/* ---- UII 6-bit compaction (convert type 1) ---- */

unsigned char c_uii_encode(unsigned int drv, unsigned int type, unsigned char *in, int from,
                           int length, unsigned char *out, int *outlen)
{
    int i, bits = 0;

    (void)drv;
    if (type != 1 || from < 0 || length < 0 || (!in && length) || !out) return ret(ST_PARAM);
    for (i = 0; i < length; i++)
        if (in[from + i] < 0x20 || in[from + i] > 0x5F) return ret(ST_PARAM);
    memset(out, 0, (6 * length + 7) / 8);
    for (i = 0; i < length; i++) {
        int v = in[from + i] & 0x3F, k;
        for (k = 5; k >= 0; k--, bits++)
            if ((v >> k) & 1) out[bits / 8] |= (unsigned char)(0x80 >> (bits % 8));
    }
    if (outlen) *outlen = (6 * length + 7) / 8;
    return ret(ST_OK);
}

/* bit pos of buf, MSB first */
static int get_bit(const unsigned char *buf, int pos)
{
    return (buf[pos / 8] >> (7 - pos % 8)) & 1;
}

unsigned char c_uii_decode(unsigned int drv, unsigned int type, unsigned char *in, int from,
                           int length, unsigned char *out, int *outlen)
{
    const unsigned char *p;
    int bits, pos, n = 0;

    (void)drv;
    if (type != 1 || from < 0 || length < 0 || (!in && length) || !out) return ret(ST_PARAM);
    p = in + from;
    bits = 8 * length;
    for (pos = 0; pos + 6 <= bits; pos += 6) {
        int v = 0, k, rest = 0;
        for (k = 0; k < 6; k++) v = v << 1 | get_bit(p, pos + k);
        if (v == 0) {                  /* padding: only zero bits from here on */
            for (k = pos; k < bits && !rest; k++) rest = get_bit(p, k);
            if (!rest) break;
        }
        out[n++] = (unsigned char)(v < 0x20 ? v + 0x40 : v);
    }
    if (outlen) *outlen = n;
    return ret(ST_OK);
}
