/*
 * Stand-in for kernel32.dll's CreateFileA on the parallel port "LPT1", the receipt printer and cash
 * drawer that PCLASSB001pub/src/clsTPosPrint.vb (PrintString, OpenMoneyBox) opens through
 *     Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ...) As IntPtr
 * and then wraps in New FileStream(handle, FileAccess.ReadWrite).
 * Built as libkernel32.so beside the program (the name Mono probes for "kernel32").
 *
 * LPT1 becomes a file the run names: the environment variable LPT1_FILE, or LPT1.txt in the current
 * directory when it is unset.  The file is opened for append (created if missing), so successive
 * receipts and drawer commands accumulate.  Access, share mode and disposition are ignored.
 * Any other name gives INVALID_HANDLE_VALUE (-1); the callers open LPT1 only.
 *
 * Mono's FileStream accepts only a handle Mono itself opened, so the file is opened by calling
 * System.IO.MonoIO.Open(String, FileMode, FileAccess, FileShare, FileOptions, ByRef MonoIOError)
 * through Mono's embedding API, which the mono executable exports; the few functions needed are
 * declared here and looked up with dlsym, so no Mono headers or libraries are needed to build this.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define EXPORT __attribute__((visibility("default")))
#define INVALID_HANDLE_VALUE ((intptr_t)-1)

typedef struct MonoImage MonoImage;
typedef struct MonoClass MonoClass;
typedef struct MonoMethod MonoMethod;
typedef struct MonoMethodSignature MonoMethodSignature;
typedef struct MonoType MonoType;
typedef struct MonoDomain MonoDomain;
typedef struct MonoObject MonoObject;
typedef struct MonoString MonoString;
typedef struct MonoThread MonoThread;

#define MONO_TYPE_I      0x18   /* IntPtr */
#define MONO_TYPE_STRING 0x0e

/* System.IO enumerations */
enum { FileMode_Append = 6 };
enum { FileAccess_Write = 2 };
enum { FileShare_ReadWrite = 3 };
enum { FileOptions_None = 0 };
enum { SeekOrigin_End = 2 };

static struct {
    MonoImage *(*get_corlib)(void);
    MonoDomain *(*domain_get)(void);
    MonoThread *(*thread_attach)(MonoDomain *);
    MonoClass *(*class_from_name)(MonoImage *, const char *, const char *);
    MonoMethod *(*class_get_methods)(MonoClass *, void **);
    const char *(*method_get_name)(MonoMethod *);
    MonoMethodSignature *(*method_signature)(MonoMethod *);
    uint32_t (*signature_get_param_count)(MonoMethodSignature *);
    MonoType *(*signature_get_params)(MonoMethodSignature *, void **);
    int (*type_get_type)(MonoType *);
    MonoString *(*string_new)(MonoDomain *, const char *);
    MonoObject *(*runtime_invoke)(MonoMethod *, void *, void **, MonoObject **);
    void *(*object_unbox)(MonoObject *);
} api;

static MonoMethod *monoio_open, *monoio_seek;

#define RESOLVE(field, name) \
    if ((*(void **)&api.field = dlsym(RTLD_DEFAULT, name)) == NULL) return 0

static int resolve_api(void)
{
    if (api.object_unbox != NULL)
        return 1;
    RESOLVE(get_corlib, "mono_get_corlib");
    RESOLVE(domain_get, "mono_domain_get");
    RESOLVE(thread_attach, "mono_thread_attach");
    RESOLVE(class_from_name, "mono_class_from_name");
    RESOLVE(class_get_methods, "mono_class_get_methods");
    RESOLVE(method_get_name, "mono_method_get_name");
    RESOLVE(method_signature, "mono_method_signature");
    RESOLVE(signature_get_param_count, "mono_signature_get_param_count");
    RESOLVE(signature_get_params, "mono_signature_get_params");
    RESOLVE(type_get_type, "mono_type_get_type");
    RESOLVE(string_new, "mono_string_new");
    RESOLVE(runtime_invoke, "mono_runtime_invoke");
    RESOLVE(object_unbox, "mono_object_unbox");
    return 1;
}

