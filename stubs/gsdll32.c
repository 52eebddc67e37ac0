/*
 * Stand-in for the Windows Ghostscript library gsdll32.dll that clsGhostScript declares.
 * Debian's libgs does the work: this library is linked against it, so Mono finds
 * gsapi_new_instance, gsapi_init_with_args, gsapi_exit and gsapi_delete_instance there.
 * Two calls differ, and JaldaVex.dll.config maps them to the functions below:
 * - gsapi_revision: the caller's GS_Revision holds two pointers and two 32-bit numbers and is
 *   passed with the 32-bit size 16, while libgs fills pointers and longs and refuses a smaller
 *   size;
 * - gsapi_init_with_args: the caller's arguments hold the operator .setpdfwrite, which older
 *   Ghostscript versions had and libgs 10 no longer knows; it is left out.
 */
#include <string.h>

typedef struct { const char *product; const char *copyright; long revision; long revisiondate; } gs_revision;
typedef struct { const char *product; const char *copyright; int revision; int revisiondate; } gs_revision32;

extern int gsapi_revision(gs_revision *pr, int len);

int gsapi_revision32(gs_revision32 *pr, int len)
{
    gs_revision r;
    int rc = gsapi_revision(&r, sizeof r);
    (void)len;
    if (rc != 0) return rc;
    pr->product = r.product;
    pr->copyright = r.copyright;
    pr->revision = (int)r.revision;
    pr->revisiondate = (int)r.revisiondate;
    return 0;
}

extern int gsapi_init_with_args(void *instance, int argc, char **argv);

int gsapi_init_with_args32(void *instance, int argc, char **argv)
{
    char *args[64];
    int i, n = 0;
    for (i = 0; i < argc && n < 64; i++)
        if (strcmp(argv[i], ".setpdfwrite") != 0) args[n++] = argv[i];
    return gsapi_init_with_args(instance, n, args);
}
