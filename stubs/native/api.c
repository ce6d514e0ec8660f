/* Stand-in for the board CAD viewer's native api.dll (Evrenia.vb): plain C, no viewer and no drawing.
   It keeps the state the calls set (board folder, open board text, current view, view sizes, zoom,
   rotation, flip, window place, highlighted names) and answers as the viewer's remote API does:
   0 for done, 1 busy, 2 no viewer/board, 3 bad parameter (Evrenia.RAPI_Errors). */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define RAPI_SUCCESS 0
#define RAPI_NO_TRANSPORT 2
#define RAPI_BAD_PARAM 3

static char board_dir[4096];
static char *board_text;          /* contents of the open board file */
static long board_len;
static char cur_view = 'L';       /* 'L' or 'R' */
static short view_size[2] = {100, 100};
static short zoom_percent = 100;
static short rotation;            /* degrees, steps of 90 */
static short flip_state;
static short shown[16];
static short view_shown = 1;
static short win_top, win_left, win_height, win_width;
static short shift_h, shift_v;
static char bom_file[4096], annotation_file[4096];
static char found[2][512];

static void to_slashes(char *s) { for (; *s; s++) if (*s == '\\') *s = '/'; }

/* A name counts as found when it stands in the board file as a whole word. */
static int board_has(const char *name)
{
    size_t n;
    const char *p;
    if (!board_text || !name || !*name) return 0;
    n = strlen(name);
    for (p = board_text; (p = strstr(p, name)) != NULL; p++) {
        int before = (p == board_text) || strchr(" \t\r\n\",;:=<>()'", p[-1]) != NULL;
        int after = p[n] == 0 || strchr(" \t\r\n\",;:=<>()'", p[n]) != NULL;
        if (before && after) return 1;
    }
    return 0;
}

static short find_names(const char *a, const char *b)
{
    if (!board_text) return RAPI_NO_TRANSPORT;
    if (!a || !*a) return RAPI_BAD_PARAM;
    if (!board_has(a) || (b && *b && !board_has(b))) return RAPI_BAD_PARAM;
    snprintf(found[0], sizeof found[0], "%s", a);
    snprintf(found[1], sizeof found[1], "%s", b ? b : "");
    return RAPI_SUCCESS;
}

short SetBoardDir(const char *path)
{
    if (!path) return RAPI_BAD_PARAM;
    snprintf(board_dir, sizeof board_dir, "%s", path);
    to_slashes(board_dir);
    return RAPI_SUCCESS;
}

short OpenBoard(char *file_name, char *additional_params)
{
    char full[8192];
    FILE *f;
    long len;
    (void)additional_params;
    if (!file_name || !*file_name) return RAPI_BAD_PARAM;
    if (file_name[0] == '/' || file_name[0] == '\\' || file_name[1] == ':' || !*board_dir)
        snprintf(full, sizeof full, "%s", file_name);
    else  /* the folder and the name are joined as the callers join them: folder text, then name */
        snprintf(full, sizeof full, "%s%s", board_dir, file_name);
    to_slashes(full);
    f = fopen(full, "rb");
    if (!f) return RAPI_BAD_PARAM;
    fseek(f, 0, SEEK_END);
    len = ftell(f);
    fseek(f, 0, SEEK_SET);
    free(board_text);
    board_text = malloc(len + 1);
    board_len = board_text ? (long)fread(board_text, 1, len, f) : 0;
    if (board_text) board_text[board_len] = 0;
    fclose(f);
    found[0][0] = found[1][0] = 0;
    return board_text ? RAPI_SUCCESS : RAPI_NO_TRANSPORT;
}

short SetCurView(const char *view)
{
    if (!view || (view[0] != 'L' && view[0] != 'R' && view[0] != 'l' && view[0] != 'r')) return RAPI_BAD_PARAM;
    cur_view = (view[0] == 'l' || view[0] == 'L') ? 'L' : 'R';
    return RAPI_SUCCESS;
}

short Show(short what, short how)
{
    if (what < 1 || what > 11 || how < 0 || how > 1) return RAPI_BAD_PARAM;
    shown[what] = how;
    return RAPI_SUCCESS;
}

short ShowCurView(short what)
{
    if (what < 1 || what > 4) return RAPI_BAD_PARAM;
    view_shown = what;
    return RAPI_SUCCESS;
}

short ZoomCurView(short how, short how_many)
{
    switch (how) {
    case 1: zoom_percent = 100; break;                                  /* fit */
    case 2: if (zoom_percent < 16000) zoom_percent *= 2; break;          /* in twice */
    case 3: if (zoom_percent > 1) zoom_percent /= 2; break;              /* out twice */
    case 4: if (how_many <= 0) return RAPI_BAD_PARAM; zoom_percent = how_many; break;
    case 5: break;
    default: return RAPI_BAD_PARAM;
    }
    return board_text ? RAPI_SUCCESS : RAPI_NO_TRANSPORT;
}

short Rotate(void) { rotation = (short)((rotation + 90) % 360); return board_text ? RAPI_SUCCESS : RAPI_NO_TRANSPORT; }

short Flip(short how) { if (how < 0) return RAPI_BAD_PARAM; flip_state ^= how; return board_text ? RAPI_SUCCESS : RAPI_NO_TRANSPORT; }

short MoveCurView(short h, short v) { shift_h += h; shift_v += v; return board_text ? RAPI_SUCCESS : RAPI_NO_TRANSPORT; }

short ClearBom(void) { bom_file[0] = 0; return RAPI_SUCCESS; }

short ClearAnnotation(void) { annotation_file[0] = 0; return RAPI_SUCCESS; }

static short import_file(char *dest, size_t size, const char *name)
{
    char path[4096];
    FILE *f;
    if (!name || !*name) return RAPI_BAD_PARAM;
    snprintf(path, sizeof path, "%s", name);
    to_slashes(path);
    f = fopen(path, "rb");
    if (!f) return RAPI_BAD_PARAM;
    fclose(f);
    snprintf(dest, size, "%s", path);
    return RAPI_SUCCESS;
}

short ImportBom(const char *file_name) { return import_file(bom_file, sizeof bom_file, file_name); }

short ImportAnnotation(const char *file_name) { return import_file(annotation_file, sizeof annotation_file, file_name); }

short FindComponents(short zoom_in, const char *comp1, const char *comp2)
{
    short r = find_names(comp1, comp2);
    if (r == RAPI_SUCCESS && zoom_in) zoom_percent = 100;
    return r;
}

short FindNets(const char *net1, const char *net2) { return find_names(net1, net2); }

short SetCurViewSize(short percent)
{
    if (percent <= 0 || percent > 100) return RAPI_BAD_PARAM;
    view_size[cur_view == 'L' ? 0 : 1] = percent;
    view_size[cur_view == 'L' ? 1 : 0] = (short)(100 - percent);
    return RAPI_SUCCESS;
}

short FindPinVia(short zoom_in, const char *name)
{
    short r = find_names(name, NULL);
    if (r == RAPI_SUCCESS && zoom_in) zoom_percent = 100;
    return r;
}

short SetWindowSizeLocation(short top, short left, short height, short width)
{
    if (height < 0 || width < 0) return RAPI_BAD_PARAM;
    win_top = top; win_left = left; win_height = height; win_width = width;
    return RAPI_SUCCESS;
}
