/* Stand-in for the ERP's report library PrnReports_V1.dll / PrnReports_V2.dll (a Windows DLL and renderer).
   Writes a one-page PDF naming the report, the library, the connection and the fields passed. Build with -DV1 or -DV2. */
#include <stdio.h>
#include <string.h>
#ifdef V2
#define LIB "V2"
#else
#define LIB "V1"
#endif

static char body[16384];
static int blen;

/* Appends text as a PDF string: escapes ( ) \ and turns UTF-8 Latin-1 letters into WinAnsi bytes. */
static void put(const char *s, int n) {
    blen += snprintf(body + blen, sizeof body - blen, "(");
    for (int i = 0; i < n && s[i] && blen < (int)sizeof body - 64; i++) {
        unsigned char c = s[i];
        if ((c == 0xC2 || c == 0xC3) && s[i + 1]) c = ((c & 3) << 6) | (s[++i] & 0x3F);
        if (c == '(' || c == ')' || c == '\\') body[blen++] = '\\';
        body[blen++] = c;
    }
    blen += snprintf(body + blen, sizeof body - blen, ") Tj\n");
}

static void line(int size, int y, const char *label, const char *s, int n) {
    blen += snprintf(body + blen, sizeof body - blen, "BT /F1 %d Tf 50 %d Td ", size, y);
    if (label) put(label, strlen(label));
    put(s, n);
    blen += snprintf(body + blen, sizeof body - blen, "ET\n");
}

/* Length of the next comma-separated item of *p, which then moves past it. */
static int item(const char **p, const char **start) {
    *start = *p;
    int n = strcspn(*p, ",");
    *p += n + ((*p)[n] == ',');
    return n;
}

static int report(const char *func, char *sConecction, char *sFormatName, char *sPrinter, char *sfldnames,
                  char *sfldvalues, char *sOperadores, char *sDevice) {
    char path[1024], lib[64];
    const char *n = sfldnames ? sfldnames : "", *v = sfldvalues ? sfldvalues : "", *o = sOperadores ? sOperadores : "";
    if (!sFormatName) sFormatName = "";
    if (sDevice && strcmp(sDevice, "PDF") == 0) {
        snprintf(path, sizeof path, "%s", sPrinter ? sPrinter : "");
    } else { /* Screen or Printer: a PDF in the working folder named after the report and the device */
        const char *b = sFormatName + strlen(sFormatName);
        while (b > sFormatName && b[-1] != '\\' && b[-1] != '/') b--;
        snprintf(path, sizeof path, "%s_%s.pdf", b, sDevice ? sDevice : "");
    }
    blen = 0;
    int y = 780;
    line(16, y, "Report: ", sFormatName, strlen(sFormatName));
    snprintf(lib, sizeof lib, "PrnReports_%s.dll %s, device %s", LIB, func, sDevice ? sDevice : "");
    line(11, y -= 24, "Library: ", lib, strlen(lib));
    if (sConecction) line(11, y -= 16, "Connection: ", sConecction, strlen(sConecction));
    while (*n && y > 40) {
        const char *ns, *vs, *os;
        int nl = item(&n, &ns), vl = item(&v, &vs), ol = item(&o, &os);
        char f[512];
        snprintf(f, sizeof f, "%.*s %.*s %.*s", nl, ns, ol, os, vl, vs);
        line(11, y -= 16, NULL, f, strlen(f));
    }
    FILE *fp = fopen(path, "wb");
    if (!fp) return 1;
    long off[6];
    fprintf(fp, "%%PDF-1.4\n");
    off[1] = ftell(fp); fprintf(fp, "1 0 obj\n<< /Type /Catalog /Pages 2 0 R >>\nendobj\n");
    off[2] = ftell(fp); fprintf(fp, "2 0 obj\n<< /Type /Pages /Kids [3 0 R] /Count 1 >>\nendobj\n");
    off[3] = ftell(fp); fprintf(fp, "3 0 obj\n<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] "
                                "/Resources << /Font << /F1 4 0 R >> >> /Contents 5 0 R >>\nendobj\n");
    off[4] = ftell(fp); fprintf(fp, "4 0 obj\n<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica "
                                "/Encoding /WinAnsiEncoding >>\nendobj\n");
    off[5] = ftell(fp); fprintf(fp, "5 0 obj\n<< /Length %d >>\nstream\n", blen);
    fwrite(body, 1, blen, fp);
    fprintf(fp, "endstream\nendobj\n");
    long x = ftell(fp);
    fprintf(fp, "xref\n0 6\n0000000000 65535 f \n");
    for (int i = 1; i < 6; i++) fprintf(fp, "%010ld 00000 n \n", off[i]);
    fprintf(fp, "trailer\n<< /Size 6 /Root 1 0 R >>\nstartxref\n%ld\n%%%%EOF\n", x);
    fclose(fp);
    return 0;
}

int ImprimirRPT(char *sConecction, char *sTypeRep, char *sFormatName, char *sPrinter, char *sCopy,
                char *sfldnames, char *sfldvalues, char *sOperadores, char *sDevice) {
    return report("ImprimirRPT", sConecction, sFormatName, sPrinter, sfldnames, sfldvalues, sOperadores, sDevice);
}

#ifdef V2
int ImprimirNOM(char *sConecction, char *sTypeRep, char *sFormatName, char *sPrinter, char *sCopy,
                char *sfldnames, char *sfldvalues, char *sOperadores, char *sDevice) {
    return report("ImprimirNOM", sConecction, sFormatName, sPrinter, sfldnames, sfldvalues, sOperadores, sDevice);
}
#endif
