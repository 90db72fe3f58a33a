/*
 * Stand-in for the VISA library (visa32.dll, loaded by Mono as libvisa32.so) with simulated
 * NGM / NGL power supplies behind it. It is not a VISA implementation: it serves only the calls
 * that the program's VISA module declares, for running and testing the program where no VISA
 * installation and no instrument can be had. The instruments are listed in the text file named
 * by the environment variable VISA_SIM_INSTRUMENTS (see instruments.txt beside this file).
 * Build: gcc -shared -fPIC -O2 -o libvisa32.so visa32.c
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define VI_SUCCESS 0
#define VI_SUCCESS_MAX_CNT 0x3FFF0006
#define VI_ERROR_SYSTEM_ERROR ((int)0xBFFF0000)
#define VI_ERROR_INV_OBJECT ((int)0xBFFF000E)
#define VI_ERROR_RSRC_NFOUND ((int)0xBFFF0011)
#define VI_ERROR_TMO ((int)0xBFFF0015)
#define VI_ERROR_FILE_ACCESS ((int)0xBFFF00A1)

#define MAXINST 16
#define MAXSES 1024
#define RM_SESSION 1
#define FIRST_SESSION 1000
#define NSLOTS 10
#define MAXKEPT 32

typedef struct {
    char rsrc[128], idn[128], opt[2048];
    int channels, dio;           /* dio: option K103 installed */
    int cur;                     /* selected channel, from 0 */
    int gen, sel[2];             /* general output, output select of each channel */
    double volt[2], curr[2];
    double saved[NSLOTS][2][2];  /* *SAV slot, channel, voltage / current */
    int errq[16], nerr;
    char out[4096];
    size_t outlen, outpos;
    char line[1024];             /* what a serial link has brought of the next message */
    char keptkey[MAXKEPT][48], keptval[MAXKEPT][32];
    int nkept;
} Inst;

/* A session is an open instrument or a find list. */
typedef struct {
    int kind;                    /* 0 free, 1 instrument, 2 find list */
    int inst;
    int found[MAXINST], nfound, pos;
    int attr[8], value[8];
} Session;

static Inst inst[MAXINST];
static int ninst = -1;
static Session ses[MAXSES];
static const double LOAD_OHM[2] = {10.0, 4.0};

static void reset(Inst *in)
{
    int c;
    in->cur = 0;
    in->gen = 0;
    for (c = 0; c < 2; c++) {
        in->sel[c] = 0;
        in->volt[c] = 5.0;
        in->curr[c] = 1.0;
    }
    in->nkept = 0;
}

static void load(void)
{
    const char *path = getenv("VISA_SIM_INSTRUMENTS");
    char line[2400];
    FILE *f;
    ninst = 0;
    if (!path || !(f = fopen(path, "r")))
        return;
    while (ninst < MAXINST && fgets(line, sizeof line, f)) {
        Inst *in = &inst[ninst];
        char *rsrc, *idn, *opt, *model;
        line[strcspn(line, "\r\n")] = 0;
        if (line[0] == 0 || line[0] == '#')
            continue;
        rsrc = strtok(line, "|");
        idn = strtok(NULL, "|");
        opt = strtok(NULL, "|");
        if (!rsrc || !idn || !opt)
            continue;
        memset(in, 0, sizeof *in);
        snprintf(in->rsrc, sizeof in->rsrc, "%s", rsrc);
        snprintf(in->idn, sizeof in->idn, "%s", idn);
        snprintf(in->opt, sizeof in->opt, "%s", opt);
        /* The last digit of the model, the second *IDN? field, is the channel count. */
        model = strchr(idn, ',');
        in->channels = (model && (model = strchr(model + 1, ',')) && model[-1] == '2') ? 2 : 1;
        in->dio = strstr(opt, "K103") != NULL;
        reset(in);
        ninst++;
    }
    fclose(f);
}

