/* Stand-in for Windows' USER32.DLL, whose SendMessageA WinMB calls (PrintText.vb) with
   EM_FORMATRANGE to draw a RichTextBox's text into a bitmap. Mono loads this library as
   libUSER32.so from the program's folder; it hands each call to the managed stand-in
   USER32.Messages.SendMessage in Stubs.dll (User32.vb), found through Mono's embedding API. */
void *mono_assembly_load_with_partial_name(const char *name, void *status);
void *mono_assembly_get_image(void *assembly);
void *mono_class_from_name(void *image, const char *name_space, const char *name);
void *mono_class_get_method_from_name(void *klass, const char *name, int param_count);
void *mono_method_get_unmanaged_thunk(void *method);

void *SendMessageA(void *hWnd, int msg, void *wParam, void *lParam)
{
    static void *(*send)(void *, int, void *, void *, void **);
    void *exception = 0;
    if (!send)
        send = mono_method_get_unmanaged_thunk(mono_class_get_method_from_name(mono_class_from_name(
            mono_assembly_get_image(mono_assembly_load_with_partial_name("Stubs", 0)), "USER32", "Messages"), "SendMessage", 4));
    return send(hWnd, msg, wParam, lParam, &exception);
}
