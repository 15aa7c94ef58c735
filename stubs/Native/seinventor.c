/* Stand-in for seinventor.dll, the Inventor translator of part 001 (libseinventor.so through the dllmap in
   seINVENTOR.exe.config). ReadOptions/WriteOptions keep the options in seinventor.ini beside this library.
   ConvertFile imports an Inventor file to X_T (action 0); it returns 0 when the file was converted and 1 with
   ErrorMsg filled when not. */
#include "stub.h"

typedef struct {
    int32_t action;
    void *lpStatusControl, *lpWorkingControl;
    wchar16 *InputFile, *OutputFile, *LogFile, *SchemaDir, *InventorTransPath, *ErrorMsg, *ImportDrive, *ImportPath,
        *ExportDrive, *ExportPath;
} InventorOptions_s;

#define S(f, d) { #f, offsetof(InventorOptions_s, f), 's', d }
static const option_field fields[] = { S(ImportDrive, "c:"), S(ImportPath, "c:\\"), S(ExportDrive, "c:"), S(ExportPath, "c:\\") };
#define NFIELDS (int)(sizeof fields / sizeof fields[0])

short ReadOptions(InventorOptions_s *o)
{
    char *path = options_file("seinventor.ini", NULL);
    short rc = options_read(o, fields, NFIELDS, path);
    free(path);
    return rc;
}

short WriteOptions(InventorOptions_s *o)
{
    char *path = options_file("seinventor.ini", NULL);
    short rc = options_write(o, fields, NFIELDS, path);
    free(path);
    return rc;
}

short ConvertFile(InventorOptions_s *o)
{
    char settings[2048], *sc = w2a(o->SchemaDir), *tp = w2a(o->InventorTransPath);
    int rc;
    o->ErrorMsg = NULL;
    if (o->action == 0) {
        snprintf(settings, sizeof settings, "schema: %s\ntranslator: %s", sc, tp);
        rc = convert_file("Inventor import to X_T", o->InputFile, o->OutputFile, ".x_t", o->LogFile, settings, &o->ErrorMsg);
    } else {
        snprintf(settings, sizeof settings, "Unknown action %d", o->action);
        o->ErrorMsg = a2w(settings);
        rc = 1;
    }
    free(sc); free(tp);
    return rc;
}
