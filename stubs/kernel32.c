/*
 * Stands in for: kernel32.dll GetTickCount (Windows), declared by the program's Timing class
 * (frmOBDScanMain.Triggers.vb: Private Declare Function GetTickCount Lib "kernel32" () As Integer).
 *
 * Returns the milliseconds since the system started, as a 32-bit count that wraps like Windows'
 * DWORD. Mono finds this library under the declared name "kernel32" through the dllmap in
 * build/mono.config (see Makefile).
 */
#include <stdint.h>
#include <time.h>

uint32_t GetTickCount(void)
{
	struct timespec ts;

	clock_gettime(CLOCK_BOOTTIME, &ts);
	return (uint32_t)((uint64_t)ts.tv_sec * 1000u + (uint64_t)ts.tv_nsec / 1000000u);
}
