/* Stand-in for Windows' advapi32, so that RegistryTools reaches a registry under Mono on Linux.
 * It holds only the eight registry functions that RegistryTools declares. Each key is a folder
 * under the folder that REGISTRY_ROOT names, one folder per predefined root (HKEY_CURRENT_USER
 * and the rest); each value is a file in its key's folder: its type as a number on the first
 * line, then its data (the text of a REG_SZ, with its terminating null only where the writer
 * counted it, the decimal number of a REG_DWORD, else the bytes). Strings come from Mono as
 * UTF-8, and RegistryTools counts them in characters, so the sizes of REG_SZ and REG_EXPAND_SZ
 * data are counted in characters here.
 * Build: gcc -shared -fPIC -o libadvapi32.so advapi32.c */
#include <dirent.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

#define ERROR_SUCCESS 0
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_ACCESS_DENIED 5
#define ERROR_INVALID_HANDLE 6
#define ERROR_INVALID_PARAMETER 87
#define ERROR_MORE_DATA 234
#define ERROR_NO_MORE_ITEMS 259
#define REG_SZ 1
#define REG_EXPAND_SZ 2
#define REG_DWORD 4
#define ROOT_HANDLE 0x80000000u

static const char *roots[] = {"HKEY_CLASSES_ROOT", "HKEY_CURRENT_USER", "HKEY_LOCAL_MACHINE",
                              "HKEY_USERS", "HKEY_PERFORMANCE_DATA", "HKEY_CURRENT_CONFIG",
                              "HKEY_DYN_DATA"};
static char **handles; /* handle h (from 1) is the folder handles[h - 1], NULL when closed */
static int handle_count;

/* The folder of an open key, or NULL for an unknown handle. */
static const char *key_folder(int32_t hKey, char *buf, size_t size) {
    uint32_t root = (uint32_t)hKey - ROOT_HANDLE;
    const char *base = getenv("REGISTRY_ROOT");
    if (root < sizeof roots / sizeof roots[0]) {
        snprintf(buf, size, "%s/%s", base ? base : ".", roots[root]);
        return buf;
    }
    return hKey >= 1 && hKey <= handle_count ? handles[hKey - 1] : NULL;
}

/* folder/name, with the registry's backslashes turned into slashes. */
static void join(char *out, size_t size, const char *folder, const char *name) {
    snprintf(out, size, "%s/%s", folder, name ? name : "");
    for (char *c = out + strlen(folder); *c; c++)
        if (*c == '\\') *c = '/';
}

static int32_t new_handle(const char *folder) {
    int i = 0;
    while (i < handle_count && handles[i]) i++;
    if (i == handle_count) handles = realloc(handles, ++handle_count * sizeof *handles);
    handles[i] = strdup(folder);
    return i + 1;
}

static int is_folder(const char *path) {
    struct stat st;
    return stat(path, &st) == 0 && S_ISDIR(st.st_mode);
}

static int is_text(int type) { return type == REG_SZ || type == REG_EXPAND_SZ; }

/* Bytes taken by the first n characters of UTF-8 text, its null among them when counted. */
static size_t utf8_bytes(const char *s, long n) {
    size_t i = 0;
    while (n-- > 0 && s[i++])
        while ((s[i] & 0xC0) == 0x80) i++;
    return i;
}

static long utf8_chars(const char *s, size_t len) {
    long n = 0;
    for (size_t i = 0; i < len; i++) n += (s[i] & 0xC0) != 0x80;
    return n;
}

/* Reads a value file: its type, and its data as the API gives it, in a malloc'd buffer. */
static int read_value(const char *path, int32_t *type, char **data, size_t *len) {
    FILE *f = fopen(path, "rb");
    if (!f || fscanf(f, "%d", type) != 1 || fgetc(f) != '\n') {
        if (f) fclose(f);
        return ERROR_FILE_NOT_FOUND;
    }
    long start = ftell(f);
    fseek(f, 0, SEEK_END);
    size_t size = ftell(f) - start;
    fseek(f, start, SEEK_SET);
    *data = calloc(size + 5, 1);
    *len = fread(*data, 1, size, f);
    fclose(f);
    if (*type == REG_DWORD) {
        uint32_t dword = (uint32_t)strtoul(*data, NULL, 10);
        memcpy(*data, &dword, 4);
        *len = 4;
    }
    return ERROR_SUCCESS;
}

