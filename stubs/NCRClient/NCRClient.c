/*
 * Stand-in for the payment terminal's native client library c:\we_client\NCRClient.dll and the
 * meal-voucher terminal behind it. Built by the build of 034_UPBClient into libNCRClient.so, which
 * UPBClient.dll.config maps in place of the Windows DLL (Mono dllmap). Only the entry points the
 * code calls are here; the structures have the layout the Declares of 034 marshal.
 *
 * The terminal keeps, for this process, every voucher it has been sent:
 * - A voucher code of the test form is 16 digits: an 11-digit serial and then its face value in
 *   cents in 5 digits, more than 0 (0000000000100529 is worth 5,29).
 * - The reply (xData) is a list of TLVs 1F 81 <type> <length> <data>: type 00 echoes the code,
 *   type 06 gives the amount in cents as ASCII digits, type 1B says the code is not a valid
 *   voucher, type 20 says the voucher is already in use (validated and not cancelled) or burned.
 * - An accepted voucher gets an operation code and stays pending until NCRUPBTransConfirmEx
 *   confirms it (result 1: burned for good) or cancels it (result 0: free again).
 * - A request without the 1F 81 00 code TLV, an unknown client handle, or a confirmation of an
 *   operation that is not pending fail (return 0) with the result code and description filled in.
 */
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <pthread.h>

typedef struct { int32_t Bytes; uint8_t Buffer[4096]; } tcNCRCL_XDATA_v2;

typedef struct {
    int16_t utilityID, gatewayID, providerID;
    uint8_t productID[33];
    uint8_t udType;
    uint8_t userData[51];
    int32_t amount;
    uint8_t currencyType;
    uint8_t transNumber[5];
    char szCashier[9];
    char szReceiptNumber[9];
    tcNCRCL_XDATA_v2 xData;
} tcNCRUPBUVData_v2;

typedef struct {
    int32_t result;
    char szResultDescription[41];
    uint8_t transNumber[5];
    int64_t OperationCode;
    char szReceiptData[4097];
    tcNCRCL_XDATA_v2 xData;
} tcNCRUPBUVResult_v2;

typedef struct {
    uint8_t result;
    uint8_t transNumber[5];
    int64_t OperationCode;
    tcNCRCL_XDATA_v2 xData;
} tcNCRUPBTCData_v2;

typedef struct {
    int32_t result;
    int16_t utilityID, gatewayID, providerID;
    uint8_t productID[33];
    uint8_t udType;
    uint8_t userData[51];
    int32_t amount;
    uint8_t currencyType;
    uint8_t transNumber[5];
    char szResultDescription[41];
    int64_t OperationCode;
    char szReceiptData[4097];
    tcNCRCL_XDATA_v2 xData;
} tcNCRUPBTCResult_v2;

#define RES_OK 0
#define RES_ERR_INVALIDHANDLE 0xF7
#define RES_ERR_OUTOFSEQUENCE 0xF6
#define RES_ERR_NODATA 0xF5
#define CODE_LEN 16
#define MAX_CLIENTS 64
#define MAX_VOUCHERS 4096

enum { PENDING = 1, BURNED = 2, CANCELLED = 3 };

typedef struct {
    char code[CODE_LEN + 1];
    int32_t cents;
    int64_t operationCode;
    int state;
    char cashier[9];
    char receipt[9];
} voucher;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int startups;
static int clients[MAX_CLIENTS];
static int nextHandle = 1;
static voucher vouchers[MAX_VOUCHERS];
static int voucherCount;
static int64_t nextOperation = 1;

static int client_open(int h)
{
    for (int i = 0; i < MAX_CLIENTS; i++)
        if (clients[i] == h && h != 0) return 1;
    return 0;
}

static void set_text(char *dst, size_t size, const char *text)
{
    memset(dst, 0, size);
    strncpy(dst, text, size - 1);
}

static void put_tlv(tcNCRCL_XDATA_v2 *x, uint8_t type, const char *data, int len)
{
    uint8_t *p = x->Buffer + x->Bytes;
    p[0] = 0x1F; p[1] = 0x81; p[2] = type; p[3] = (uint8_t)len;
    memcpy(p + 4, data, len);
    x->Bytes += 4 + len;
}

int NCRCLStartup(char *iniFileName)
{
    (void)iniFileName;
    pthread_mutex_lock(&lock);
    startups++;
    pthread_mutex_unlock(&lock);
    return 1;
}

int NCRCLShutdown(void)
{
    pthread_mutex_lock(&lock);
    int ok = startups > 0;
    if (ok) startups--;
    pthread_mutex_unlock(&lock);
    return ok;
}

int NCRCLClientOpen(int idClient, int hWnd)
{
    (void)idClient; (void)hWnd;
    int h = 0;
    pthread_mutex_lock(&lock);
    if (startups > 0)
        for (int i = 0; i < MAX_CLIENTS; i++)
            if (clients[i] == 0) { h = clients[i] = nextHandle++; break; }
    pthread_mutex_unlock(&lock);
    return h;
}

int NCRCLClientClose(int *hClient)
{
    int ok = 0;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_CLIENTS; i++)
        if (clients[i] == *hClient && *hClient != 0) { clients[i] = 0; ok = 1; break; }
    pthread_mutex_unlock(&lock);
    return ok;
}

