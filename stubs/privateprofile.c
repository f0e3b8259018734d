/*
 * Stand-in for the two INI calls of Windows' kernel32.dll that IniClass uses
 * (GetPrivateProfileString, WritePrivateProfileString). Mono reaches it through the
 * dllmap in src/App.config. The [section] / key=value work is handed on to GLib's key files.
 * Strings arrive as UTF-8; the file name may use "\" as separator.
 */
#include <glib.h>
#include <string.h>

static gchar *unix_path(const char *name)
{
    gchar *path = g_strdup(name);
    g_strdelimit(path, "\\", '/');
    return path;
}

static GKeyFile *load(const gchar *path)
{
    GKeyFile *keys = g_key_file_new();
    g_key_file_load_from_file(keys, path, G_KEY_FILE_KEEP_COMMENTS, NULL);
    return keys;
}

unsigned int GetPrivateProfileString(const char *section, const char *key, const char *def,
                                     char *buffer, unsigned int size, const char *file)
{
    gchar *path = unix_path(file);
    GKeyFile *keys = load(path);
    gchar *value = g_key_file_get_value(keys, section, key, NULL);
    const char *found = value ? value : (def ? def : "");
    unsigned int length = 0;

    if (size > 0) {
        length = strlen(found);
        if (length > size - 1)
            length = size - 1;
        memcpy(buffer, found, length);
        buffer[length] = '\0';
    }
    g_free(value);
    g_key_file_free(keys);
    g_free(path);
    return length;
}

/*
 * VB passes each ByVal String of a Declare by reference (VBByRefStr), and Mono copies it back
 * reading as many bytes as the string had characters. Cut the text there to whole characters so
 * that the copy is valid UTF-8; the caller does not use it.
 */
static void whole_characters(char *text)
{
    char *limit = text + g_utf8_strlen(text, -1), *end = text;

    while (*end && g_utf8_next_char(end) <= limit)
        end = g_utf8_next_char(end);
    memset(end, 0, limit - end);
}

int WritePrivateProfileString(char *section, char *key, char *value, char *file)
{
    gchar *path = unix_path(file);
    GKeyFile *keys = load(path);
    gboolean saved;

    g_key_file_set_value(keys, section, key, value);
    saved = g_key_file_save_to_file(keys, path, NULL);
    g_key_file_free(keys);
    g_free(path);
    whole_characters(section);
    whole_characters(key);
    whole_characters(value);
    whole_characters(file);
    return saved;
}
