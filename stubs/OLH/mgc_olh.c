/*
 * Stand-in for mgc_olh.dll, the Windows online-help library (InfoHub) that the program's Help menu
 * calls through OLHHelp.OlhHelpCall, and which is not to be had here. It opens no help viewer: it
 * records each call (handle, topic, type) as a line in $TMPDIR/help.log (/tmp/help.log when TMPDIR
 * is unset) and returns 0. LP_Wizard's project builds it with gcc into libmgc_olh.so beside the
 * exe, and the exe's config (app.config) maps the Declare's library name to it under Mono.
 */
#include <stdio.h>
#include <stdlib.h>

int OlhHelpCall(const char *handle, const char *topic, int type)
{
    const char *dir = getenv("TMPDIR");
    char path[4096];
    FILE *log;

    snprintf(path, sizeof path, "%s/help.log", dir && *dir ? dir : "/tmp");
    log = fopen(path, "a");
    if (log == NULL)
        return -1;
    fprintf(log, "%s %s %d\n", handle, topic, type);
    fclose(log);
    return 0;
}