int NCRUPBUserVerifyEx(int hClient, tcNCRUPBUVResult_v2 *pOut, tcNCRUPBUVData_v2 *pIn)
{
    pthread_mutex_lock(&lock);
    pOut->xData.Bytes = 0;
    memset(pOut->xData.Buffer, 0, sizeof pOut->xData.Buffer);
    memcpy(pOut->transNumber, pIn->transNumber, sizeof pOut->transNumber);
    pOut->OperationCode = 0;

    if (!client_open(hClient)) {
        pOut->result = RES_ERR_INVALIDHANDLE;
        set_text(pOut->szResultDescription, sizeof pOut->szResultDescription, "CLIENT NON APERTO");
        pthread_mutex_unlock(&lock);
        return 0;
    }
    const uint8_t *b = pIn->xData.Buffer;
    int len = pIn->xData.Bytes >= 4 ? b[3] : 0;
    if (pIn->xData.Bytes < 4 || pIn->xData.Bytes > 4096 || b[0] != 0x1F || b[1] != 0x81 || b[2] != 0x00
        || len == 0 || 4 + len > pIn->xData.Bytes) {
        pOut->result = RES_ERR_NODATA;
        set_text(pOut->szResultDescription, sizeof pOut->szResultDescription, "CODICE BUONO MANCANTE");
        pthread_mutex_unlock(&lock);
        return 0;
    }
    const char *code = (const char *)b + 4;

    pOut->result = RES_OK;
    set_text(pOut->szResultDescription, sizeof pOut->szResultDescription, "OK");
    pOut->OperationCode = nextOperation++;
    put_tlv(&pOut->xData, 0x00, code, len);

    int valid = len == CODE_LEN;
    int32_t cents = 0;
    for (int i = 0; valid && i < CODE_LEN; i++) {
        if (code[i] < '0' || code[i] > '9') valid = 0;
        else if (i >= CODE_LEN - 5) cents = cents * 10 + (code[i] - '0');
    }
    if (!valid || cents == 0) {
        const char *t = "GETTONE NON VALIDO";
        put_tlv(&pOut->xData, 0x1B, t, (int)strlen(t));
        pthread_mutex_unlock(&lock);
        return 1;
    }
    for (int i = 0; i < voucherCount; i++) {
        if (memcmp(vouchers[i].code, code, CODE_LEN) == 0
            && (vouchers[i].state == PENDING || vouchers[i].state == BURNED)) {
            const char *t = "GETTONE GIA' UTILIZZATO";
            put_tlv(&pOut->xData, 0x20, t, (int)strlen(t));
            pthread_mutex_unlock(&lock);
            return 1;
        }
    }
    if (voucherCount == MAX_VOUCHERS) {
        pOut->result = RES_ERR_OUTOFSEQUENCE;
        set_text(pOut->szResultDescription, sizeof pOut->szResultDescription, "MEMORIA TERMINALE PIENA");
        pOut->xData.Bytes = 0;
        pthread_mutex_unlock(&lock);
        return 0;
    }
    voucher *v = &vouchers[voucherCount++];
    memset(v, 0, sizeof *v);
    memcpy(v->code, code, CODE_LEN);
    v->cents = cents;
    v->operationCode = pOut->OperationCode;
    v->state = PENDING;
    memcpy(v->cashier, pIn->szCashier, 8);
    memcpy(v->receipt, pIn->szReceiptNumber, 8);

    char digits[16];
    int n = snprintf(digits, sizeof digits, "%d", cents);
    put_tlv(&pOut->xData, 0x06, digits, n);
    pthread_mutex_unlock(&lock);
    return 1;
}

int NCRUPBTransConfirmEx(int hClient, tcNCRUPBTCResult_v2 *pOut, tcNCRUPBTCData_v2 *pIn)
{
    pthread_mutex_lock(&lock);
    memcpy(pOut->transNumber, pIn->transNumber, sizeof pOut->transNumber);
    pOut->OperationCode = pIn->OperationCode;
    memset(pOut->szReceiptData, 0, sizeof pOut->szReceiptData);
    pOut->xData.Bytes = 0;

    if (!client_open(hClient)) {
        pOut->result = RES_ERR_INVALIDHANDLE;
        set_text(pOut->szResultDescription, sizeof pOut->szResultDescription, "CLIENT NON APERTO");
        pthread_mutex_unlock(&lock);
        return 0;
    }
    voucher *v = NULL;
    for (int i = 0; i < voucherCount; i++)
        if (vouchers[i].operationCode == pIn->OperationCode && vouchers[i].state == PENDING) { v = &vouchers[i]; break; }
    if (v == NULL || pIn->result > 1) {
        pOut->result = RES_ERR_OUTOFSEQUENCE;
        set_text(pOut->szResultDescription, sizeof pOut->szResultDescription, "OPERAZIONE NON IN SOSPESO");
        pthread_mutex_unlock(&lock);
        return 0;
    }
    v->state = pIn->result == 1 ? BURNED : CANCELLED;

    pOut->result = RES_OK;
    set_text(pOut->szResultDescription, sizeof pOut->szResultDescription, "OK");
    pOut->amount = v->cents;
    pOut->currencyType = 'E';
    snprintf(pOut->szReceiptData, sizeof pOut->szReceiptData,
             "BUONO PASTO\r\nCODICE %s\r\nIMPORTO EUR %d,%02d\r\nCASSIERE %s SCONTRINO %s\r\nOPERAZIONE %lld %s\r\n",
             v->code, v->cents / 100, v->cents % 100, v->cashier, v->receipt,
             (long long)v->operationCode, v->state == BURNED ? "BRUCIATO" : "ANNULLATO");
    pthread_mutex_unlock(&lock);
    return 1;
}
