/*
 * Stand-in for the two kernel32 calls that the detector (gt.exe) makes, for machines with no
 * Windows DLLs. Built as libkernel32.so beside gt.exe. clsGuitarTuner holds addresses in
 * Integer, so the memory is placed under 2^31, where such an address fits.
 */
#include <stdint.h>
#include <sys/mman.h>

#define LIMIT 0x80000000u

/* Anonymous pages come zeroed and never move, as fixed, zero-filled memory must. */
int32_t GlobalAlloc(int32_t wFlags, int32_t dwBytes)
{
    uintptr_t hint;

    for (hint = 0x10000000; hint < LIMIT; hint += 0x1000000) {
        void *p = mmap((void *)hint, dwBytes, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS, -1, 0);
        if (p == MAP_FAILED) return 0;
        if ((uintptr_t)p + dwBytes <= LIMIT) return (int32_t)(uintptr_t)p;
        munmap(p, dwBytes);
    }
    return 0;
}

/* Fixed memory: its handle is its address. */
int32_t GlobalLock(int32_t addr)
{
    return addr;
}
