/*
 * Stand-in for the printers of ImpressaoBelsaRia on Linux/Mono: one shared library that exports,
 * under the vendors' names, what the program calls in
 *   - winspool.Drv (RawPrinterHelper, Vip.Printer): OpenPrinterA ... WritePrinter,
 *   - Bematech MP2032.dll (ImpressaoCupomSatMp4200): IniciaPorta, BematechTX, FormataTX, ...,
 *   - Daruma DarumaFramework.dll (FormDarumaDR700): iImprimirTexto_DUAL_DarumaFramework, ...
 * Nothing is printed: every byte the program sends is appended to <spool>/<name>.prn, where
 * <spool> is $BELSARIA_SPOOL (else "spool" in the working folder) and <name> is the printer name
 * or port after its last '\' or '/'. The Daruma framework is set up outside the program, so its
 * output goes to <spool>/DarumaDR700.prn. Each write opens, appends and closes the file, so a
 * reader sees the bytes at once. Formatting and cut commands are written as ESC/POS bytes.
 * Build: gcc -shared -fPIC -O2 -o libbelsariaprinter.so printer.c -lpthread
 * Mono maps the DLL names to this library with <dllmap> lines in the program's App.config.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <stdint.h>
#include <pthread.h>
#include <sys/stat.h>
#include <unistd.h>

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

/* <spool>/<name after last \ or />.prn into out; 0 if the name is empty. */
static int prn_path(const char *name, char *out, size_t size)
{
    const char *spool = getenv("BELSARIA_SPOOL"), *base = name, *p;
    if (!name) return 0;
    for (p = name; *p; p++) if (*p == '\\' || *p == '/') base = p + 1;
    if (!*base) return 0;
    if (!spool || !*spool) spool = "spool";
    return snprintf(out, size, "%s/%s.prn", spool, base) < (int)size;
}

/* Appends len bytes to the file; 1 on success, 0 if the file cannot be opened or written. */
static int append(const char *path, const void *buf, size_t len)
{
    FILE *f = fopen(path, "ab");
    int ok;
    if (!f) return 0;
    ok = fwrite(buf, 1, len, f) == len;
    return (fclose(f) == 0) && ok;
}

/* ---- winspool: a handle is a unique number kept in a small table, so a stale or made-up
   handle (e.g. 0) is refused like an invalid handle on Windows. ---- */
#define SLOTS 64
static struct { intptr_t id; char path[4096]; } slot[SLOTS];
static intptr_t next_id = 0x1000;

static int find(void *h)   /* slot index of handle h, or -1 */
{
    int i;
    for (i = 0; h && i < SLOTS; i++) if (slot[i].id == (intptr_t)h) return i;
    return -1;
}

/* A ticket the program copied to <spool>/in/<name> just before opening this printer is the
   printer's earlier job: it is taken onto the .prn first (renamed away so the spooler does not
   take it too), so jobs keep the order in which they were sent. */
static void take_pending(const char *path)
{
    char job[4200], taken[4300], buf[8192];
    const char *base = strrchr(path, '/');
    size_t n;
    FILE *f;
    snprintf(job, sizeof job, "%.*s/in/%s", (int)(base - path), path, base + 1);
    job[strlen(job) - 4] = 0;   /* drop ".prn" */
    snprintf(taken, sizeof taken, "%.*s/in/.%s.c", (int)(base - path), path, base + 1);
    if (rename(job, taken) != 0 || !(f = fopen(taken, "rb"))) return;
    while ((n = fread(buf, 1, sizeof buf, f)) > 0) append(path, buf, n);
    fclose(f);
    unlink(taken);
}

int OpenPrinterA(const char *name, void **handle, void *defaults)
{
    char path[4096];
    int i, ok = 0;
    (void)defaults;
    if (!handle || !prn_path(name, path, sizeof path) || !append(path, "", 0)) return 0;
    take_pending(path);
    pthread_mutex_lock(&lock);
    for (i = 0; i < SLOTS; i++)
        if (!slot[i].id) {
            slot[i].id = next_id++;
            strcpy(slot[i].path, path);
            *handle = (void *)slot[i].id;
            ok = 1;
            break;
        }
    pthread_mutex_unlock(&lock);
    return ok;
}

int ClosePrinter(void *h)
{
    int i;
    pthread_mutex_lock(&lock);
    if ((i = find(h)) >= 0) slot[i].id = 0;
    pthread_mutex_unlock(&lock);
    return i >= 0;
}

static int valid(void *h)
{
    int i;
    pthread_mutex_lock(&lock);
    i = find(h);
    pthread_mutex_unlock(&lock);
    return i >= 0;
}

