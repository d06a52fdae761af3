/* Stand-in for Windows' ole32.dll, which this machine doesn't have: Mono finds it as libole32.so
   on LD_LIBRARY_PATH. CoCreateInstance creates the engine stand-in, EngineStub.dll from this
   library's own folder, through Mono's embedding API, which the mono executable exports. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <limits.h>
#include <stdio.h>
#include <string.h>

void *mono_domain_get(void);
void *mono_domain_assembly_open(void *domain, const char *name);
void *mono_assembly_get_image(void *assembly);
void *mono_class_from_name(void *image, const char *name_space, const char *name);
void *mono_class_get_method_from_name(void *klass, const char *name, int param_count);
void *mono_runtime_invoke(void *method, void *obj, void **params, void **exc);
void *mono_object_unbox(void *obj);

typedef int (*QueryInterfaceFunc)(void *self, const void *riid, void **ppv);
typedef unsigned (*ReleaseFunc)(void *self);

#define E_FAIL ((int)0x80004005)
#define REGDB_E_CLASSNOTREG ((int)0x80040154)

int CoCreateInstance(const void *rclsid, void *outer, unsigned context, const void *riid, void **ppv)
{
    Dl_info info;
    char path[PATH_MAX];
    const char *slash;
    void *assembly, *klass, *method, *result, *exc = NULL, *unknown, **vtable;
    void *args[1] = { (void *)rclsid };
    int hr;

    *ppv = NULL;
    dladdr((void *)CoCreateInstance, &info);
    slash = strrchr(info.dli_fname, '/');
    snprintf(path, sizeof path, "%.*s/EngineStub.dll", slash ? (int)(slash - info.dli_fname) : 1,
             slash ? info.dli_fname : ".");
    assembly = mono_domain_assembly_open(mono_domain_get(), path);
    klass = assembly ? mono_class_from_name(mono_assembly_get_image(assembly), "EngineStub", "Engine") : NULL;
    method = klass ? mono_class_get_method_from_name(klass, "CreateInstance", 1) : NULL;
    if (!method)
        return REGDB_E_CLASSNOTREG;
    result = mono_runtime_invoke(method, NULL, args, &exc);
    if (exc)
        return E_FAIL;
    unknown = *(void **)mono_object_unbox(result);
    if (!unknown)
        return REGDB_E_CLASSNOTREG;
    vtable = *(void ***)unknown;
    hr = ((QueryInterfaceFunc)vtable[0])(unknown, riid, ppv);
    ((ReleaseFunc)vtable[2])(unknown);
    return hr;
}
