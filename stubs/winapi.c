/*
 * Stand-in for the few Windows API calls the programs make (kernel32.dll, shell32.dll).
 * Mono maps both DLL names to this library through each program's .config (dllmap).
 * The INI functions read and write a real INI file; SHGetFileInfo finds no shell icon.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

/* The programs join paths with a backslash; here it is the folder separator. */
static char *unix_path(const char *path)
{
	char *p = strdup(path), *c;
	for (c = p; *c; c++)
		if (*c == '\\')
			*c = '/';
	return p;
}

static char *trim(char *s)
{
	char *end;
	while (isspace((unsigned char)*s))
		s++;
	end = s + strlen(s);
	while (end > s && isspace((unsigned char)end[-1]))
		*--end = '\0';
	return s;
}

/* Reads the file into an array of lines without line ends; returns the count. */
static int read_lines(const char *file, char ***lines)
{
	char *path = unix_path(file), buf[4096];
	FILE *f = fopen(path, "r");
	int n = 0, cap = 16;
	free(path);
	*lines = malloc(cap * sizeof(char *));
	if (!f)
		return 0;
	while (fgets(buf, sizeof buf, f)) {
		buf[strcspn(buf, "\r\n")] = '\0';
		if (n == cap)
			*lines = realloc(*lines, (cap *= 2) * sizeof(char *));
		(*lines)[n++] = strdup(buf);
	}
	fclose(f);
	return n;
}

static void free_lines(char **lines, int n)
{
	while (n > 0)
		free(lines[--n]);
	free(lines);
}

/* Line of "[section]", or -1. */
static int find_section(char **lines, int n, const char *section)
{
	int i;
	for (i = 0; i < n; i++) {
		char *copy = strdup(lines[i]), *t = trim(copy);
		size_t len = strlen(t);
		int found = len >= 2 && t[0] == '[' && t[len - 1] == ']'
			&& strlen(section) == len - 2 && strncasecmp(t + 1, section, len - 2) == 0;
		free(copy);
		if (found)
			return i;
	}
	return -1;
}

/* Line of "key=..." inside the section starting at line start, or -1; *end gets the section's end. */
static int find_key(char **lines, int n, int start, const char *key, int *end)
{
	int i;
	for (i = start + 1; i < n; i++) {
		char *copy = strdup(lines[i]), *t = trim(copy), *eq;
		int found = 0;
		if (t[0] == '[') {
			free(copy);
			break;
		}
		eq = strchr(t, '=');
		if (eq) {
			*eq = '\0';
			found = strcasecmp(trim(t), key) == 0;
		}
		free(copy);
		if (found)
			return i;
	}
	*end = i;
	return -1;
}

int GetPrivateProfileString(const char *section, const char *key, const char *def,
			    char *ret, int size, const char *file)
{
	char **lines;
	int n = read_lines(file, &lines), s, k, end, len;
	const char *value = def ? def : "";
	char *copy = NULL;

	s = find_section(lines, n, section);
	if (s >= 0 && (k = find_key(lines, n, s, key, &end)) >= 0) {
		copy = strdup(strchr(lines[k], '=') + 1);
		value = trim(copy);
	}
	if (size <= 0) {
		len = 0;
	} else {
		len = (int)strlen(value);
		if (len > size - 1)
			len = size - 1;
		memcpy(ret, value, len);
		ret[len] = '\0';
	}
	free(copy);
	free_lines(lines, n);
	return len;
}

int WritePrivateProfileString(const char *section, const char *key, const char *value, const char *file)
{
	char **lines, *path = unix_path(file);
	int n = read_lines(file, &lines), s, k, end, i;
	char *entry = malloc(strlen(key) + strlen(value ? value : "") + 2);
	FILE *f;

	sprintf(entry, "%s=%s", key, value ? value : "");
	lines = realloc(lines, (n + 2) * sizeof(char *));
	s = find_section(lines, n, section);
	if (s < 0) {
		char *head = malloc(strlen(section) + 3);
		sprintf(head, "[%s]", section);
		lines[n++] = head;
		lines[n++] = entry;
	} else if ((k = find_key(lines, n, s, key, &end)) >= 0) {
		free(lines[k]);
		lines[k] = entry;
	} else {
		memmove(lines + end + 1, lines + end, (n - end) * sizeof(char *));
		lines[end] = entry;
		n++;
	}
	f = fopen(path, "w");
	free(path);
	if (f) {
		for (i = 0; i < n; i++)
			fprintf(f, "%s\n", lines[i]);
		fclose(f);
	}
	free_lines(lines, n);
	return f != NULL;
}

void *SHGetFileInfo(const char *path, int attributes, void *info, int size, int flags)
{
	return NULL;
}