/* Returns the job id (non-zero) like StartDocPrinter; the DOC_INFO_1 is not needed. */
int StartDocPrinterA(void *h, int level, void *docinfo) { (void)level; (void)docinfo; return valid(h) ? 1 : 0; }
int EndDocPrinter(void *h) { return valid(h); }
int StartPagePrinter(void *h) { return valid(h); }
int EndPagePrinter(void *h) { return valid(h); }

int WritePrinter(void *h, const void *bytes, int count, int *written)
{
    char path[4096];
    int i, ok = 0;
    if (written) *written = 0;
    pthread_mutex_lock(&lock);
    if ((i = find(h)) >= 0) strcpy(path, slot[i].path);
    pthread_mutex_unlock(&lock);
    if (i < 0 || count < 0 || (count > 0 && !bytes)) return 0;
    ok = append(path, bytes, (size_t)count);
    if (ok && written) *written = count;
    return ok;
}

/* ---- Bematech MP2032.dll: one current port, like the vendor DLL. ---- */
static char port[4096];   /* path of the open port's .prn, "" when closed */

static int port_write(const void *buf, size_t len)
{
    int ok;
    pthread_mutex_lock(&lock);
    ok = port[0] && append(port, buf, len);
    pthread_mutex_unlock(&lock);
    return ok;
}

/* Model codes: 0 MP-20 TH/2000 CI/2000 TH/2100 TH, 1 MP-20 CI/MI, 5 MP-4000 TH, 7 MP-4200 TH, 8 MP-2500 TH. */
int ConfiguraModeloImpressora(int modelo)
{
    return (modelo == 0 || modelo == 1 || modelo == 5 || modelo == 7 || modelo == 8) ? 1 : -2;
}

int IniciaPorta(const char *porta)
{
    char path[4096];
    int ok = prn_path(porta, path, sizeof path) && append(path, "", 0);
    pthread_mutex_lock(&lock);
    if (ok) strcpy(port, path);
    pthread_mutex_unlock(&lock);
    return ok;
}

int FechaPorta(void)
{
    pthread_mutex_lock(&lock);
    port[0] = 0;
    pthread_mutex_unlock(&lock);
    return 1;
}

int BematechTX(const char *texto) { return texto ? port_write(texto, strlen(texto)) : 0; }

int ComandoTX(const char *buf, int len) { return (buf && len >= 0) ? port_write(buf, (size_t)len) : 0; }

/* TpoLtra 1 = condensed (SI ... DC2), 2 = normal, 3 = elite (ESC M ... ESC P); then italic
   (ESC 4/5), underline (ESC - 1/0), expanded (ESC W 1/0), bold (ESC E/F). Modes are set before
   the text and reset after it. */
int FormataTX(const char *texto, int letra, int italico, int sublinhado, int expandido, int enfatizado)
{
    char b[16];
    size_t n = 0;
    if (!texto) return 0;
    if (letra == 1) b[n++] = 0x0F;
    if (letra == 3) { b[n++] = 0x1B; b[n++] = 'M'; }
    if (italico) { b[n++] = 0x1B; b[n++] = '4'; }
    if (sublinhado) { b[n++] = 0x1B; b[n++] = '-'; b[n++] = 1; }
    if (expandido) { b[n++] = 0x1B; b[n++] = 'W'; b[n++] = 1; }
    if (enfatizado) { b[n++] = 0x1B; b[n++] = 'E'; }
    if (!port_write(b, n)) return 0;
    if (!port_write(texto, strlen(texto))) return 0;
    n = 0;
    if (enfatizado) { b[n++] = 0x1B; b[n++] = 'F'; }
    if (expandido) { b[n++] = 0x1B; b[n++] = 'W'; b[n++] = 0; }
    if (sublinhado) { b[n++] = 0x1B; b[n++] = '-'; b[n++] = 0; }
    if (italico) { b[n++] = 0x1B; b[n++] = '5'; }
    if (letra == 3) { b[n++] = 0x1B; b[n++] = 'P'; }
    if (letra == 1) b[n++] = 0x12;
    return port_write(b, n);
}

/* Modo 0 = partial cut (ESC m), otherwise full cut (ESC w), as in the Bematech command set. */
int AcionaGuilhotina(int modo) { return port_write(modo == 0 ? "\x1bm" : "\x1bw", 2); }

