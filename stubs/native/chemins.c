/* Stand-in : la lecture des chemins Windows (séparateur \) par le code natif (libgdiplus)
   sous Mono. MONO_IOMAP ne couvre que le code managé ; préchargé (LD_PRELOAD) par ./test.sh et
   ./peltevo.sh, ce fopen remplace les \ par des / quand le chemin tel quel n existe pas. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <string.h>
#include <unistd.h>
FILE *fopen(const char *chemin, const char *mode)
{
    static FILE *(*vrai)(const char *, const char *);
    if (!vrai) vrai = (FILE *(*)(const char *, const char *))dlsym(RTLD_NEXT, "fopen");
    if (chemin && strchr(chemin, '\\') && access(chemin, F_OK) != 0) {
        char copie[4096];
        size_t i;
        for (i = 0; chemin[i] && i < sizeof copie - 1; i++) copie[i] = chemin[i] == '\\' ? '/' : chemin[i];
        copie[i] = 0;
        return vrai(copie, mode);
    }
    return vrai(chemin, mode);
}