/* VISA resource expression: '?' is any one character, 'x*' any number of x. */
static int rsrc_match(const char *p, const char *s)
{
    if (!*p)
        return !*s;
    if (p[1] == '*') {
        for (;;) {
            if (rsrc_match(p + 2, s))
                return 1;
            if (!*s || !(p[0] == '?' || toupper((unsigned char)*s) == toupper((unsigned char)p[0])))
                return 0;
            s++;
        }
    }
    if (*s && (*p == '?' || toupper((unsigned char)*p) == toupper((unsigned char)*s)))
        return rsrc_match(p + 1, s + 1);
    return 0;
}

static Session *session(int vi, int kind)
{
    if (vi < FIRST_SESSION || vi >= FIRST_SESSION + MAXSES || ses[vi - FIRST_SESSION].kind != kind)
        return NULL;
    return &ses[vi - FIRST_SESSION];
}

static int new_session(int kind)
{
    int i;
    for (i = 0; i < MAXSES; i++)
        if (ses[i].kind == 0) {
            memset(&ses[i], 0, sizeof ses[i]);
            ses[i].kind = kind;
            return FIRST_SESSION + i;
        }
    return 0;
}

/* ---- SCPI ---- */

static void error(Inst *in, int code)
{
    if (in->nerr < 16)
        in->errq[in->nerr++] = code;
}

static const char *error_text(int code)
{
    switch (code) {
    case -109: return "Missing parameter";
    case -113: return "Undefined header";
    case -222: return "Data out of range";
    case -224: return "Illegal parameter value";
    case -241: return "Hardware missing";
    case -410: return "Query INTERRUPTED";
    }
    return "Error";
}

static void reply_text(Inst *in, const char *text)
{
    snprintf(in->out, sizeof in->out, "%s\n", text);
    in->outlen = strlen(in->out);
    in->outpos = 0;
}

static void reply(Inst *in, const char *fmt, double value)
{
    char text[64];
    snprintf(text, sizeof text, fmt, value);
    reply_text(in, text);
}

/* A node of a header matches the long form of a mnemonic or its upper-case short form. */
static int node_match(const char *mnemonic, const char *node, size_t len)
{
    char shortform[32];
    size_t i, n = 0;
    for (i = 0; mnemonic[i]; i++)
        if (!islower((unsigned char)mnemonic[i]))
            shortform[n++] = mnemonic[i];
    shortform[n] = 0;
    return (len == strlen(mnemonic) && !strncasecmp(mnemonic, node, len)) ||
           (len == n && !strncasecmp(shortform, node, len));
}

/* pattern: nodes separated by ':', an optional node in brackets, e.g. "SYSTem:ERRor[:NEXT]". */
static int header_match(const char *pattern, const char *header)
{
    char mnemonic[32];
    const char *hend;
    int optional = *pattern == '[';
    size_t n;
    pattern += optional;
    if (*pattern == ':')
        pattern++;
    if (*header == ':')
        header++;
    if (!*pattern)
        return !*header;
    n = strcspn(pattern, ":[]");
    memcpy(mnemonic, pattern, n);
    mnemonic[n] = 0;
    pattern += n + (pattern[n] == ']');
    if (optional && header_match(pattern, header))
        return 1;
    hend = header + strcspn(header, ":");
    return node_match(mnemonic, header, (size_t)(hend - header)) && header_match(pattern, hend);
}

static int parse_bool(const char *p, int *value)
{
    if (!strcasecmp(p, "ON") || !strcmp(p, "1"))
        *value = 1;
    else if (!strcasecmp(p, "OFF") || !strcmp(p, "0"))
        *value = 0;
    else
        return 0;
    return 1;
}

static int parse_number(Inst *in, const char *p, double low, double high, double *value)
{
    char *end;
    if (!*p) {
        error(in, -109);
        return 0;
    }
    *value = strtod(p, &end);
    if (*end || end == p) {
        error(in, -224);
        return 0;
    }
    if (*value < low || *value > high) {
        error(in, -222);
        return 0;
    }
    return 1;
}

static const char *KEPT[] = {
    "DIO:FAULt", "DIO:FAULt:SOURce", "DIO:FAULt:CHANnel", "DIO:FAULt:SIGNal",
    "DIO:OUTPut", "DIO:OUTPut:SOURce", "DIO:OUTPut:SIGNal",
    "TRIGger", "TRIGger:SOURce", "TRIGger:SOURce:DIO:PIN", "TRIGger:SOURce:DIO:CHANnel",
    "OUTPut:TRIGger", "OUTPut:TRIGger:BEHavior", NULL};

