/* Stand-in for AutoStatDefs.dll, the native licence library whose entry points AutoStat's
   SimApp.Authorization declares (002 SimApp.vb). That library can't be had. This plain stand-in
   always refuses: it tells this machine's name, keeps no version, holds no licence and makes no key.
   The build makes it bin/libAutoStatDefs.so, where Mono looks for "AutoStatDefs.dll". */
#include <stddef.h>
#include <unistd.h>

/* SimApp.CPCodes.NO_KEY_FOUND */
#define NO_KEY_FOUND 15

/* Updates the version: nothing is kept. */
void D7C7E7AA185D6487CBB2023DDD2BA693(const char *newversion) { }

void D15CE1F9561F408F99B214A3420AC1B6(const char *newversion) { }

/* The CPInTrouble value: no key is found. */
int C6BD64A6B3744549B3193AD26118258E(void) { return NO_KEY_FOUND; }

int A35AA33A08B04EA087A012A807D1F3C6(void) { return NO_KEY_FOUND; }

int A4027D7A67B85481082418081FA666AC(void) { return NO_KEY_FOUND; }

/* Releases the licence: none is held. */
void E776E50FEF79749DD9DAF23C8B4A14EF(void) { }

/* The computer name, then a null pointer that ends the caller's list; the next call starts again. */
const char *F4176B62E9CA447FC8CF31DFCE6A12C1(void)
{
	static char name[256];
	static int told = 0;
	told = !told;
	if (!told || gethostname(name, sizeof name - 1) != 0)
		return NULL;
	return name;
}

/* The secure key: none is made. */
const char *B2D53EFFC6D7498B995687B238717BFD(const char *product, const char *version, const char *asiDir, int beg, int end)
{
	return NULL;
}
