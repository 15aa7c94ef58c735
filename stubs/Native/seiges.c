/* Stand-in for seiges.dll, the IGES translator of part 020 (libseiges.so through the dllmap in seiges.exe.config).
   GetIgesOptions/SetIgesOptions keep the options in the configuration file the caller names (TemplateFile), else in
   seiges.ini beside this library. IgesConvert imports IGES to X_T (conversionType 1) or exports X_T (2) or PAR/PSM
   (3) to IGES; it returns nonzero when the file was converted and 0 with ErrorMsg filled when not, as the caller
   (CallDLL.ConvertFile) reads it. */
#include "stub.h"

typedef struct {
    int32_t conversionType, importProcessOption, importConvertBlankSurfaces;
    wchar16 *ImportDrive, *ImportPath;
    int32_t exportBodyExportOption, exportOutputUnits, exportJamaFlavor;
    wchar16 *exportAuthor, *exportOrganization, *exportOriginatingSystem, *exportReceivingSystem, *ExportDrive, *ExportPath;
    int32_t status;
    void *lpStatusControl, *lpWorkingControl;
    wchar16 *IgesFile, *PSFile, *LogFile, *SchemaDir, *TemplateFile, *ErrorMsg;
} Options_S;

#define I(f) { #f, offsetof(Options_S, f), 'i', NULL }
#define S(f, d) { #f, offsetof(Options_S, f), 's', d }
static const option_field fields[] = {
    I(importProcessOption), I(importConvertBlankSurfaces), S(ImportDrive, "c:"), S(ImportPath, "c:\\"),
    I(exportBodyExportOption), I(exportOutputUnits), I(exportJamaFlavor), S(exportAuthor, ""),
    S(exportOrganization, ""), S(exportOriginatingSystem, ""), S(exportReceivingSystem, ""),
    S(ExportDrive, "c:"), S(ExportPath, "c:\\"),
};
#define NFIELDS (int)(sizeof fields / sizeof fields[0])

short GetIgesOptions(Options_S *o)
{
    char *path = options_file("seiges.ini", o->TemplateFile);
    short rc = options_read(o, fields, NFIELDS, path);
    free(path);
    return rc;
}

short SetIgesOptions(Options_S *o)
{
    char *path = options_file("seiges.ini", o->TemplateFile);
    short rc = options_write(o, fields, NFIELDS, path);
    free(path);
    return rc;
}

short IgesConvert(Options_S *o)
{
    char settings[2048], *a = w2a(o->exportAuthor), *g = w2a(o->exportOrganization), *os = w2a(o->exportOriginatingSystem),
         *rs = w2a(o->exportReceivingSystem), *sc = w2a(o->SchemaDir), *t = w2a(o->TemplateFile);
    int rc;
    o->ErrorMsg = NULL;
    if (o->conversionType == 1) {
        snprintf(settings, sizeof settings, "import option: %d\nconvert blanked surfaces: %d\nconfiguration: %s\nschema: %s",
                 o->importProcessOption, o->importConvertBlankSurfaces, t, sc);
        rc = convert_file("IGES import to X_T", o->IgesFile, o->PSFile, ".x_t", o->LogFile, settings, &o->ErrorMsg);
    } else if (o->conversionType == 2 || o->conversionType == 3) {
        snprintf(settings, sizeof settings, "export as: %d\nunits: %s\nJama flavour: %d\nauthor: %s\norganization: %s\n"
                 "originating system: %s\nreceiving system: %s\nconfiguration: %s\nschema: %s",
                 o->exportBodyExportOption, o->exportOutputUnits ? "mm" : "inch", o->exportJamaFlavor, a, g, os, rs, t, sc);
        rc = convert_file(o->conversionType == 2 ? "IGES export of X_T" : "IGES export of PAR/PSM", o->PSFile, o->IgesFile,
                          ".igs", o->LogFile, settings, &o->ErrorMsg);
    } else {
        snprintf(settings, sizeof settings, "Unknown conversion type %d", o->conversionType);
        o->ErrorMsg = a2w(settings);
        rc = 1;
    }
    free(a); free(g); free(os); free(rs); free(sc); free(t);
    o->status = rc;
    return rc == 0;
}
