/*
 * Stands in for ModulusAPR.dll, the native pattern scanner that WelvarixFX declares as
 * "Res\Patterns\ModulusAPR.dll" (005_M4/src/ctlChart.vb). It keeps the price records it is given.
 * Scanning needs a licence key; this stand-in holds none and refuses every key, so a scan finds
 * no pattern and the chart shows its "not found" message.
 */
#include <stdlib.h>
#include <string.h>

typedef struct {
    char date[64];
    double open, high, low, close;
    int volume;
} Record;

static Record *records;
static int capacity;
static int count;

/* Makes room for recordCount records and drops the ones held before. */
int SetRecordsCount(int recordCount)
{
    free(records);
    records = NULL;
    capacity = 0;
    count = 0;
    if (recordCount > 0) {
        records = calloc((size_t)recordCount, sizeof(Record));
        if (records != NULL)
            capacity = recordCount;
    }
    return capacity;
}

/* Adds one bar; returns the number of records held, or -1 when no room is left. */
int AppendRecord(const char *date, short dateLength, double openP, double highP, double lowP,
                 double closeP, int volume)
{
    Record *r;
    size_t n = dateLength > 0 ? (size_t)dateLength : 0;

    if (count >= capacity)
        return -1;
    r = &records[count];
    if (n >= sizeof r->date)
        n = sizeof r->date - 1;
    if (date != NULL)
        strncpy(r->date, date, n);
    r->date[n] = '\0';
    r->open = openP;
    r->high = highP;
    r->low = lowP;
    r->close = closeP;
    r->volume = volume;
    return ++count;
}

/* Returns the number of patterns found, or -1 when the licence key is refused: always here. */
int ScanForPatterns(const char *xmlDefinition, const char *license)
{
    (void)xmlDefinition;
    (void)license;
    return -1;
}

/* No scan has run, so there is no pattern to iterate and no definition to read. */
void StartPatternsIteration(void)
{
}

int ForEachPattern(int *startIndex, int *endIndex, double *ranking)
{
    (void)startIndex;
    (void)endIndex;
    (void)ranking;
    return 0;
}

int StartPatternValuesIteration(int patternIndex)
{
    (void)patternIndex;
    return -1;
}

int ForEachPatternValue(double *ub, double *lb)
{
    (void)ub;
    (void)lb;
    return 0;
}

void GetXmlStringValue(const char *valueName, char *value, int valueBufferLength)
{
    (void)valueName;
    if (value != NULL && valueBufferLength > 0)
        value[0] = '\0';
}

int GetXmlIntegerValue(const char *valueName)
{
    (void)valueName;
    return 0;
}

double GetXmlDoubleValue(const char *valueName)
{
    (void)valueName;
    return 0.0;
}
