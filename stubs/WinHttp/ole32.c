/* Stand-in for CoCreateInstance of Windows' ole32.dll, which Mono calls to create a [ComImport] class.
   It loads WinHttpStub.dll from this library's own folder and hands creation to its Factory.Create.
   WrapConnectionPoint gives the stand-in's connection point a native wrapper: Mono turns a pointer that it
   made itself back into the managed object, but makes a COM object of a native one, as of a component's. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <libgen.h>
#include <stdio.h>
#include <stdlib.h>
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

typedef struct { void **vtbl; void **inner; long refs; } Wrapper;
typedef long (*Method)(void *, long, long, long);
#define INNER(self, slot) ((Method) (*(void ***) (self)->inner)[slot])

static const unsigned char IID_IUnknown[16] = { 0, 0, 0, 0, 0, 0, 0, 0, 0xC0, 0, 0, 0, 0, 0, 0, 0x46 };
static const unsigned char IID_IConnectionPoint[16] = { 0x86, 0xB2, 0x96, 0xB1, 0xB4, 0xBA, 0x1A, 0x10, 0xB6, 0x9C, 0x00, 0xAA, 0x00, 0x34, 0x1D, 0x07 };

static long QueryInterface(Wrapper *self, const void *iid, void **ppv)
{
    if (memcmp(iid, IID_IUnknown, 16) && memcmp(iid, IID_IConnectionPoint, 16))
        return INNER(self, 0)(self->inner, (long) iid, (long) ppv, 0);
    self->refs++;
    *ppv = self;
    return 0;
}

static long AddRef(Wrapper *self) { return ++self->refs; }

/* The wrapper holds no reference on the inner object: its caller holds the component, which outlives it. */
static long Release(Wrapper *self)
{
    long refs = --self->refs;
    if (!refs)
        free(self);
    return refs;
}

#define FORWARD(slot) static long Forward##slot(Wrapper *self, long a, long b, long c) { return INNER(self, slot)(self->inner, a, b, c); }
FORWARD(3) FORWARD(4) FORWARD(5) FORWARD(6) FORWARD(7)
static void *ConnectionPointMethods[] = { QueryInterface, AddRef, Release, Forward3, Forward4, Forward5, Forward6, Forward7 };

void *WrapConnectionPoint(void **inner)
{
    Wrapper *self = malloc(sizeof *self);
    self->vtbl = ConnectionPointMethods;
    self->inner = inner;
    self->refs = 1;
    return self;
}
