/* Stand-in for the Windows spooler calls of winspool.drv, built as libwinspool.drv.so, the name Mono
 * looks for (not part of the suite): only what 009's raw
 * printing calls, over this machine's print system (libcups). A job is one CUPS job of raw data. */
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* The few libcups 2 calls used (declared here: the build machine has the library, not its headers). */
typedef struct { char *name, *instance; int is_default, num_options; void *options; } cups_dest_t;
int cupsGetDests(cups_dest_t **dests);
void cupsFreeDests(int num_dests, cups_dest_t *dests);
int cupsCreateJob(void *http, const char *name, const char *title, int num_options, void *options);
int cupsStartDocument(void *http, const char *name, int job_id, const char *docname, const char *format, int last_document);
int cupsWriteRequestData(void *http, const char *buffer, size_t length);
int cupsFinishDocument(void *http, const char *name);
int cupsCancelJob(const char *name, int job_id);
#define HTTP_STATUS_CONTINUE 100
#define IPP_STATUS_OK_EVENTS_COMPLETE 7

typedef struct { char name[256]; int job; } printer_t;
typedef struct { const char *pDocName, *pOutputFile, *pDatatype; } DOC_INFO_1A;

int OpenPrinterA(const char *name, printer_t **handle, void *defaults)
{
    cups_dest_t *dests;
    int n = cupsGetDests(&dests), found = 0;
    for (int i = 0; i < n && name; i++)
        if (strcasecmp(dests[i].name, name) == 0) {   /* Windows printer names ignore case */
            *handle = calloc(1, sizeof(printer_t));
            strncpy((*handle)->name, dests[i].name, sizeof((*handle)->name) - 1);
            found = 1;
            break;
        }
    cupsFreeDests(n, dests);
    return found;
}

int StartDocPrinterA(printer_t *p, int level, DOC_INFO_1A *info)
{
    const char *title = info && info->pDocName ? info->pDocName : "document";
    p->job = cupsCreateJob(NULL, p->name, title, 0, NULL);
    if (p->job <= 0) return 0;
    if (cupsStartDocument(NULL, p->name, p->job, title, "application/vnd.cups-raw", 1) != HTTP_STATUS_CONTINUE) {
        cupsCancelJob(p->name, p->job);
        return p->job = 0;
    }
    return p->job;
}

int StartPagePrinter(printer_t *p) { return p->job > 0; }
int EndPagePrinter(printer_t *p) { return p->job > 0; }

int WritePrinter(printer_t *p, const char *buf, int len, int *written)
{
    *written = 0;
    if (p->job <= 0 || cupsWriteRequestData(NULL, buf, len) != HTTP_STATUS_CONTINUE) return 0;
    *written = len;
    return 1;
}

int EndDocPrinter(printer_t *p)
{
    if (p->job <= 0) return 0;
    p->job = 0;
    return cupsFinishDocument(NULL, p->name) <= IPP_STATUS_OK_EVENTS_COMPLETE;
}

int ClosePrinter(printer_t *p) { free(p); return 1; }
