/* STAND-IN for the one call TitanManager makes into the Windows DLL Gdi32.dll, not part of
 * TitanManager. Mono loads it as libGdi32.so. AddFontMemResourceEx makes a font held in memory
 * visible to the renderer that draws the RichTextBox. Here that renderer is libgdiplus over Pango:
 * it gives each PrivateFontCollection its own Pango font map, whose font list Pango caches before
 * the font is added to the map's FcConfig. The call therefore wraps load_fontset of that font-map
 * class, so that a map whose FcConfig has gained fonts is told config_changed before it loads. */
#include <stdlib.h>
#include <string.h>
#include <ft2build.h>
#include FT_FREETYPE_H
#include <pango/pangocairo.h>
#include <pango/pangofc-fontmap.h>

typedef PangoFontset *(*LoadFontset)(PangoFontMap *, PangoContext *, const PangoFontDescription *, PangoLanguage *);
static LoadFontset real_load_fontset;

static PangoFontset *load_fontset(PangoFontMap *map, PangoContext *context,
                                  const PangoFontDescription *desc, PangoLanguage *language)
{
    FcConfig *config = pango_fc_font_map_get_config(PANGO_FC_FONT_MAP(map));
    FcFontSet *fonts = config ? FcConfigGetFonts(config, FcSetApplication) : NULL;
    int count = fonts ? fonts->nfont : 0;

    if (count != GPOINTER_TO_INT(g_object_get_data(G_OBJECT(map), "gdi32-font-count"))) {
        g_object_set_data(G_OBJECT(map), "gdi32-font-count", GINT_TO_POINTER(count));
        pango_fc_font_map_config_changed(PANGO_FC_FONT_MAP(map));
    }
    return real_load_fontset(map, context, desc, language);
}

void *AddFontMemResourceEx(void *font, int size, void *reserved, int *fonts)
{
    FT_Library library;
    FT_Face face;
    void *handle;

    *fonts = 0;
    if (FT_Init_FreeType(&library) != 0)
        return NULL;
    if (FT_New_Memory_Face(library, font, size, -1, &face) == 0) {
        *fonts = (int)face->num_faces;
        FT_Done_Face(face);
    }
    FT_Done_FreeType(library);
    if (*fonts == 0)
        return NULL;

    if (!real_load_fontset) {
        PangoFontMap *map = pango_cairo_font_map_new_for_font_type(CAIRO_FONT_TYPE_FT);
        PangoFontMapClass *klass = PANGO_FONT_MAP_GET_CLASS(map);
        real_load_fontset = klass->load_fontset;
        klass->load_fontset = load_fontset;
    }
    handle = malloc(size);
    memcpy(handle, font, size);
    return handle;
}
