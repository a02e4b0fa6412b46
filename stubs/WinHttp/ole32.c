/* Stand-in for CoCreateInstance of Windows' ole32.dll, which Mono calls to create a [ComImport] class.
   It loads WinHttpStub.dll from this library's own folder and hands creation to its Factory.Create. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <libgen.h>
#include <stdio.h>
#include <string.h>

extern void *mono_domain_get(void);
extern void *mono_domain_assembly_open(void *domain, const char *name);
extern void *mono_assembly_get_image(void *assembly);
extern void *mono_method_desc_new(const char *name, int include_namespace);
extern void *mono_method_desc_search_in_image(void *desc, void *image);
extern void *mono_runtime_invoke(void *method, void *obj, void **params, void **exc);
extern void *mono_object_unbox(void *obj);
extern void *mono_threads_enter_gc_unsafe_region(void **stackdata);
extern void mono_threads_exit_gc_unsafe_region(void *cookie, void **stackdata);

int CoCreateInstance(const void *clsid, void *outer, unsigned ctx, const void *iid, void **ppv)
{
    Dl_info info;
    char folder[4096] = "", path[4096];
    void *assembly, *method, *result, *exc = NULL, *stackdata, *cookie;
    void *args[] = { &ppv };
    int hr = 0x80040154; /* REGDB_E_CLASSNOTREG */

    dladdr((void *) CoCreateInstance, &info);
    strncpy(folder, info.dli_fname, sizeof folder - 1);
    snprintf(path, sizeof path, "%s/WinHttpStub.dll", dirname(folder));
    /* Mono calls this from managed code in a GC safe region: the runtime is used in an unsafe one. */
    cookie = mono_threads_enter_gc_unsafe_region(&stackdata);
    assembly = mono_domain_assembly_open(mono_domain_get(), path);
    if (assembly) {
        method = mono_method_desc_search_in_image(mono_method_desc_new("WinHttpStub.Factory:Create", 1), mono_assembly_get_image(assembly));
        result = mono_runtime_invoke(method, NULL, args, &exc);
        hr = exc ? 0x80004005 /* E_FAIL */ : *(int *) mono_object_unbox(result);
    }
    mono_threads_exit_gc_unsafe_region(cookie, &stackdata);
    return hr;
}
