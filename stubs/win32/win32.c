/* Stand-in for the Windows DLL functions that TechTools declares (Windows is not here):
 * kernel32 GetPrivateProfileStringA / WritePrivateProfileString on real INI files, advapi32's
 * LookupAccountName, BuildTrusteeWithSid, GetNamedSecurityInfo and GetEffectiveRightsFromAcl
 * working out this user's rights from a file's owner and mode bits, and pmAccess's licence check,
 * which always refuses. Windows paths are mapped as MONO_IOMAP=all maps them: backslashes become
 * slashes and each part of the path is matched without regard to case.
 * Build: cc -shared -fPIC -o libwin32stub.so win32.c */
#include <ctype.h>
#include <dirent.h>
#include <errno.h>
#include <grp.h>
#include <pwd.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <unistd.h>

static void map_path(const char *windows, char *out, size_t size)
{
    char path[4096];
    snprintf(path, sizeof path, "%s", windows);
    for (char *c = path; *c; c++)
        if (*c == '\\') *c = '/';
    out[0] = '\0';
    if (path[0] == '/') snprintf(out, size, "/");
    for (char *part = strtok(path, "/"); part; part = strtok(NULL, "/")) {
        size_t length = strlen(out);
        snprintf(out + length, size - length, "%s%s", length && out[length - 1] != '/' ? "/" : "", part);
        if (access(out, F_OK) == 0) continue;
        out[length] = '\0';
        DIR *dir = opendir(length ? out : ".");
        struct dirent *entry;
        const char *found = part;
        while (dir && (entry = readdir(dir)))
            if (strcasecmp(entry->d_name, part) == 0) { found = entry->d_name; break; }
        snprintf(out + length, size - length, "%s%s", length && out[length - 1] != '/' ? "/" : "", found);
        if (dir) closedir(dir);
    }
}

/* The file's lines, without their line ends. */
static char **read_lines(const char *file, int *count)
{
    char **lines = NULL, line[4096];
    *count = 0;
    FILE *f = fopen(file, "r");
    while (f && fgets(line, sizeof line, f)) {
        line[strcspn(line, "\r\n")] = '\0';
        lines = realloc(lines, sizeof *lines * (*count + 1));
        lines[(*count)++] = strdup(line);
    }
    if (f) fclose(f);
    return lines;
}

static void free_lines(char **lines, int count)
{
    for (int i = 0; i < count; i++) free(lines[i]);
    free(lines);
}

static char *trim(char *text)
{
    while (isspace((unsigned char)*text)) text++;
    char *end = text + strlen(text);
    while (end > text && isspace((unsigned char)end[-1])) *--end = '\0';
    return text;
}

/* The section's name if the line heads one, else NULL (the line is changed). */
static char *section_of(char *line)
{
    char *text = trim(line), *end = strchr(text, ']');
    if (*text != '[' || !end) return NULL;
    *end = '\0';
    return trim(text + 1);
}

/* The value if the line sets this key, else NULL (the line is changed). */
static char *value_of(char *line, const char *key)
{
    char *equals = strchr(line, '=');
    if (!equals) return NULL;
    *equals = '\0';
    return strcasecmp(trim(line), key) == 0 ? trim(equals + 1) : NULL;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *deflt,
                             char *buffer, int size, const char *file)
{
    char path[4096], copy[4096], def[4096];
    int count, in_section = 0;
    const char *value = NULL;
    map_path(file, path, sizeof path);
    char **lines = read_lines(path, &count);
    for (int i = 0; i < count && !value; i++) {
        snprintf(copy, sizeof copy, "%s", lines[i]);
        char *name = section_of(copy);
        if (name) in_section = strcasecmp(name, section) == 0;
        else if (in_section) value = value_of(copy, key);
    }
    if (value) {
        size_t length = strlen(value);
        if (length >= 2 && (value[0] == '"' || value[0] == '\'') && value[length - 1] == value[0]) {
            snprintf(def, sizeof def, "%.*s", (int)length - 2, value + 1);
            value = def;
        }
    } else {
        snprintf(def, sizeof def, "%s", deflt ? deflt : "");
        for (size_t n = strlen(def); n > 0 && def[n - 1] == ' '; n--) def[n - 1] = '\0';
        value = def;
    }
    int copied = 0;
    if (size > 0) {
        copied = (int)strlen(value) < size - 1 ? (int)strlen(value) : size - 1;
        memcpy(buffer, value, copied);
        buffer[copied] = '\0';
    }
    free_lines(lines, count);
    return copied;
}

/* A NULL key deletes the section, a NULL value deletes the key; the file and section are made
 * when needed, the folder is not. */