/* Gives a value's type and data to the caller's buffers, as RegQueryValueEx does. */
static int32_t give_value(const char *path, int32_t *lpType, char *lpData, int32_t *lpcbData) {
    int32_t type;
    char *data;
    size_t len;
    if (read_value(path, &type, &data, &len) != ERROR_SUCCESS) return ERROR_FILE_NOT_FOUND;
    int32_t size = is_text(type) ? utf8_chars(data, len) : (int32_t)len;
    int32_t result = ERROR_SUCCESS;
    if (lpType) *lpType = type;
    if (lpData && lpcbData && *lpcbData < size)
        result = ERROR_MORE_DATA;
    else if (lpData)
        memcpy(lpData, data, len);
    if (lpcbData) *lpcbData = size;
    free(data);
    return result;
}

/* The name of the index-th entry of a folder that is a folder (want_folder) or a file, in
 * sorted order; 0 when there is none. */
static int nth_entry(const char *folder, int want_folder, int32_t index, char *name, size_t size) {
    struct dirent **entries;
    char path[4096];
    int found = 0, n = scandir(folder, &entries, NULL, alphasort);
    for (int i = 0; i < n; i++) {
        if (!found && entries[i]->d_name[0] != '.') {
            join(path, sizeof path, folder, entries[i]->d_name);
            if (is_folder(path) == want_folder && index-- == 0) {
                snprintf(name, size, "%s", entries[i]->d_name);
                found = 1;
            }
        }
        free(entries[i]);
    }
    if (n >= 0) free(entries);
    return found;
}

/* Copies an entry's name to the caller, whose *lpcbName counts characters with the null. */
static int32_t give_name(const char *name, char *lpName, int32_t *lpcbName) {
    int32_t chars = utf8_chars(name, strlen(name));
    if (*lpcbName <= chars) {
        *lpcbName = chars + 1;
        return ERROR_MORE_DATA;
    }
    strcpy(lpName, name);
    *lpcbName = chars;
    return ERROR_SUCCESS;
}

int32_t RegOpenKeyExA(int32_t hKey, const char *lpSubKey, int32_t ulOptions, int32_t samDesired,
                      int32_t *phkResult) {
    char buf[4096], path[4096];
    const char *folder = key_folder(hKey, buf, sizeof buf);
    if (!folder) return ERROR_INVALID_HANDLE;
    join(path, sizeof path, folder, lpSubKey);
    if (!is_folder(path)) return ERROR_FILE_NOT_FOUND;
    *phkResult = new_handle(path);
    return ERROR_SUCCESS;
}

int32_t RegCreateKeyExA(int32_t hKey, const char *lpSubKey, int32_t Reserved, const char *lpClass,
                        int32_t dwOptions, int32_t samDesired, int32_t lpSecurityAttributes,
                        int32_t *phkResult, int32_t *lpdwDisposition) {
    char buf[4096], path[4096];
    const char *folder = key_folder(hKey, buf, sizeof buf);
    if (!folder) return ERROR_INVALID_HANDLE;
    join(path, sizeof path, folder, lpSubKey);
    int created = 0;
    for (char *c = path + 1;; c++) {
        if (*c == '/' || !*c) {
            char end = *c;
            *c = '\0';
            created = mkdir(path, 0755) == 0;
            *c = end;
            if (!end) break;
        }
    }
    if (!is_folder(path)) return ERROR_ACCESS_DENIED;
    *phkResult = new_handle(path);
    if (lpdwDisposition) *lpdwDisposition = created ? 1 : 2;
    return ERROR_SUCCESS;
}

