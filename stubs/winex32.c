/*
 * Stand-in for the Windows library WinEx32.DLL, which ExtjudgeClass calls. It judges a file's
 * real type from its leading bytes, never from its name, by handing them on to libmagic, and
 * writes the type as an extension (szFileEx) with libmagic's description and MIME type.
 * The file name arrives as UTF-8 and may hold "\" separators.
 */
#include <magic.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef struct {
    char szFileEx[512];
    char szExInfo1[256];
    char szExInfo2[512];
} tExInfo;

/* MIME types whose extension libmagic does not give, or gives in another form. */
static const char *const extensions[][2] = {
    {"video/x-msvideo", "avi"},
    {"video/mpeg", "mpg"},
    {"video/ogg", "ogm"},
    {"video/x-matroska", "mkv"},
    {"video/x-ms-asf", "wmv"},
    {"text/plain", "txt"},
    {"application/zip", "zip"},
};

static void copy(char *target, size_t size, const char *text)
{
    snprintf(target, size, "%s", text ? text : "");
}

int WinExGetVersion(void)
{
    return magic_version();
}

/* libmagic with its database, loaded once at the first call. */
static magic_t judge(void)
{
    static magic_t cookie;

    if (!cookie) {
        cookie = magic_open(MAGIC_NONE);
        if (cookie && magic_load(cookie, NULL) != 0) {
            magic_close(cookie);
            cookie = NULL;
        }
    }
    return cookie;
}

int WinExGetInfo(const char *fileName, int nBuff, tExInfo *data, unsigned int flag)
{
    char *path = strdup(fileName);
    unsigned char *head = malloc(nBuff > 0 ? nBuff : 1);
    magic_t cookie = judge();
    FILE *file;
    size_t length = 0;
    const char *mime;
    const char *ext;
    size_t i;
    (void)flag;

    memset(data, 0, sizeof(*data));
    for (char *p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    file = fopen(path, "rb");
    if (file) {
        length = fread(head, 1, nBuff > 0 ? nBuff : 0, file);
        fclose(file);
    }
    if (file && length > 0 && cookie) {
        magic_setflags(cookie, MAGIC_NONE);
        copy(data->szExInfo1, sizeof(data->szExInfo1), magic_buffer(cookie, head, length));
        magic_setflags(cookie, MAGIC_MIME_TYPE);
        mime = magic_buffer(cookie, head, length);
        copy(data->szExInfo2, sizeof(data->szExInfo2), mime);
        for (i = 0; i < sizeof(extensions) / sizeof(extensions[0]); i++)
            if (mime && strcmp(mime, extensions[i][0]) == 0)
                copy(data->szFileEx, sizeof(data->szFileEx), extensions[i][1]);
        if (!data->szFileEx[0]) {
            magic_setflags(cookie, MAGIC_EXTENSION);
            ext = magic_buffer(cookie, head, length);
            if (ext && strcmp(ext, "???") != 0)
                snprintf(data->szFileEx, sizeof(data->szFileEx), "%.*s", (int)strcspn(ext, "/"), ext);
        }
    }
    free(head);
    free(path);
    return data->szFileEx[0] != '\0';
}
