/*
 * Stand-in for USER32.dll SendMessage (built as libUSER32.so and libuser32.so).
 * Not the Windows API: it hands the message to Win32Helper.dll (beside this library), which
 * finds the window's control and runs its WndProc on the control's own thread, so SendMessage
 * returns only after the window has handled the message, from any thread.
 * The mono_* functions resolve from the running mono process.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <libgen.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <string.h>

typedef struct _MonoDomain MonoDomain;
typedef struct _MonoAssembly MonoAssembly;
typedef struct _MonoImage MonoImage;
typedef struct _MonoClass MonoClass;
typedef struct _MonoMethod MonoMethod;
typedef struct _MonoObject MonoObject;

extern MonoDomain *mono_domain_get(void);
extern MonoAssembly *mono_domain_assembly_open(MonoDomain *domain, const char *name);
extern MonoImage *mono_assembly_get_image(MonoAssembly *assembly);
extern MonoClass *mono_class_from_name(MonoImage *image, const char *name_space, const char *name);
extern MonoMethod *mono_class_get_method_from_name(MonoClass *klass, const char *name, int param_count);
extern MonoObject *mono_runtime_invoke(MonoMethod *method, void *obj, void **params, MonoObject **exc);
extern void *mono_object_unbox(MonoObject *obj);

static MonoMethod *send_method;
static pthread_mutex_t init_lock = PTHREAD_MUTEX_INITIALIZER;

static MonoMethod *helper(void)
{
    pthread_mutex_lock(&init_lock);
    if (send_method == NULL) {
        Dl_info info;
        char path[4096];
        if (dladdr((void *)helper, &info) && info.dli_fname) {
            snprintf(path, sizeof path, "%s", info.dli_fname);
            snprintf(path + strlen(dirname(path)), sizeof path - strlen(path), "/Win32Helper.dll");
            MonoAssembly *a = mono_domain_assembly_open(mono_domain_get(), path);
            if (a) {
                MonoClass *c = mono_class_from_name(mono_assembly_get_image(a), "Win32Helper", "Window");
                if (c) send_method = mono_class_get_method_from_name(c, "SendMessage", 4);
            }
        }
        if (send_method == NULL) fprintf(stderr, "user32 stand-in: Win32Helper.dll not loaded\n");
    }
    pthread_mutex_unlock(&init_lock);
    return send_method;
}

intptr_t SendMessage(intptr_t hwnd, int msg, intptr_t wp, intptr_t lp)
{
    MonoMethod *m = helper();
    if (m == NULL) return 0;
    int64_t h = hwnd, w = wp, l = lp;
    int32_t n = msg;
    void *args[4] = { &h, &n, &w, &l };
    MonoObject *exc = NULL;
    MonoObject *r = mono_runtime_invoke(m, NULL, args, &exc);
    if (exc != NULL || r == NULL) return 0;
    return (intptr_t)*(int64_t *)mono_object_unbox(r);
}

intptr_t SendMessageA(intptr_t hwnd, int msg, intptr_t wp, intptr_t lp)
{
    return SendMessage(hwnd, msg, wp, lp);
}
