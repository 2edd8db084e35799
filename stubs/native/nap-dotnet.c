/* Stand-in for nap-dotnet.dll, the client of the analyser's NAP server (port 3555), with the five
 * entry points 006 fonctions.cs and 005 call. It contacts nothing: the analyser is the folder named
 * by PELTEVO_ANALYSEUR (unset or missing = not connected, nap_connect returns -1), and its measures
 * are the files data/cantor/data/measure/measure_NNNNNN there, in the analyser's XML, e.g.
 *   <t><t a="detectionResult"><d a="value">1.23</d><d a="sigma">0.12</d><i a="decision">0</i></t>
 *   <t a="spectrumInformation"><td a="startDate">2024:03:05T10:20:30.000</td><tp a="duration">3.5</tp>
 *   <tp a="liveTime">3.25</tp><d a="evChannel">10</d><d a="offset">0</d></t>
 *   <v a="spectrum">3 7 2</v></t>
 * Dates are taken as the server's clock (seconds since 1970, no time zone), periods in seconds
 * become microseconds. Struct layouts: 006 NapServer.cs (DotNetMeasureDetail, DotNetMeasureSummary). */
#define _GNU_SOURCE
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

typedef struct { double value, sigma; int decision; } Detection;
typedef struct { long long startDate, duration, liveTime; double evChannel, offset; } SpectreInfo;
typedef struct { int spectrum[8192]; Detection detectionResult; SpectreInfo spectrumInformation; } MeasureDetail;
typedef struct { int sampleType; char *properties[50]; } CustomData;
typedef struct { int id; SpectreInfo spectrumInformation; Detection detectionResult; CustomData customData; } MeasureSummary;

static int connecte;

static const char *racine(void) { return getenv("PELTEVO_ANALYSEUR"); }

int nap_connect(const char *serverName, const char *serverPort)
{
    const char *r = racine();
    DIR *d = r && *r ? opendir(r) : NULL;
    connecte = 0;
    if (!d) return -1;
    closedir(d);
    connecte = 1;
    return 0;
}

int nap_disconnect(void) { connecte = 0; return 0; }
int nap_unregisterObserver(void) { return 0; }

/* Text of the element whose attribute a="nom", or NULL. */
static const char *champ(const char *xml, const char *nom)
{
    char cle[64];
    snprintf(cle, sizeof cle, "a=\"%s\"", nom);
    const char *p = strstr(xml, cle);
    p = p ? strchr(p, '>') : NULL;
    return p ? p + 1 : NULL;
}

/* Decimal number with a point, whatever the C locale. */
static double nombre(const char *p)
{
    double v = 0, f = 1, signe = 1;
    if (!p) return 0;
    if (*p == '-') { signe = -1; p++; }
    for (; *p >= '0' && *p <= '9'; p++) v = v * 10 + (*p - '0');
    if (*p == '.') for (p++; *p >= '0' && *p <= '9'; p++) v += (*p - '0') * (f /= 10);
    return signe * v;
}

static char *lecture(int id)
{
    char chemin[4096];
    snprintf(chemin, sizeof chemin, "%s/data/cantor/data/measure/measure_%06d", racine(), id);
    FILE *f = fopen(chemin, "rb");
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    rewind(f);
    char *xml = calloc(1, n + 1);
    if (fread(xml, 1, n, f) != (size_t)n) { free(xml); xml = NULL; }
    fclose(f);
    return xml;
}

static void remplit(const char *xml, Detection *det, SpectreInfo *info)
{
    struct tm t = {0};
    const char *date = champ(xml, "startDate");
    det->value = nombre(champ(xml, "value"));
    det->sigma = nombre(champ(xml, "sigma"));
    det->decision = (int)nombre(champ(xml, "decision"));
    if (date && sscanf(date, "%d:%d:%dT%d:%d:%d", &t.tm_year, &t.tm_mon, &t.tm_mday, &t.tm_hour, &t.tm_min, &t.tm_sec) == 6) {
        t.tm_year -= 1900;
        t.tm_mon -= 1;
        info->startDate = timegm(&t);
    }
    info->duration = (long long)(nombre(champ(xml, "duration")) * 1e6 + 0.5);
    info->liveTime = (long long)(nombre(champ(xml, "liveTime")) * 1e6 + 0.5);
    info->evChannel = nombre(champ(xml, "evChannel"));
    info->offset = nombre(champ(xml, "offset"));
}

/* Returned as a one-byte bool ([return: MarshalAs(I1)]). */
unsigned char nap_get_measure(int id, MeasureDetail *m)
{
    memset(m, 0, sizeof *m);
    char *xml = connecte ? lecture(id) : NULL;
    if (!xml) return 0;
    remplit(xml, &m->detectionResult, &m->spectrumInformation);
    const char *p = champ(xml, "spectrum");
    for (int i = 0; p && i < 8192 && *p != '<'; i++) {
        char *fin;
        m->spectrum[i] = (int)strtol(p, &fin, 10);
        if (fin == p) break;
        p = fin + strspn(fin, " ,\t\r\n");
    }
    free(xml);
    return 1;
}

/* The measure with the highest id; returned as a four-byte BOOL (no MarshalAs). */
int nap_get_lastMeasure(MeasureSummary *s)
{
    char chemin[4096];
    int id = -1, n;
    struct dirent *e;
    memset(s, 0, sizeof *s);
    if (!connecte) return 0;
    snprintf(chemin, sizeof chemin, "%s/data/cantor/data/measure", racine());
    DIR *d = opendir(chemin);
    if (!d) return 0;
    while ((e = readdir(d)))
        if (strlen(e->d_name) == 14 && sscanf(e->d_name, "measure_%6d", &n) == 1 && n > id) id = n;
    closedir(d);
    char *xml = id >= 0 ? lecture(id) : NULL;
    if (!xml) return 0;
    s->id = id;
    remplit(xml, &s->detectionResult, &s->spectrumInformation);
    free(xml);
    return 1;
}
