/* Stands in for the HP iPAQ device library ipaqutil.dll: this machine has no iPAQ Wi-Fi radio to switch, so
 * iPAQSetWLANRadio says so on stderr and reports failure. Built as libipaqutil.so beside the program. */
#include <stdio.h>

int iPAQSetWLANRadio(int *status)
{
    fprintf(stderr, "ipaqutil stand-in: iPAQSetWLANRadio(%d) failed, no iPAQ radio here\n", status ? *status : -1);
    return 0;
}