int WritePrivateProfileString(const char *section, const char *key, const char *value, const char *file)
{
    char path[4096], copy[4096];
    int count, in_section = 0, section_end = -1, key_line = -1;
    map_path(file, path, sizeof path);
    char **lines = read_lines(path, &count);
    int *keep = calloc(count + 1, sizeof *keep);
    for (int i = 0; i < count; i++) {
        snprintf(copy, sizeof copy, "%s", lines[i]);
        char *name = section_of(copy);
        keep[i] = 1;
        if (name) in_section = strcasecmp(name, section) == 0;
        else if (in_section && key && value_of(copy, key)) key_line = i;
        if (in_section) {
            if (!key) keep[i] = 0;
            else if (trim(copy)[0]) section_end = i;
        }
    }
    if (key && !value && key_line >= 0) keep[key_line] = 0;
    FILE *f = fopen(path, "w");
    if (!f) {
        errno = 3;
        return 0;
    }
    for (int i = 0; i < count; i++) {
        if (i == key_line && value) fprintf(f, "%s=%s\r\n", key, value);
        else if (keep[i]) fprintf(f, "%s\r\n", lines[i]);
        if (i == section_end && key_line < 0 && key && value) fprintf(f, "%s=%s\r\n", key, value);
    }
    if (section_end < 0 && key && value) fprintf(f, "[%s]\r\n%s=%s\r\n", section, key, value);
    fclose(f);
    free_lines(lines, count);
    free(keep);
    return 1;
}

/* A user's SID here is S-1-22-1-<uid>, the usual form for a Unix user. */
int LookupAccountName(const char *system, const char *account, uint8_t *sid, int *sid_size,
                      char *domain, int *domain_size, int *use)
{
    const char *user = strrchr(account, '\\') ? strrchr(account, '\\') + 1 : account;
    struct passwd *entry = getpwnam(user);
    char host[256] = "";
    gethostname(host, sizeof host - 1);
    if (!entry) {
        errno = 1332; /* ERROR_NONE_MAPPED */
        return 0;
    }
    if (!sid || *sid_size < 16 || !domain || *domain_size <= (int)strlen(host)) {
        *sid_size = 16;
        *domain_size = strlen(host) + 1;
        errno = 122; /* ERROR_INSUFFICIENT_BUFFER */
        return 0;
    }
    uint8_t header[12] = {1, 2, 0, 0, 0, 0, 0, 22, 1, 0, 0, 0};
    uint32_t uid = entry->pw_uid;
    memcpy(sid, header, 12);
    memcpy(sid + 12, &uid, 4);
    strcpy(domain, host);
    *domain_size = strlen(host);
    *use = 1; /* SidTypeUser */
    return 1;
}

typedef struct {
    void *multiple;
    int operation, form, type;
    void *name;
} TRUSTEE;

void BuildTrusteeWithSid(TRUSTEE *trustee, void *sid)
{
    trustee->multiple = NULL;
    trustee->operation = 0;
    trustee->form = 0; /* TRUSTEE_IS_SID */
    trustee->type = 0;
    trustee->name = sid;
}

/* The descriptor, freed by the caller with free (Marshal.FreeHGlobal): its "ACL" is the owner,
 * group and mode of the file. */
typedef struct {
    uid_t owner;
    gid_t group;
    mode_t mode;
} ACL;

int GetNamedSecurityInfo(const char *name, int type, int info, void **owner, void **group,
                         ACL **dacl, void **sacl, void **descriptor)
{
    char path[4096];
    struct stat status;
    map_path(name, path, sizeof path);
    if (stat(path, &status) != 0) return errno == ENOENT ? 2 : 5;
    ACL *acl = malloc(sizeof *acl);
    acl->owner = status.st_uid;
    acl->group = status.st_gid;
    acl->mode = status.st_mode;
    *dacl = acl;
    *descriptor = acl;
    return 0;
}

int GetEffectiveRightsFromAcl(ACL *acl, TRUSTEE *trustee, int *rights)
{
    uint32_t uid;
    memcpy(&uid, (uint8_t *)trustee->name + 12, 4);
    struct passwd *entry = getpwuid(uid);
    int shift = 0; /* the "other" bits */
    if (acl->owner == uid) shift = 6;
    else if (entry) {
        gid_t groups[256];
        int count = 256;
        getgrouplist(entry->pw_name, entry->pw_gid, groups, &count);
        for (int i = 0; i < count; i++)
            if (groups[i] == acl->group) shift = 3;
    }
    int bits = (acl->mode >> shift) & 7;
    *rights = (bits & 4 ? 0x120089 : 0) | (bits & 2 ? 0x130116 : 0) | (bits & 1 ? 0x1200A0 : 0);
    return 0;
}

/* The licence check: the stand-in never grants (2 would). */
int CheckAccessCodeVB(int program_code)
{
    return 0;
}
