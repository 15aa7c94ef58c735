/* Stand-in for sestep.dll, the STEP translator of part 018 (libsestep.so through the dllmap in seSTEP.exe.config).
   ReadOptions/WriteOptions keep the options in sestep.ini beside this library. ProcessFile imports STEP to X_T
   (action 0) or exports X_T (1) or PAR/PSM (2) to STEP with the header, model class and units; it returns 0 when
   the file was converted and 1 with ErrorMsg filled when not. */
#include "stub.h"

typedef struct {
    int32_t action, status, OutputUnits, ImportOptions, SolidBody;
    void *lpStatusControl, *lpWorkingControl;
    wchar16 *InputFile, *OutputFile, *LogFile, *SchemaDir, *StepTransPath, *ErrorMsg, *Author, *Organization,
        *ProgramName, *TimeStamp, *Description, *ImportDrive, *ImportPath, *ExportDrive, *ExportPath;
} Options_s;

#define I(f) { #f, offsetof(Options_s, f), 'i', NULL }
#define S(f, d) { #f, offsetof(Options_s, f), 's', d }
static const option_field fields[] = {
    I(OutputUnits), I(ImportOptions), I(SolidBody), S(Author, ""), S(Organization, ""), S(ProgramName, ""),
    S(TimeStamp, ""), S(Description, ""), S(ImportDrive, "c:"), S(ImportPath, "c:\\"), S(ExportDrive, "c:"),
    S(ExportPath, "c:\\"),
};
#define NFIELDS (int)(sizeof fields / sizeof fields[0])

short ReadOptions(Options_s *o)
{
    char *path = options_file("sestep.ini", NULL);
    short rc = options_read(o, fields, NFIELDS, path);
    free(path);
    return rc;
}

short WriteOptions(Options_s *o)
{
    char *path = options_file("sestep.ini", NULL);
    short rc = options_write(o, fields, NFIELDS, path);
    free(path);
    return rc;
}

short ProcessFile(Options_s *o)
{
    static const char *units[] = { "unknown", "millimeters", "meters", "inches" };
    static const char *classes[] = { "Class II wireframe", "Class IV surface model", "Class VI manifold solid" };
    char settings[4096], *a = w2a(o->Author), *g = w2a(o->Organization), *p = w2a(o->ProgramName), *t = w2a(o->TimeStamp),
         *d = w2a(o->Description), *sc = w2a(o->SchemaDir), *tp = w2a(o->StepTransPath);
    int rc;
    o->ErrorMsg = NULL;
    if (o->action == 0) {
        snprintf(settings, sizeof settings, "import options: %d\nschema: %s\ntranslator: %s", o->ImportOptions, sc, tp);
        rc = convert_file("STEP import to X_T", o->InputFile, o->OutputFile, ".x_t", o->LogFile, settings, &o->ErrorMsg);
    } else if (o->action == 1 || o->action == 2) {
        snprintf(settings, sizeof settings, "author: %s\norganization: %s\nprogram: %s\ntime stamp: %s\ndescription: %s\n"
                 "model class: %s\nunits: %s\nschema: %s\ntranslator: %s", a, g, p, t, d,
                 o->SolidBody >= 0 && o->SolidBody <= 2 ? classes[o->SolidBody] : "unknown",
                 o->OutputUnits >= 0 && o->OutputUnits <= 3 ? units[o->OutputUnits] : "unknown", sc, tp);
        rc = convert_file(o->action == 1 ? "STEP export of X_T" : "STEP export of PAR/PSM", o->InputFile, o->OutputFile,
                          ".stp", o->LogFile, settings, &o->ErrorMsg);
    } else {
        snprintf(settings, sizeof settings, "Unknown action %d", o->action);
        o->ErrorMsg = a2w(settings);
        rc = 1;
    }
    free(a); free(g); free(p); free(t); free(d); free(sc); free(tp);
    o->status = rc;
    return rc;
}