/* The digital I/O and trigger settings are kept as text. A parameter list "pin,value" keeps the
 * value per pin; the output trigger settings are kept per channel. */
static int kept_setting(Inst *in, const char *header, const char *param, int query)
{
    char key[48], arg[32];
    const char *comma;
    int k, i;
    for (k = 0; KEPT[k] && !header_match(KEPT[k], header); k++)
        ;
    if (!KEPT[k])
        return 0;
    if (!in->dio) {
        error(in, -241);
        return 1;
    }
    comma = strchr(param, ',');
    snprintf(arg, sizeof arg, "%.*s", comma ? (int)(comma - param) : query ? 31 : 0, param);
    /* The OUTPut:TRIGger settings are kept for each channel. */
    snprintf(key, sizeof key, "%d/%d/%s", k, !strncmp(KEPT[k], "OUTPut", 6) ? in->cur : 0, arg);
    for (i = 0; i < in->nkept && strcmp(in->keptkey[i], key); i++)
        ;
    if (query) {
        reply_text(in, i < in->nkept ? in->keptval[i] : "0");
    } else if (!*param || (comma && !comma[1])) {
        error(in, -109);
    } else if (i < MAXKEPT) {
        snprintf(in->keptkey[i], sizeof in->keptkey[i], "%s", key);
        snprintf(in->keptval[i], sizeof in->keptval[i], "%s", comma ? comma + 1 : param);
        if (i == in->nkept)
            in->nkept++;
    }
    return 1;
}

static void execute(Inst *in, char *msg)
{
    char *header, *param, *end;
    double value;
    int query, on, c = in->cur, k, general = 0, state = 0, voltage;
    while (isspace((unsigned char)*msg))
        msg++;
    end = msg + strlen(msg);
    while (end > msg && isspace((unsigned char)end[-1]))
        *--end = 0;
    header = msg;
    param = msg + strcspn(msg, " \t");
    if (*param)
        *param++ = 0;
    while (isspace((unsigned char)*param))
        param++;
    query = header[0] && header[strlen(header) - 1] == '?';
    if (query)
        header[strlen(header) - 1] = 0;

    if (!strcasecmp(header, "*IDN") && query) {
        reply_text(in, in->idn);
    } else if (!strcasecmp(header, "*OPT") && query) {
        reply_text(in, in->opt);
    } else if (!strcasecmp(header, "*RST") && !query) {
        reset(in);
    } else if ((!strcasecmp(header, "*SAV") || !strcasecmp(header, "*RCL")) && !query) {
        if (!parse_number(in, param, 0, NSLOTS - 1, &value))
            return;
        for (k = 0; k < 2; k++) {
            if (toupper((unsigned char)header[1]) == 'S') {
                in->saved[(int)value][k][0] = in->volt[k];
                in->saved[(int)value][k][1] = in->curr[k];
            } else {
                in->volt[k] = in->saved[(int)value][k][0];
                in->curr[k] = in->saved[(int)value][k][1];
            }
        }
    } else if (header_match("SYSTem:ERRor[:NEXT]", header) && query) {
        char text[128];
        int code = in->nerr ? in->errq[0] : 0;
        if (in->nerr)
            memmove(in->errq, in->errq + 1, --in->nerr * sizeof in->errq[0]);
        snprintf(text, sizeof text, "%d,\"%s\"", code, code ? error_text(code) : "No error");
        reply_text(in, text);
    } else if (header_match("INSTrument:NSELect", header)) {
        if (query)
            reply(in, "%.0f", c + 1);
        else if (parse_number(in, param, 1, in->channels, &value))
            in->cur = (int)value - 1;
    } else if (header_match("INSTrument[:SELect]", header)) {
        if (query)
            reply(in, "OUT%.0f", c + 1);
        else if (strncasecmp(param, "OUT", 3) || param[3] < '1' || param[3] > '0' + in->channels || param[4])
            error(in, -224);
        else
            in->cur = param[3] - '1';
    } else if (header_match("[SOURce]:VOLTage", header)) {
        if (query)
            reply(in, "%.4f", in->volt[c]);
        else if (parse_number(in, param, 0, 20, &value))
            in->volt[c] = value;
    } else if (header_match("[SOURce]:CURRent", header)) {
        if (query)
            reply(in, "%.4f", in->curr[c]);
        else if (parse_number(in, param, 0, 6, &value))
            in->curr[c] = value;
    } else if ((general = header_match("OUTPut:GENeral", header)) || header_match("OUTPut:SELect", header) ||
               (state = header_match("OUTPut[:STATe]", header))) {
        /* OUTPut is the output of a one-channel unit, and the selected channel of a two-channel
         * one; a channel delivers power while it is selected and the general output is on. */
        if (query)
            reply(in, "%.0f", general ? in->gen : state ? in->gen && in->sel[c] : in->sel[c]);
        else if (!parse_bool(param, &on))
            error(in, *param ? -224 : -109);
        else if (general)
            in->gen = on;
        else {
            in->sel[c] = on;
            if (state && in->channels == 1)
                in->gen = on;
        }
    } else if (query && ((voltage = header_match("MEASure[:SCALar]:VOLTage[:DC]", header)) ||
                         header_match("MEASure[:SCALar]:CURRent[:DC]", header))) {
        /* A channel that delivers no power has nothing to measure and answers NAN. */
        double v = in->volt[c] < in->curr[c] * LOAD_OHM[c] ? in->volt[c] : in->curr[c] * LOAD_OHM[c];
        if (in->gen && in->sel[c])
            reply(in, "%.4f", voltage ? v : v / LOAD_OHM[c]);
        else
            reply_text(in, "NAN");
    } else if (!kept_setting(in, header, param, query)) {
        error(in, -113);
    }
}

