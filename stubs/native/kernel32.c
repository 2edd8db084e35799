/* Stand-in for the Windows kernel32.dll functions that renmeNix (ComINI, Outils) calls:
 * the ANSI profile (ini file) functions and the user locale's decimal separator.
 * Ini files: "\" is a path separator, section and key names are case-insensitive, lines end in
 * CRLF when written. Locale: the user's locale comes from LC_ALL / LC_NUMERIC / LANG; a
 * SetLocaleInfoA of the decimal separator holds for the rest of the process. */
#include <ctype.h>
#include <langinfo.h>
#include <locale.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define TAILLE 8192
typedef struct { char **l; int n; } Ini;

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* Reads the file's lines (without their line ends); a missing file gives no line. */
static void charge(const char *fichier, Ini *t, char *chemin)
{
    char *p, *ligne = NULL;
    size_t cap = 0;
    ssize_t lu;
    FILE *f;
    snprintf(chemin, 4096, "%s", fichier);
    for (p = chemin; *p; p++) if (*p == '\\') *p = '/';
    t->l = NULL; t->n = 0;
    if (!(f = fopen(chemin, "r"))) return;
    while ((lu = getline(&ligne, &cap, f)) >= 0) {
        while (lu > 0 && (ligne[lu - 1] == '\n' || ligne[lu - 1] == '\r')) ligne[--lu] = 0;
        t->l = realloc(t->l, (t->n + 1) * sizeof(char *));
        t->l[t->n++] = strdup(ligne);
    }
    free(ligne);
    fclose(f);
}

static int ecrit(const char *chemin, Ini *t)
{
    FILE *f = fopen(chemin, "w");
    int i;
    if (!f) return 0;
    for (i = 0; i < t->n; i++) fprintf(f, "%s\r\n", t->l[i]);
    return fclose(f) == 0;
}

static void libere(Ini *t)
{
    while (t->n > 0) free(t->l[--t->n]);
    free(t->l);
}

/* The section name of a "[name]" line into nom (or NULL), else 0. */
static int est_section(const char *ligne, char *nom)
{
    char tmp[1024], *s, *e;
    snprintf(tmp, sizeof tmp, "%s", ligne);
    s = trim(tmp);
    if (*s != '[' || !(e = strchr(s, ']'))) return 0;
    *e = 0;
    if (nom) strcpy(nom, trim(s + 1));
    return 1;
}

/* Splits a "key=value" line into cle and valeur (trimmed); 0 for a comment or a line without "=". */
static int est_cle(const char *ligne, char *cle, char **valeur, char *tmp)
{
    char *s, *eg;
    snprintf(tmp, TAILLE, "%s", ligne);
    s = trim(tmp);
    if (*s == ';' || !(eg = strchr(s, '='))) return 0;
    *eg = 0;
    snprintf(cle, 1024, "%s", trim(s));
    *valeur = trim(eg + 1);
    return 1;
}

/* Index of the section's header line, or -1; *fin gets the index after its last line. */
static int trouve_section(Ini *t, const char *section, int *fin)
{
    char nom[1024];
    int i, debut = -1;
    for (i = 0; i < t->n; i++) {
        if (!est_section(t->l[i], nom)) continue;
        if (debut >= 0) break;
        if (strcasecmp(nom, section) == 0) debut = i;
    }
    *fin = i;
    return debut;
}

/* Index of the key's line in the section [debut, fin), or -1. */
static int trouve_cle(Ini *t, int debut, int fin, const char *cle, char **valeur, char *tmp)
{
    char nom[1024];
    int i;
    for (i = debut + 1; i < fin; i++)
        if (est_cle(t->l[i], nom, valeur, tmp) && strcasecmp(nom, cle) == 0) return i;
    return -1;
}

/* Copies a double-NUL list of len bytes (its last NUL not counted) as Windows does: when it
 * doesn't fit, it is cut and ends in two NULs, and size - 2 is returned. */
static int copie_liste(char *buf, int size, const char *liste, int len)
{
    if (size <= 0) return 0;
    if (len + 1 <= size) { memcpy(buf, liste, len + 1); if (len == 0 && size > 1) buf[1] = 0; return len; }
    if (size < 2) { buf[0] = 0; return 0; }
    memcpy(buf, liste, size - 2);
    buf[size - 2] = buf[size - 1] = 0;
    return size - 2;
}

/* Copies a string, cut to size - 1 characters; returns the characters copied. */
static int copie_texte(char *buf, int size, const char *s)
{
    int len = strlen(s);
    if (size <= 0) return 0;
    if (len > size - 1) len = size - 1;
    memcpy(buf, s, len);
    buf[len] = 0;
    return len;
}

