/* Stand-in for the Windows print spooler (winspool.Drv) on Linux, with only the seven entry
   points that ClsPrint declares. It plays the printer: the bytes of each document are appended
   unchanged to "<printer name>.prn" in the current directory. A call that fails returns FALSE. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef struct { const uint16_t *pDocName, *pOutputFile, *pDataType; } DOCINFOW;
typedef struct { char Name[1024]; FILE *File; } PRINTER;

/* UTF-16 to UTF-8, for the printer's file name. */
static void ToUtf8(const uint16_t *Src, char *Dst, size_t Size) {
   size_t n = 0;
   for (; *Src && n + 4 < Size; Src++) {
      if (*Src < 0x80) Dst[n++] = (char)*Src;
      else if (*Src < 0x800) { Dst[n++] = 0xC0 | (*Src >> 6); Dst[n++] = 0x80 | (*Src & 0x3F); }
      else { Dst[n++] = 0xE0 | (*Src >> 12); Dst[n++] = 0x80 | ((*Src >> 6) & 0x3F); Dst[n++] = 0x80 | (*Src & 0x3F); }
   }
   Dst[n] = 0;
}

int OpenPrinterW(const uint16_t *pPrinterName, PRINTER **phPrinter, int64_t pDefault) {
   if (!pPrinterName || !*pPrinterName || !phPrinter) return 0;
   PRINTER *p = calloc(1, sizeof(PRINTER));
   if (!p) return 0;
   ToUtf8(pPrinterName, p->Name, sizeof(p->Name) - 4);
   strcat(p->Name, ".prn");
   *phPrinter = p;
   return 1;
}

int ClosePrinter(PRINTER *p) {
   if (!p) return 0;
   if (p->File) fclose(p->File);
   free(p);
   return 1;
}

int StartDocPrinterW(PRINTER *p, int32_t Level, DOCINFOW *pDocInfo) {
   if (!p || p->File || Level != 1 || !pDocInfo) return 0;
   p->File = fopen(p->Name, "ab");
   return p->File != NULL;
}

int EndDocPrinter(PRINTER *p) {
   if (!p || !p->File) return 0;
   int Ok = fclose(p->File) == 0;
   p->File = NULL;
   return Ok;
}

int StartPagePrinter(PRINTER *p) { return p && p->File; }

int EndPagePrinter(PRINTER *p) { return p && p->File; }

int WritePrinter(PRINTER *p, const void *pBuf, int32_t cbBuf, int32_t *pcWritten) {
   if (!p || !p->File || cbBuf < 0 || !pcWritten) return 0;
   *pcWritten = (int32_t)fwrite(pBuf, 1, (size_t)cbBuf, p->File);
   return *pcWritten == cbBuf;
}