/* ---- VISA calls ---- */

int viOpenDefaultRM(int *sesn)
{
    if (ninst < 0)
        load();
    *sesn = RM_SESSION;
    return VI_SUCCESS;
}

int viFindRsrc(int sesn, const char *expr, int *findList, int *retCount, char *desc)
{
    Session *s;
    int i, vi;
    *retCount = 0;
    *findList = 0;
    if (sesn != RM_SESSION)
        return VI_ERROR_INV_OBJECT;
    if (!(vi = new_session(2)))
        return VI_ERROR_SYSTEM_ERROR;
    s = session(vi, 2);
    for (i = 0; i < ninst; i++)
        if (rsrc_match(expr, inst[i].rsrc))
            s->found[s->nfound++] = i;
    if (!s->nfound) {
        s->kind = 0;
        return VI_ERROR_RSRC_NFOUND;
    }
    strcpy(desc, inst[s->found[0]].rsrc);
    s->pos = 1;
    *findList = vi;
    *retCount = s->nfound;
    return VI_SUCCESS;
}

int viFindNext(int findList, char *desc)
{
    Session *s = session(findList, 2);
    if (!s)
        return VI_ERROR_INV_OBJECT;
    if (s->pos >= s->nfound)
        return VI_ERROR_RSRC_NFOUND;
    strcpy(desc, inst[s->found[s->pos++]].rsrc);
    return VI_SUCCESS;
}

int viOpen(int sesn, const char *desc, int mode, int timeout, int *vi)
{
    int i;
    (void)mode;
    (void)timeout;
    *vi = 0;
    if (sesn != RM_SESSION)
        return VI_ERROR_INV_OBJECT;
    for (i = 0; i < ninst && strcasecmp(inst[i].rsrc, desc); i++)
        ;
    if (i == ninst)
        return VI_ERROR_RSRC_NFOUND;
    if (!(*vi = new_session(1)))
        return VI_ERROR_SYSTEM_ERROR;
    ses[*vi - FIRST_SESSION].inst = i;
    return VI_SUCCESS;
}