int32_t RegQueryValueExA(int32_t hKey, const char *lpValueName, int32_t lpReserved,
                         int32_t *lpType, char *lpData, int32_t *lpcbData) {
    char buf[4096], path[4096];
    const char *folder = key_folder(hKey, buf, sizeof buf);
    if (!folder) return ERROR_INVALID_HANDLE;
    join(path, sizeof path, folder, lpValueName);
    return give_value(path, lpType, lpData, lpcbData);
}

int32_t RegSetValueExA(int32_t hKey, const char *lpValueName, int32_t Reserved, int32_t dwType,
                       const char *lpData, int32_t cbData) {
    char buf[4096], path[4096];
    const char *folder = key_folder(hKey, buf, sizeof buf);
    if (!folder) return ERROR_INVALID_HANDLE;
    if (dwType == REG_DWORD && cbData != 4) return ERROR_INVALID_PARAMETER;
    join(path, sizeof path, folder, lpValueName);
    FILE *f = fopen(path, "wb");
    if (!f) return ERROR_ACCESS_DENIED;
    fprintf(f, "%d\n", dwType);
    if (dwType == REG_DWORD) {
        uint32_t dword;
        memcpy(&dword, lpData, 4);
        fprintf(f, "%u", dword);
    } else {
        fwrite(lpData, 1, is_text(dwType) ? utf8_bytes(lpData, cbData) : (size_t)cbData, f);
    }
    fclose(f);
    return ERROR_SUCCESS;
}

int32_t RegEnumValueA(int32_t hKey, int32_t dwIndex, char *lpValueName, int32_t *lpcbValueName,
                      int32_t lpReserved, int32_t *lpType, char *lpData, int32_t *lpcbData) {
    char buf[4096], path[4096], name[1024];
    const char *folder = key_folder(hKey, buf, sizeof buf);
    if (!folder) return ERROR_INVALID_HANDLE;
    if (!nth_entry(folder, 0, dwIndex, name, sizeof name)) return ERROR_NO_MORE_ITEMS;
    int32_t result = give_name(name, lpValueName, lpcbValueName);
    if (result != ERROR_SUCCESS) return result;
    join(path, sizeof path, folder, name);
    return give_value(path, lpType, lpData, lpcbData);
}

int32_t RegEnumKeyExA(int32_t hKey, int32_t dwIndex, char *lpName, int32_t *lpcbName,
                      int32_t lpReserved, char *lpClass, int32_t *lpcbClass, int64_t *lpftLastWriteTime) {
    char buf[4096], name[1024];
    const char *folder = key_folder(hKey, buf, sizeof buf);
    if (!folder) return ERROR_INVALID_HANDLE;
    if (!nth_entry(folder, 1, dwIndex, name, sizeof name)) return ERROR_NO_MORE_ITEMS;
    return give_name(name, lpName, lpcbName);
}

/* Deletes a key with its values; a key that has subkeys is refused, as Windows does. */
int32_t RegDeleteKeyA(int32_t hKey, const char *lpSubKey) {
    char buf[4096], path[4096], name[1024], file[4096];
    const char *folder = key_folder(hKey, buf, sizeof buf);
    if (!folder) return ERROR_INVALID_HANDLE;
    join(path, sizeof path, folder, lpSubKey);
    if (!is_folder(path)) return ERROR_FILE_NOT_FOUND;
    if (nth_entry(path, 1, 0, name, sizeof name)) return ERROR_ACCESS_DENIED;
    while (nth_entry(path, 0, 0, name, sizeof name)) {
        join(file, sizeof file, path, name);
        if (unlink(file) != 0) return ERROR_ACCESS_DENIED;
    }
    return rmdir(path) == 0 ? ERROR_SUCCESS : ERROR_ACCESS_DENIED;
}

int32_t RegCloseKey(int32_t hKey) {
    if ((uint32_t)hKey - ROOT_HANDLE < sizeof roots / sizeof roots[0]) return ERROR_SUCCESS;
    if (hKey < 1 || hKey > handle_count || !handles[hKey - 1]) return ERROR_INVALID_HANDLE;
    free(handles[hKey - 1]);
    handles[hKey - 1] = NULL;
    return ERROR_SUCCESS;
}
