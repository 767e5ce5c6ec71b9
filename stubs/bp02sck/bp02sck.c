/* Stand-in for Bp02SCK.dll, the vendor DLL of the 3000+ terminal, with the functions C3000DLL
 * (002_ZENVATOObsaNorDLLComm/src/c3000dll.vb) declares; mapped with a Mono dllmap
 * (ZENVATO.ObsaNor.DLL.Comm.dll.config). The "port" given to Term_CommOpen is a file that holds the
 * terminal's records, one a line, in the CSV form C3000DLL parses
 * (collector,x,type,dd.MM.yyyy HH:mm,chip). Term_ReadRecord hands them out ten at a time with CR LF;
 * Term_SetTimeEx appends the time it is given to "<port>.uhr". */
#include <stdio.h>
#include <string.h>

static char port[1024];
static FILE *saetze;

int Term_CommOpen(const char *name)
{
    snprintf(port, sizeof port, "%s", name ? name : "");
    saetze = fopen(port, "r");
    return saetze ? 1 : 0;
}

short Term_CommClose(void)
{
    if (saetze)
        fclose(saetze);
    saetze = NULL;
    return 1;
}

int Term_ReadRecordPrepare(int *anzahl)
{
    char zeile[1024];
    int n = 0;
    if (!saetze)
        return 0;
    rewind(saetze);
    while (fgets(zeile, sizeof zeile, saetze))
        if (strlen(zeile) > 1)
            n++;
    rewind(saetze);
    *anzahl = n;
    return 1;
}

int Term_ReadRecord(char *puffer)
{
    char zeile[1024];
    int laenge = 0, n = 0;
    size_t frei = strlen(puffer);
    if (!saetze)
        return -1;
    while (n < 10 && fgets(zeile, sizeof zeile, saetze)) {
        zeile[strcspn(zeile, "\r\n")] = 0;
        if (!zeile[0])
            continue;
        if (laenge + strlen(zeile) + 2 > frei)
            break;
        laenge += sprintf(puffer + laenge, "%s\r\n", zeile);
        n++;
    }
    if (laenge < (int)frei)
        puffer[laenge] = ' ';
    return laenge;
}

short Term_SysInit(void)
{
    return 1;
}

short Term_ReadTime(double *datum, double *zeit)
{
    return saetze ? 1 : 0;
}

int Term_SetTimeEx(int jahr, int monat, int tag, int stunde, int minute, int sekunde)
{
    char name[1100];
    FILE *uhr;
    snprintf(name, sizeof name, "%s.uhr", port);
    uhr = fopen(name, "a");
    if (!uhr)
        return 0;
    fprintf(uhr, "%04d-%02d-%02d %02d:%02d:%02d\n", jahr, monat, tag, stunde, minute, sekunde);
    fclose(uhr);
    return 1;
}

short Term_CommCall(int *terminal, short *serie)
{
    if (!saetze)
        return 0;
    *terminal = 1;
    *serie = 1;
    return 1;
}

int TermPowerOff(void)
{
    return 1;
}

int StationCall(short *serie, int *station)
{
    *serie = 1;
    *station = 1;
    return 1;
}