/* The static method of System.IO.MonoIO with this name and parameter count whose first parameter
   has the given type: Open(String, FileMode, FileAccess, FileShare, FileOptions, ByRef MonoIOError)
   and Seek(IntPtr, Int64, SeekOrigin, ByRef MonoIOError). */
static MonoMethod *find_monoio(const char *name, uint32_t nparams, int first_type)
{
    MonoClass *klass = api.class_from_name(api.get_corlib(), "System.IO", "MonoIO");
    if (klass == NULL)
        return NULL;
    void *iter = NULL;
    MonoMethod *m;
    while ((m = api.class_get_methods(klass, &iter)) != NULL) {
        if (strcmp(api.method_get_name(m), name) != 0)
            continue;
        MonoMethodSignature *sig = api.method_signature(m);
        if (sig == NULL || api.signature_get_param_count(sig) != nparams)
            continue;
        void *piter = NULL;
        MonoType *first = api.signature_get_params(sig, &piter);
        if (first != NULL && api.type_get_type(first) == first_type)
            return m;
    }
    return NULL;
}

/* "LPT1", "lpt1:", "\\.\LPT1" */
static int is_lpt1(const char *name)
{
    if (name == NULL)
        return 0;
    if (strncmp(name, "\\\\.\\", 4) == 0)
        name += 4;
    return strcasecmp(name, "LPT1") == 0 || strcasecmp(name, "LPT1:") == 0;
}

EXPORT intptr_t CreateFileA(const char *lpFileName, uint32_t dwDesiredAccess, uint32_t dwShareMode,
                            void *lpSecurityAttributes, uint32_t dwCreationDisposition,
                            uint32_t dwFlagsAndAttributes, intptr_t hTemplateFile)
{
    (void)dwDesiredAccess; (void)dwShareMode; (void)lpSecurityAttributes;
    (void)dwCreationDisposition; (void)dwFlagsAndAttributes; (void)hTemplateFile;

    if (!is_lpt1(lpFileName))
        return INVALID_HANDLE_VALUE;
    const char *path = getenv("LPT1_FILE");
    if (path == NULL || *path == '\0')
        path = "LPT1.txt";

    if (!resolve_api())
        return INVALID_HANDLE_VALUE;
    MonoDomain *domain = api.domain_get();
    if (domain == NULL)
        return INVALID_HANDLE_VALUE;
    api.thread_attach(domain);           /* a no-op for the calling managed thread */
    if (monoio_open == NULL)
        monoio_open = find_monoio("Open", 6, MONO_TYPE_STRING);
    if (monoio_seek == NULL)
        monoio_seek = find_monoio("Seek", 4, MONO_TYPE_I);
    if (monoio_open == NULL || monoio_seek == NULL)
        return INVALID_HANDLE_VALUE;

    /* FileMode.Append creates the file if missing but leaves the position at 0 on Mono, so the
       handle is then moved to the end; Mono's FileStream(handle, ...) starts at the handle's
       current position.  FileStream does not check the access the handle was opened with;
       the callers only write. */
    int32_t mode = FileMode_Append, access = FileAccess_Write;
    int32_t share = FileShare_ReadWrite, options = FileOptions_None, error = 0;
    void *args[6] = { api.string_new(domain, path), &mode, &access, &share, &options, &error };
    MonoObject *exc = NULL;
    MonoObject *boxed = api.runtime_invoke(monoio_open, NULL, args, &exc);
    if (exc != NULL || boxed == NULL)
        return INVALID_HANDLE_VALUE;
    intptr_t handle = *(intptr_t *)api.object_unbox(boxed);
    if (handle == INVALID_HANDLE_VALUE)
        return INVALID_HANDLE_VALUE;

    int64_t offset = 0;
    int32_t origin = SeekOrigin_End;
    void *sargs[4] = { &handle, &offset, &origin, &error };
    exc = NULL;
    api.runtime_invoke(monoio_seek, NULL, sargs, &exc);
    return handle;
}
