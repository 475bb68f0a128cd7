/*
 * Stand-in for Windows CE's coredll.dll, the device's system library, for the functions that
 * PocketZax calls. SystemParametersInfoW answers SPI_GETPLATFORMTYPE from the WINCE_PLATFORM
 * environment variable ("PocketPC" when unset, or "SmartPhone"). SendMessage is handed, through
 * Mono's embedding API, to WindowsCEStandIn.EditControl in Microsoft.WindowsCE.Forms.dll, which
 * answers the edit control messages from the TextBox that owns the handle.
 */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <mono/jit/jit.h>
#include <mono/metadata/assembly.h>
#include <mono/metadata/class.h>
#include <mono/metadata/object.h>

#define SPI_GETPLATFORMTYPE 0x101

int SystemParametersInfoW(unsigned int action, unsigned int param, void *pv, unsigned int winIni)
{
    const char *platform = getenv("WINCE_PLATFORM");
    uint16_t *buffer = pv;
    size_t i, length;

    if (action != SPI_GETPLATFORMTYPE || buffer == NULL)
        return 0;
    if (platform == NULL || *platform == '\0')
        platform = "PocketPC";
    length = strlen(platform);
    if (length + 1 > param)
        return 0;
    for (i = 0; i < length; i++)
        buffer[i] = (unsigned char)platform[i];
    buffer[length] = 0;
    return 1;
}

static MonoMethod *edit_control_message(void)
{
    static MonoMethod *method;
    MonoAssemblyName *name;
    MonoAssembly *assembly;
    MonoImageOpenStatus status;
    MonoClass *klass;

    if (method != NULL)
        return method;
    name = mono_assembly_name_new("Microsoft.WindowsCE.Forms");
    assembly = mono_assembly_loaded(name);
    if (assembly == NULL)
        assembly = mono_assembly_load(name, NULL, &status);
    mono_assembly_name_free(name);
    if (assembly == NULL)
        return NULL;
    klass = mono_class_from_name(mono_assembly_get_image(assembly), "WindowsCEStandIn", "EditControl");
    if (klass != NULL)
        method = mono_class_get_method_from_name(klass, "SendMessage", 4);
    return method;
}

intptr_t SendMessage(void *hWnd, int msg, intptr_t wParam, intptr_t lParam)
{
    MonoMethod *method = edit_control_message();
    void *args[4] = { &hWnd, &msg, &wParam, &lParam };
    MonoObject *result;

    if (method == NULL)
        return 0;
    result = mono_runtime_invoke(method, NULL, args, NULL);
    return result == NULL ? 0 : *(intptr_t *)mono_object_unbox(result);
}