static void ajoute(char **liste, int *len, const char *s)
{
    int l = strlen(s);
    *liste = realloc(*liste, *len + l + 2);
    memcpy(*liste + *len, s, l + 1);
    *len += l + 1;
    (*liste)[*len] = 0;
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *buf, int size, const char *file)
{
    char chemin[4096], nom[1024], tmp[TAILLE], defaut[1024], *valeur, *liste = NULL;
    int debut, fin, i, len = 0, r;
    Ini t;
    charge(file, &t, chemin);
    if (!app) {                       /* no section: every section name */
        for (i = 0; i < t.n; i++)
            if (est_section(t.l[i], nom)) ajoute(&liste, &len, nom);
        r = copie_liste(buf, size, liste ? liste : "", len);
        free(liste);
        libere(&t);
        return r;
    }
    snprintf(defaut, sizeof defaut, "%s", def ? def : "");
    valeur = defaut;
    {   /* trailing blanks of the default are dropped */
        char *e = defaut + strlen(defaut);
        while (e > defaut && isspace((unsigned char)e[-1])) *--e = 0;
    }
    debut = trouve_section(&t, app, &fin);
    if (debut < 0 || trouve_cle(&t, debut, fin, key, &valeur, tmp) < 0) valeur = defaut;
    else {
        int l = strlen(valeur);   /* a value between matching quotes loses them */
        if (l >= 2 && (valeur[0] == '"' || valeur[0] == '\'') && valeur[l - 1] == valeur[0]) { valeur[l - 1] = 0; valeur++; }
    }
    r = copie_texte(buf, size, valeur);
    libere(&t);
    return r;
}

int GetPrivateProfileSectionA(const char *app, char *buf, int size, const char *file)
{
    char chemin[4096], nom[1024], tmp[TAILLE], ligne[TAILLE + 1024], *valeur, *liste = NULL;
    int debut, fin, i, len = 0, r;
    Ini t;
    charge(file, &t, chemin);
    debut = trouve_section(&t, app, &fin);
    for (i = debut + 1; debut >= 0 && i < fin; i++) {
        if (est_cle(t.l[i], nom, &valeur, tmp)) snprintf(ligne, sizeof ligne, "%s=%s", nom, valeur);
        else { snprintf(tmp, TAILLE, "%s", t.l[i]); snprintf(ligne, sizeof ligne, "%s", trim(tmp)); }
        if (ligne[0] && ligne[0] != ';') ajoute(&liste, &len, ligne);
    }
    r = copie_liste(buf, size, liste ? liste : "", len);
    free(liste);
    libere(&t);
    return r;
}

int GetPrivateProfileSectionNamesA(char *buf, int size, const char *file)
{
    return GetPrivateProfileStringA(NULL, NULL, NULL, buf, size, file);
}

/* Puts a line at index i, moving the next ones down. */
static void insere(Ini *t, int i, const char *ligne)
{
    t->l = realloc(t->l, (t->n + 1) * sizeof(char *));
    memmove(t->l + i + 1, t->l + i, (t->n - i) * sizeof(char *));
    t->l[i] = strdup(ligne);
    t->n++;
}

static void supprime(Ini *t, int i, int nb)
{
    int j;
    for (j = i; j < i + nb; j++) free(t->l[j]);
    memmove(t->l + i, t->l + i + nb, (t->n - i - nb) * sizeof(char *));
    t->n -= nb;
}

/* Index after the section's last non-blank line, where a new key goes; adds the section at the
 * end of the file when it is missing. */
static int fin_section(Ini *t, const char *app)
{
    char ligne[1024], tmp[TAILLE];
    int fin, debut = trouve_section(t, app, &fin);
    if (debut < 0) {
        snprintf(ligne, sizeof ligne, "[%s]", app);
        insere(t, t->n, ligne);
        return t->n;
    }
    while (fin > debut + 1 && (snprintf(tmp, TAILLE, "%s", t->l[fin - 1]), !*trim(tmp))) fin--;
    return fin;
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *str, const char *file)
{
    char chemin[4096], tmp[TAILLE], ligne[TAILLE], *valeur;
    int debut, fin, i, r;
    Ini t;
    if (!app) return 0;
    charge(file, &t, chemin);
    debut = trouve_section(&t, app, &fin);
    if (!key) {                       /* no key: the section goes */
        if (debut >= 0) supprime(&t, debut, fin - debut);
    } else {
        i = debut >= 0 ? trouve_cle(&t, debut, fin, key, &valeur, tmp) : -1;
        if (!str) {                   /* no value: the key goes */
            if (i >= 0) supprime(&t, i, 1);
        } else {
            snprintf(ligne, sizeof ligne, "%s=%s", key, str);
            if (i >= 0) { free(t.l[i]); t.l[i] = strdup(ligne); }
            else insere(&t, fin_section(&t, app), ligne);
        }
    }
    r = ecrit(chemin, &t);
    libere(&t);
    return r;
}

