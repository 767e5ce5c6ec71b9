/* Stand-in for the Windows DLLs user32 and kernel32 as far as CLsHotKey (004) calls them:
   RegisterHotKey/UnregisterHotKey and GlobalAddAtomA/GlobalDeleteAtom. Mapped with a Mono
   <dllmap> in ZENVATO.ObsaNor.DLL.Util.dll.config. There are no system-wide hot keys on X11:
   registering succeeds and the keys never fire. Atoms are handed out from the Windows string
   atom range (0xC000 up), one per name. */
#include <string.h>
#include <stdlib.h>

static char *atoms[0x3FFF];
static int count;

int RegisterHotKey(void *hwnd, int id, int modifiers, int key) { return 1; }
int UnregisterHotKey(void *hwnd, int id) { return 1; }

short GlobalAddAtomA(const char *name)
{
    int i;
    for (i = 0; i < count; i++)
        if (atoms[i] && strcmp(atoms[i], name) == 0) return (short)(0xC000 + i);
    if (count >= 0x3FFF) return 0;
    atoms[count] = strdup(name);
    return (short)(0xC000 + count++);
}

short GlobalDeleteAtom(short atom)
{
    int i = (unsigned short)atom - 0xC000;
    if (i >= 0 && i < count && atoms[i]) { free(atoms[i]); atoms[i] = NULL; }
    return 0;
}
