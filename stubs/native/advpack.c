/* Stand-in for advpack.dll's IsNTAdmin, which renmeNix's Outils.isUserAdmin calls: nonzero when
 * the user is the administrator (here: the process runs as root). */
#include <unistd.h>

int IsNTAdmin(int dwReserved, int *lpdwReserved)
{
    (void)dwReserved; (void)lpdwReserved;
    return geteuid() == 0;
}