int WritePrivateProfileSectionA(const char *app, const char *str, const char *file)
{
    char chemin[4096], nom[1024];
    const char *p;
    int debut, fin, i, r;
    Ini t;
    if (!app) return 0;
    charge(file, &t, chemin);
    debut = trouve_section(&t, app, &fin);
    if (!str) {                       /* no list: the section goes */
        if (debut >= 0) supprime(&t, debut, fin - debut);
    } else {                          /* the lines of the NUL-separated list replace the section's */
        if (debut < 0) {
            snprintf(nom, sizeof nom, "[%s]", app);
            insere(&t, t.n, nom);
            debut = t.n - 1; fin = t.n;
        }
        supprime(&t, debut + 1, fin - debut - 1);
        for (i = debut + 1, p = str; *p; p += strlen(p) + 1) insere(&t, i++, p);
    }
    r = ecrit(chemin, &t);
    libere(&t);
    return r;
}

/* Locale: the few LCIDs of the user locales that matter here, by name. */
static const struct { int lcid; const char *nom; } locales[] = {
    { 0x040C, "fr_FR" }, { 0x080C, "fr_BE" }, { 0x100C, "fr_CH" }, { 0x0C0C, "fr_CA" },
    { 0x0409, "en_US" }, { 0x0809, "en_GB" }, { 0x0407, "de_DE" }, { 0x0410, "it_IT" }, { 0x0C0A, "es_ES" },
};
#define LOCALE_USER_DEFAULT 0x0400
#define LOCALE_SDECIMAL 0x0E
static char separateur[8];           /* set by SetLocaleInfoA for the user locale */

static const char *nom_utilisateur(void)
{
    const char *v;
    if ((v = getenv("LC_ALL")) && *v) return v;
    if ((v = getenv("LC_NUMERIC")) && *v) return v;
    if ((v = getenv("LANG")) && *v) return v;
    return "C";
}

int GetUserDefaultLCID(void)
{
    const char *nom = nom_utilisateur();
    unsigned i;
    for (i = 0; i < sizeof locales / sizeof *locales; i++)
        if (strncmp(nom, locales[i].nom, 5) == 0) return locales[i].lcid;
    return LOCALE_USER_DEFAULT;
}

/* cchData 0: the size needed, NUL included. Too small a buffer: cut, and 0 returned. */
int GetLocaleInfoA(int lcid, int type, char *data, int cchData)
{
    char nom[64], val[8];
    const char *n = NULL;
    unsigned i;
    int len;
    locale_t loc;
    if ((type & 0xFFFF) != LOCALE_SDECIMAL) return 0;
    if (lcid == LOCALE_USER_DEFAULT || lcid == GetUserDefaultLCID()) {
        if (separateur[0]) n = "";
        else n = nom_utilisateur();
    }
    for (i = 0; !n && i < sizeof locales / sizeof *locales; i++)
        if (locales[i].lcid == lcid) { snprintf(nom, sizeof nom, "%s.UTF-8", locales[i].nom); n = nom; }
    if (!n) return 0;
    if (!*n) snprintf(val, sizeof val, "%s", separateur);
    else {
        loc = newlocale(LC_NUMERIC_MASK, n, (locale_t)0);
        if (!loc) loc = newlocale(LC_NUMERIC_MASK, "C", (locale_t)0);
        snprintf(val, sizeof val, "%s", nl_langinfo_l(RADIXCHAR, loc));
        freelocale(loc);
    }
    len = strlen(val) + 1;
    if (cchData == 0) return len;
    memcpy(data, val, len <= cchData ? len : cchData);
    return len <= cchData ? len : 0;
}

int SetLocaleInfoA(int lcid, int type, const char *data)
{
    if ((type & 0xFFFF) != LOCALE_SDECIMAL || !data || strlen(data) >= sizeof separateur) return 0;
    if (lcid != LOCALE_USER_DEFAULT && lcid != GetUserDefaultLCID()) return 0;
    strcpy(separateur, data);
    return 1;
}
