/* Stand-in for the Windows DLL functions (advapi32, kernel32, gdi32, ole32) that 002's Declare
   statements name. Mono maps those DLL names to this library through dllmap in the program's
   .config. Build: gcc -shared -fPIC -o libwin32.so win32.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <pwd.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

/* advapi32 */

int GetUserNameA(char *buf, int *size)
{
	struct passwd *pw = getpwuid(geteuid());
	const char *name = pw ? pw->pw_name : getenv("USER");
	int need;
	if (!name) return 0;
	need = (int)strlen(name) + 1;
	if (*size < need) { *size = need; return 0; }
	memcpy(buf, name, need);
	*size = need;
	return 1;
}

/* A SID handle is a slot number + 1; a slot keeps the sub-authorities. */
#define MAX_SIDS 16
static int sids[MAX_SIDS][9];

int AllocateAndInitializeSid(void *authority, unsigned char count, int s0, int s1, int s2, int s3,
	int s4, int s5, int s6, int s7, int *psid)
{
	int i;
	for (i = 0; i < MAX_SIDS; i++)
		if (!sids[i][0]) {
			int v[8] = { s0, s1, s2, s3, s4, s5, s6, s7 };
			sids[i][0] = count ? count : -1;
			memcpy(&sids[i][1], v, sizeof v);
			*psid = i + 1;
			return 1;
		}
	*psid = 0;
	return 0;
}

void FreeSid(int *psid)
{
	if (*psid > 0 && *psid <= MAX_SIDS) sids[*psid - 1][0] = 0;
}

/* The built-in Administrators alias (32, 544) stands for root here. */
int CheckTokenMembership(int token, int sid, int *isMember)
{
	if (sid <= 0 || sid > MAX_SIDS || !sids[sid - 1][0]) return 0;
	*isMember = sids[sid - 1][1] == 0x20 && sids[sid - 1][2] == 0x220 && geteuid() == 0;
	return 1;
}

/* kernel32: "libraries" are the DLL names this stand-in replaces; their exports are its own. */
static const char *libs[] = { "advapi32", "kernel32", "gdi32", "ole32" };

int LoadLibraryA(const char *name)
{
	int i;
	for (i = 0; i < 4; i++) {
		size_t n = strlen(libs[i]);
		if (!strncasecmp(name, libs[i], n) && (!name[n] || !strcasecmp(name + n, ".dll"))) return i + 1;
	}
	return 0;
}

int FreeLibrary(int h) { return h > 0 && h <= 4; }

int GetProcAddress(int h, const char *name)
{
	Dl_info info;
	void *self;
	int found;
	if (h <= 0 || h > 4 || !dladdr((void *)GetProcAddress, &info)) return 0;
	self = dlopen(info.dli_fname, RTLD_LAZY);
	found = self && dlsym(self, name);
	if (self) dlclose(self);
	return found;
}

/* Locales: LCID, language prefix of LANG, ANSI code page, GDI charset. */
static const struct { int lcid; const char *lang; int acp; int charset; } locales[] = {
	{ 0x0409, "en", 1252, 0 }, { 0x0407, "de", 1252, 0 }, { 0x040C, "fr", 1252, 0 },
	{ 0x040A, "es", 1252, 0 }, { 0x0410, "it", 1252, 0 }, { 0x0416, "pt", 1252, 0 },
	{ 0x0411, "ja", 932, 128 }, { 0x0804, "zh", 936, 134 }, { 0x0412, "ko", 949, 129 },
	{ 0x0419, "ru", 1251, 204 }, { 0x0415, "pl", 1250, 238 }, { 0x0408, "el", 1253, 161 },
	{ 0x041F, "tr", 1254, 162 }, { 0x040D, "he", 1255, 177 }, { 0x0401, "ar", 1256, 178 },
	{ 0x041E, "th", 874, 222 }, { 0x0404, "zh_TW", 950, 136 }
};
#define NLOCALES (int)(sizeof locales / sizeof locales[0])

int GetThreadLocale(void)
{
	const char *lang = getenv("LC_ALL");
	int i, best = 0;
	if (!lang || !*lang) lang = getenv("LANG");
	if (!lang) return locales[0].lcid;
	for (i = 0; i < NLOCALES; i++)
		if (!strncmp(lang, locales[i].lang, strlen(locales[i].lang))) best = i;
	return locales[best].lcid;
}

#define LOCALE_IDEFAULTANSICODEPAGE 0x1004

int GetLocaleInfoA(int lcid, int type, char *data, int cch)
{
	int i;
	char text[16];
	int need;
	if ((type & 0xFFFF) != LOCALE_IDEFAULTANSICODEPAGE) return 0;
	for (i = 0; i < NLOCALES && locales[i].lcid != lcid; i++);
	if (i == NLOCALES) return 0;
	need = snprintf(text, sizeof text, "%d", locales[i].acp) + 1;
	if (cch == 0) return need;
	if (cch < need) return 0;
	memcpy(data, text, need);
	return need;
}

/* gdi32 */

#define TCI_SRCCODEPAGE 2

int TranslateCharsetInfo(int *src, int *cs, int flags)
{
	int i;
	if (flags != TCI_SRCCODEPAGE) return 0;
	for (i = 0; i < NLOCALES; i++)
		if (locales[i].acp == *src) {
			cs[0] = locales[i].charset;	/* ciCharset */
			cs[1] = locales[i].acp;		/* ciACP */
			return 1;
		}
	return 0;
}

/* ole32: there is no COM here, so no library is ever waiting to be unloaded. */
int CoFreeUnusedLibraries(void) { return 0; }
