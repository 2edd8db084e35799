/* Stand-in des programmes hôtes que PelteVo lance : plink.exe et putty.exe, les clients SSH (PuTTY)
   lancés depuis son dossier sur un fichier de commandes pour l'analyseur en root (-m script) ;
   explorer.exe (l'Explorateur de Windows) et EXCEL.EXE, lancés par leur nom par le PATH ;
   AnyDesk.exe (assistance à distance), à côté de PelteVo.exe. Il ne contacte rien : il ajoute sa
   ligne de commande à <son nom>.log à côté de lui (plink.log, explorer.log, EXCEL.log...) et
   rend 0 ; les clients SSH y ajoutent le texte du script, ou rendent 1 quand il ne se lit pas,
   comme le vrai client. Natif : Mono relance un .exe managé trouvé par le PATH sous son nom nu,
   qu'il ne trouve plus. Copié sous chaque nom par 002_PelteVo/src/PelteVo.vbproj. */
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

int main(int argc, char **argv)
{
    char moi[4096], journal[4200], script[4096];
    ssize_t n = readlink("/proc/self/exe", moi, sizeof moi - 1);
    if (n < 0) return 1;
    moi[n] = 0;
    char *nom = strrchr(moi, '/') + 1, *point = strrchr(nom, '.');
    if (point) *point = 0;
    int ssh = !strcasecmp(nom, "plink") || !strcasecmp(nom, "putty");
    snprintf(journal, sizeof journal, "%s.log", moi);
    FILE *j = fopen(journal, "a");
    if (!j) return 1;
    for (int i = 1; i < argc; i++) fprintf(j, "%s%s", i > 1 ? " " : "", argv[i]);
    fputs("\n", j);
    int code = 0;
    if (ssh) {
        script[0] = 0;
        for (int i = 1; i + 1 < argc; i++)
            if (!strcmp(argv[i], "-m")) snprintf(script, sizeof script, "%s", argv[i + 1]);
        /* Chemin Windows (séparateur \) : lu avec des / */
        for (char *c = script; *c; c++) if (*c == '\\') *c = '/';
        FILE *s = script[0] ? fopen(script, "r") : NULL;
        if (s) {
            char bloc[4096];
            /* Le texte du script, sans la marque d'ordre d'octets UTF-8 que PelteVo écrit */
            size_t lus = fread(bloc, 1, 3, s);
            if (lus < 3 || memcmp(bloc, "\xEF\xBB\xBF", 3)) fwrite(bloc, 1, lus, j);
            while ((lus = fread(bloc, 1, sizeof bloc, s)) > 0) fwrite(bloc, 1, lus, j);
            fclose(s);
        } else {
            fprintf(j, "script illisible : %s\n", script);
            code = 1;
        }
    }
    fclose(j);
    return code;
}
