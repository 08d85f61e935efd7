/* Stand-in for winmm.dll (the multimedia timer and PlaySound). timeGetTime is the real
 * millisecond clock (the monotonic clock, which like Windows' counts from boot and wraps at
 * 2^32 ms); the timer period calls succeed, as any period is served; there is no sound device,
 * so PlaySound plays nothing and succeeds. */
#include <stdint.h>
#include <time.h>

#define TIMERR_NOERROR 0
#define TIMERR_NOCANDO 97

typedef struct {
	uint32_t wPeriodMin;
	uint32_t wPeriodMax;
} TIMECAPS;

uint32_t timeGetTime(void)
{
	struct timespec ts;

	clock_gettime(CLOCK_MONOTONIC, &ts);
	return (uint32_t)((uint64_t)ts.tv_sec * 1000u + (uint64_t)ts.tv_nsec / 1000000u);
}

uint32_t timeGetDevCaps(TIMECAPS *ptc, uint32_t cbtc)
{
	if (!ptc || cbtc < sizeof(TIMECAPS))
		return TIMERR_NOCANDO;
	/* The clock ticks in 1 ms steps; Windows reports the same range. */
	ptc->wPeriodMin = 1;
	ptc->wPeriodMax = 1000000;
	return TIMERR_NOERROR;
}

uint32_t timeBeginPeriod(uint32_t uPeriod)
{
	return uPeriod < 1 ? TIMERR_NOCANDO : TIMERR_NOERROR;
}

uint32_t timeEndPeriod(uint32_t uPeriod)
{
	return uPeriod < 1 ? TIMERR_NOCANDO : TIMERR_NOERROR;
}

int PlaySoundA(const char *pszSound, void *hmod, uint32_t fdwSound)
{
	(void)pszSound;
	(void)hmod;
	(void)fdwSound;
	return 1;
}
