/* Stand-in for the CoCreateInstance of Windows' ole32.dll, the one COM call that Mono makes when
 * the program creates its recorder. There is no COM runtime here: for the recorder's CLSID it
 * loads the managed recorder stand-in (ScrRecServer.dll, beside this library) into the running
 * Mono and hands back the interface asked for; any other CLSID is not registered. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <string.h>
#include <mono/metadata/appdomain.h>
#include <mono/metadata/assembly.h>
#include <mono/metadata/class.h>
#include <mono/metadata/object.h>

typedef struct { unsigned char b[16]; } GUID;
typedef struct Unknown Unknown;
struct Unknown {
    struct {
        int (*QueryInterface)(Unknown *self, const GUID *riid, void **ppv);
        unsigned (*AddRef)(Unknown *self);
        unsigned (*Release)(Unknown *self);
    } *vtbl;
};

/* 79E2D3F4-BB89-4240-8A6E-E412C119D9F9 in its memory layout */
static const GUID CLSID_FMScrRec = {{ 0xF4, 0xD3, 0xE2, 0x79, 0x89, 0xBB, 0x40, 0x42,
                                      0x8A, 0x6E, 0xE4, 0x12, 0xC1, 0x19, 0xD9, 0xF9 }};

#define REGDB_E_CLASSNOTREG ((int)0x80040154)
#define E_FAIL ((int)0x80004005)

int CoCreateInstance(const GUID *rclsid, void *outer, unsigned context, const GUID *riid, void **ppv)
{
    Dl_info info;
    char path[4096];
    MonoObject *exc = NULL;
    *ppv = NULL;
    if (memcmp(rclsid, &CLSID_FMScrRec, sizeof(GUID)) != 0)
        return REGDB_E_CLASSNOTREG;

    if (!dladdr((void *)CoCreateInstance, &info))
        return E_FAIL;
    snprintf(path, sizeof(path), "%s", info.dli_fname);
    char *slash = strrchr(path, '/');
    snprintf(slash ? slash + 1 : path, sizeof(path) - (slash ? slash + 1 - path : 0), "ScrRecServer.dll");

    MonoAssembly *assembly = mono_domain_assembly_open(mono_domain_get(), path);
    if (!assembly)
        return REGDB_E_CLASSNOTREG;
    MonoClass *klass = mono_class_from_name(mono_assembly_get_image(assembly), "ScrRecServer", "Recorder");
    MonoMethod *create = klass ? mono_class_get_method_from_name(klass, "Create", 0) : NULL;
    if (!create)
        return REGDB_E_CLASSNOTREG;
    MonoObject *result = mono_runtime_invoke(create, NULL, NULL, &exc);
    if (exc || !result)
        return E_FAIL;

    Unknown *unknown = *(Unknown **)mono_object_unbox(result);
    int hr = unknown->vtbl->QueryInterface(unknown, riid, ppv);
    unknown->vtbl->Release(unknown);
    return hr;
}
