/* Stand-in for the three user32 entry points that obtaTra declares, for Mono on Linux, where
 * user32 does not exist; obtaTra.dll.config maps "user32" and "user32.dll" here. GetDCEx and
 * ReleaseDC let TextBoxF draw on its X window through libgdiplus; LoadKeyboardLayoutA loads
 * nothing. */
#include <X11/Xlib.h>

int GdipCreateFromXDrawable_linux(Drawable drawable, Display *display, void **graphics);
int GdipDeleteGraphics(void *graphics);
void *mono_image_loaded(const char *name);
void *mono_class_from_name(void *image, const char *space, const char *name);
void *mono_class_get_field_from_name(void *klass, const char *name);
void *mono_class_vtable(void *domain, void *klass);
void *mono_domain_get(void);
void mono_field_static_get_value(void *vtable, void *field, void *value);

static Display *display;
static Window window;
static Pixmap pixmap;
static GC gc;
static unsigned int width, height;

/* Mono's own X connection, so that the frame reaches the server after the control's painting
 * and not before it. */
static Display *open_display(void)
{
    void *image = mono_image_loaded("System.Windows.Forms");
    void *klass = image ? mono_class_from_name(image, "System.Windows.Forms", "XplatUIX11") : 0;
    void *field = klass ? mono_class_get_field_from_name(klass, "DisplayHandle") : 0;
    Display *found = 0;
    if (field)
        mono_field_static_get_value(mono_class_vtable(mono_domain_get(), klass), field, &found);
    return found ? found : XOpenDisplay(0);
}

/* hwnd is the control's X window id, which holds the client area; DCX_WINDOW (flag 1) asks for
 * the whole window, its parent. The context draws on a copy of the window with its client area,
 * which ReleaseDC puts back. */
void *GetDCEx(void *hwnd, void *clip, unsigned int flags)
{
    Window root, parent, *children;
    unsigned int count, border, depth;
    int x, y;
    XGCValues values;
    void *graphics = 0;
    if (!display)
        display = open_display();
    window = (Window)hwnd;
    if (!display || !XGetGeometry(display, window, &root, &x, &y, &width, &height, &border, &depth))
        return 0;
    if ((flags & 1) && XQueryTree(display, window, &root, &parent, &children, &count)) {
        XFree(children);
        window = parent;
        XGetGeometry(display, window, &root, &x, &y, &width, &height, &border, &depth);
    }
    values.subwindow_mode = IncludeInferiors;
    values.graphics_exposures = False;
    gc = XCreateGC(display, window, GCSubwindowMode | GCGraphicsExposures, &values);
    pixmap = XCreatePixmap(display, window, width, height, depth);
    XCopyArea(display, window, pixmap, gc, 0, 0, width, height, 0, 0);
    GdipCreateFromXDrawable_linux(pixmap, display, &graphics);
    return graphics;
}

int ReleaseDC(void *hwnd, void *hdc)
{
    GdipDeleteGraphics(hdc);
    XCopyArea(display, pixmap, window, gc, 0, 0, width, height, 0, 0);
    XFreePixmap(display, pixmap);
    XFreeGC(display, gc);
    XFlush(display);
    return 1;
}

/* No keyboard layout can be loaded here. */
int LoadKeyboardLayoutA(const char *klid, int flags)
{
    return 0;
}
