/* Stand-in for the two entry points of Windows' gdi32 that FontOrg3 calls to test a font,
   AddFontResourceA and RemoveFontResourceA; no Linux machine has gdi32. The work is done by
   FreeType: a font counts as added when FreeType opens it. The program's App.config maps
   "gdi32" to this library (a Mono dllmap). */
#include <ft2build.h>
#include FT_FREETYPE_H
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

static char **added;
static int added_count;

/* Windows paths arrive with backslashes; FreeType and fopen want slashes. */
static char *unix_path(const char *path)
{
    char *copy = strdup(path), *p;
    for (p = copy; *p; p++)
        if (*p == '\\')
            *p = '/';
    return copy;
}

/* The number of fonts in the file (each font of a collection counts), 0 when FreeType can't
   open it. */
static int count_fonts(const char *path)
{
    FT_Library library;
    FT_Face face;
    int count = 0;

    if (FT_Init_FreeType(&library))
        return 0;
    if (!FT_New_Face(library, path, 0, &face)) {
        count = (int)face->num_faces;
        FT_Done_Face(face);
    }
    FT_Done_FreeType(library);
    return count;
}

/* A Type 1 font comes as "metrics.pfm|outline.pfb": both files must be there, and the outline
   is the one opened. */
int AddFontResourceA(const char *file_name)
{
    char *path, *outline;
    int count;
    FILE *metrics;

    if (file_name == NULL)
        return 0;
    path = unix_path(file_name);
    outline = strchr(path, '|');
    if (outline != NULL) {
        *outline++ = '\0';
        metrics = fopen(path, "rb");
        if (metrics == NULL) {
            free(path);
            return 0;
        }
        fclose(metrics);
    } else {
        outline = path;
    }
    count = count_fonts(outline);
    free(path);
    if (count > 0) {
        added = realloc(added, (added_count + 1) * sizeof *added);
        added[added_count++] = strdup(file_name);
    }
    return count;
}

/* Nonzero only for a file that was added and not removed since. */
int RemoveFontResourceA(const char *file_name)
{
    int i;

    if (file_name == NULL)
        return 0;
    for (i = 0; i < added_count; i++) {
        if (strcmp(added[i], file_name) == 0) {
            free(added[i]);
            added[i] = added[--added_count];
            return 1;
        }
    }
    return 0;
}