/* QR code as ESC/POS GS ( k: model 2, module size, error correction, store data, print. */
int ImprimeCodigoQRCODE(int ecl, int modulo, int tipo, int versao, int codificacao, const char *codigo)
{
    unsigned char b[7200];
    size_t len = codigo ? strlen(codigo) : 0, n = 0, k = len + 3;
    (void)tipo; (void)versao; (void)codificacao;
    if (!len || len > 7089) return 0;
    if (ecl < 0) ecl = 0;
    if (ecl > 3) ecl = 3;
    if (modulo < 1) modulo = 1;
    if (modulo > 16) modulo = 16;
    memcpy(b + n, "\x1d(k\x04\x00\x31\x41\x32\x00", 9); n += 9;               /* model 2 */
    memcpy(b + n, "\x1d(k\x03\x00\x31\x43", 7); n += 7; b[n++] = (unsigned char)modulo;
    memcpy(b + n, "\x1d(k\x03\x00\x31\x45", 7); n += 7; b[n++] = (unsigned char)(48 + ecl);
    b[n++] = 0x1D; b[n++] = '('; b[n++] = 'k'; b[n++] = k & 0xFF; b[n++] = (k >> 8) & 0xFF;
    b[n++] = 0x31; b[n++] = 0x50; b[n++] = 0x30;                              /* store */
    memcpy(b + n, codigo, len); n += len;
    memcpy(b + n, "\x1d(k\x03\x00\x31\x51\x30", 8); n += 8;                   /* print */
    return port_write(b, n);
}

/* CODE128 as ESC/POS GS k 73 n, code set B. */
int ImprimeCodigoBarrasCODE128(const char *codigo)
{
    unsigned char b[300];
    size_t len = codigo ? strlen(codigo) : 0;
    if (!len || len > 253) return 0;
    b[0] = 0x1D; b[1] = 'k'; b[2] = 73; b[3] = (unsigned char)(len + 2); b[4] = '{'; b[5] = 'B';
    memcpy(b + 6, codigo, len);
    return port_write(b, len + 6);
}

/* GS h height, GS w width (0..2 -> 2..4), GS H text position (0..3), GS f font, GS L left margin. */
int ConfiguraCodigoBarras(int altura, int largura, int posicao, int fonte, int margem)
{
    unsigned char b[16];
    if (altura < 1) altura = 1;
    if (altura > 255) altura = 255;
    if (largura < 0) largura = 0;
    if (largura > 2) largura = 2;
    if (margem < 0) margem = 0;
    b[0] = 0x1D; b[1] = 'h'; b[2] = (unsigned char)altura;
    b[3] = 0x1D; b[4] = 'w'; b[5] = (unsigned char)(2 + largura);
    b[6] = 0x1D; b[7] = 'H'; b[8] = (unsigned char)(posicao & 3);
    b[9] = 0x1D; b[10] = 'f'; b[11] = (unsigned char)(fonte & 1);
    b[12] = 0x1D; b[13] = 'L'; b[14] = margem & 0xFF; b[15] = (margem >> 8) & 0xFF;
    return port_write(b, sizeof b);
}

/* ---- Daruma DarumaFramework.dll (DUAL family) -> <spool>/DarumaDR700.prn ---- */
static int daruma_write(const void *buf, size_t len)
{
    char path[4096];
    return prn_path("DarumaDR700", path, sizeof path) && append(path, buf, len);
}

/* Text with its Daruma tags (<ce>, <ad>, <da>, <n>, <sl>n</sl> ...) as given; iTam 0 = whole string. */
int iImprimirTexto_DUAL_DarumaFramework(const char *texto, int tam)
{
    size_t len;
    if (!texto) return -1;
    len = strlen(texto);
    if (tam > 0 && (size_t)tam < len) len = (size_t)tam;
    return daruma_write(texto, len) ? 1 : -1;
}

/* The image is not rendered: a readable file gives a one-line record "<bmp>PATH</bmp>". */
int iImprimirBMP_DUAL_DarumaFramework(const char *arquivo)
{
    char b[4200];
    struct stat st;
    FILE *f = arquivo ? fopen(arquivo, "rb") : NULL;
    int n, ok = f && fstat(fileno(f), &st) == 0 && S_ISREG(st.st_mode);
    if (f) fclose(f);
    if (!ok) return -1;
    n = snprintf(b, sizeof b, "<bmp>%s</bmp>\n", arquivo);
    if (n < 0 || n >= (int)sizeof b) return -1;
    return daruma_write(b, (size_t)n) ? 1 : -1;
}

int eDefinirProduto_Daruma(const char *produto)
{
    return (produto && strcasecmp(produto, "DUAL") == 0) ? 1 : -1;
}