int viClose(int vi)
{
    Session *s;
    int i;
    if (vi == RM_SESSION) {
        /* Closing the resource manager ends the find lists made through it. */
        for (i = 0; i < MAXSES; i++)
            if (ses[i].kind == 2)
                ses[i].kind = 0;
        return VI_SUCCESS;
    }
    if (!(s = session(vi, 1)) && !(s = session(vi, 2)))
        return VI_ERROR_INV_OBJECT;
    s->kind = 0;
    return VI_SUCCESS;
}

int viSetAttribute(int vi, int attrName, int attrValue)
{
    Session *s = session(vi, 1);
    int i;
    if (!s)
        return VI_ERROR_INV_OBJECT;
    for (i = 0; i < 7 && s->attr[i] && s->attr[i] != attrName; i++)
        ;
    s->attr[i] = attrName;
    s->value[i] = attrValue;
    return VI_SUCCESS;
}

int viWrite(int vi, const unsigned char *buf, int count, int *retCount)
{
    Session *s = session(vi, 1);
    char msg[1024];
    Inst *in;
    *retCount = 0;
    if (!s)
        return VI_ERROR_INV_OBJECT;
    in = &inst[s->inst];
    *retCount = count;
    snprintf(msg, sizeof msg, "%s%.*s", in->line, count, (const char *)buf);
    in->line[0] = 0;
    /* A serial link has no END signal: the instrument takes a message only at its line feed. */
    if (!strncasecmp(in->rsrc, "ASRL", 4) && !strchr(msg, '\n')) {
        snprintf(in->line, sizeof in->line, "%s", msg);
        return VI_SUCCESS;
    }
    /* A new message while a reply is unread discards the reply. */
    if (in->outpos < in->outlen) {
        in->outlen = in->outpos = 0;
        error(in, -410);
    }
    execute(in, msg);
    return VI_SUCCESS;
}

int viRead(int vi, unsigned char *buf, int count, int *retCount)
{
    Session *s = session(vi, 1);
    Inst *in;
    size_t n;
    *retCount = 0;
    if (!s)
        return VI_ERROR_INV_OBJECT;
    in = &inst[s->inst];
    n = in->outlen - in->outpos;
    if (n == 0)
        return VI_ERROR_TMO;
    if (n > (size_t)count)
        n = (size_t)count;
    memcpy(buf, in->out + in->outpos, n);
    in->outpos += n;
    *retCount = (int)n;
    if (in->outpos < in->outlen)
        return VI_SUCCESS_MAX_CNT;
    in->outlen = in->outpos = 0;
    return VI_SUCCESS;
}

int viReadToFile(int vi, const char *filename, unsigned int count, unsigned int *retCount)
{
    Session *s = session(vi, 1);
    Inst *in;
    size_t n;
    FILE *f;
    *retCount = 0;
    if (!s)
        return VI_ERROR_INV_OBJECT;
    in = &inst[s->inst];
    if (!(f = fopen(filename, "wb")))
        return VI_ERROR_FILE_ACCESS;
    n = in->outlen - in->outpos;
    if (n > count)
        n = count;
    fwrite(in->out + in->outpos, 1, n, f);
    fclose(f);
    in->outpos += n;
    *retCount = (unsigned int)n;
    if (n < count)
        return VI_ERROR_TMO;
    return in->outpos < in->outlen ? VI_SUCCESS_MAX_CNT : VI_SUCCESS;
}

int viStatusDesc(int vi, int status, char *desc)
{
    const char *text;
    (void)vi;
    switch (status) {
    case VI_SUCCESS: text = "The operation completed successfully."; break;
    case VI_SUCCESS_MAX_CNT: text = "The number of bytes asked for was read; more are pending."; break;
    case VI_ERROR_SYSTEM_ERROR: text = "No more sessions can be opened."; break;
    case VI_ERROR_INV_OBJECT: text = "The session is not valid."; break;
    case VI_ERROR_RSRC_NFOUND: text = "No such resource is present."; break;
    case VI_ERROR_TMO: text = "The timeout expired before a reply arrived."; break;
    case VI_ERROR_FILE_ACCESS: text = "The file could not be opened."; break;
    default: text = "Unknown status code."; break;
    }
    strcpy(desc, text);
    return VI_SUCCESS;
}
