/* Stand-in for the Innovti card terminal's DLL innovEFT (not part of the suite), and behind it the
 * terminal and the bank host. innovEFT(mode, type, request XML) reads the purchase request it is
 * given and answers a HostResponse computed from it: a well-formed request (a TransactionInput ID,
 * a positive Amnt in minor units, a TransactionTime of this century) is approved with an approval
 * code and RRN derived from it; anything else is declined with the reason. The reply is allocated
 * with malloc, so the marshaller can free it. Built as libinnovEFT.so beside the assembly.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* The text of the first <tag>...</tag> in xml, or NULL. */
static char *element(const char *xml, const char *tag) {
    char open[64], close[64];
    snprintf(open, sizeof open, "<%s>", tag);
    snprintf(close, sizeof close, "</%s>", tag);
    const char *a = strstr(xml, open), *b;
    if (!a || !(b = strstr(a += strlen(open), close))) return NULL;
    return strndup(a, b - a);
}

char *innovEFT(int mode, int type, const char *request) {
    const char *reason = NULL;
    char *amount = element(request, "Amnt"), *time = element(request, "TransactionTime"), *id = NULL;
    const char *idAt = strstr(request, "<TransactionInput ID=\"");
    if (idAt) {
        idAt += strlen("<TransactionInput ID=\"");
        id = strndup(idAt, strcspn(idAt, "\""));
    }
    long minor = amount ? strtol(amount, NULL, 10) : 0;
    if (!strstr(request, "<purchase-request>") || !id) reason = "INVALID REQUEST";
    else if (minor <= 0) reason = "INVALID AMOUNT";
    else if (!time || strncmp(time, "20", 2) != 0) reason = "INVALID TRANSACTION TIME";
    char *reply = malloc(1024 + (id ? strlen(id) : 0));
    if (reason)
        sprintf(reply, "<?xml version=\"1.0\"?><purchase-response><HostResponse><ResponseCode>05</ResponseCode>"
                       "<ResponseMessage>DECLINED: %s</ResponseMessage></HostResponse></purchase-response>", reason);
    else
        sprintf(reply, "<?xml version=\"1.0\"?><purchase-response><HostResponse><ResponseCode>00</ResponseCode>"
                       "<ResponseMessage>APPROVED</ResponseMessage><ApprovalCode>%06ld</ApprovalCode><RRN>%s%ld</RRN>"
                       "<Mode>%s</Mode><Type>%d</Type></HostResponse></purchase-response>",
                minor % 1000000, id, minor, mode ? "LIVE" : "TEST", type);
    free(amount), free(time), free(id);
    return reply;
}
