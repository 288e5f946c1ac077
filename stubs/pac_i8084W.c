/*
 * Stand-in for the native driver pac_i8084W.dll and the i-8084W counter/frequency input module
 * it drives: neither the device nor its Windows driver is on these machines. Built into
 * libpac_i8084W.so, which Mono loads for DllImport("pac_i8084W.dll").
 *
 * Input signals come from the environment setting PAC_I8084W_INPUT, a comma-separated list of
 * slot:channel=hz (e.g. 1:0=1000,3:7=2.5), read for a slot when pac_i8084W_InitDriver(slot) is
 * called. A channel not named carries no signal. A channel counts hz x seconds since it was last
 * cleared; its level is a square wave, high for the first half of each period since that clear.
 */
#include <math.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define SLOTS 8
#define CHANNELS 8
#define FIRMWARE_VERSION 0x0102
#define LIB_VERSION 0x10000

typedef struct {
	double hz;
	double cleared;
	int mode, freq_mode, xor_register;
	uint16_t timeout;
	uint32_t filter_us, filter_status;
} channel_t;

static int initialised[SLOTS];
static channel_t channels[SLOTS][CHANNELS];

static double now(void)
{
	struct timespec ts;
	clock_gettime(CLOCK_MONOTONIC, &ts);
	return ts.tv_sec + ts.tv_nsec / 1e9;
}

/* The channel, or NULL for another slot or channel or a slot never initialised. */
static channel_t *find(int slot, int channel)
{
	if (slot < 0 || slot >= SLOTS || channel < 0 || channel >= CHANNELS || !initialised[slot])
		return NULL;
	return &channels[slot][channel];
}

static void clear_slot(int slot, int settings)
{
	for (int c = 0; c < CHANNELS; c++) {
		channel_t *ch = &channels[slot][c];
		double hz = ch->hz;
		if (settings)
			memset(ch, 0, sizeof *ch);
		ch->hz = hz;
		ch->cleared = now();
	}
}

static double elapsed(const channel_t *ch)
{
	return now() - ch->cleared;
}

/* Pulses since the last clear, and whether they passed what 32 bits hold. */
static uint32_t count(const channel_t *ch, int *overflow)
{
	double pulses = floor(ch->hz * elapsed(ch));
	*overflow = pulses > 4294967295.0;
	return (uint32_t)fmod(pulses, 4294967296.0);
}

static int level(const channel_t *ch, int filtered)
{
	int high = ch->hz > 0 && fmod(elapsed(ch) * ch->hz, 1.0) < 0.5;
	if (filtered && ch->filter_status && ch->hz > 0 && 500000.0 / ch->hz < ch->filter_us)
		high = 0;
	return high ^ (ch->xor_register & 1);
}

int pac_i8084W_InitDriver(int slot)
{
	if (slot < 0 || slot >= SLOTS)
		return -1;
	for (int c = 0; c < CHANNELS; c++)
		channels[slot][c].hz = 0;
	const char *input = getenv("PAC_I8084W_INPUT");
	if (input) {
		char *list = strdup(input), *save = NULL;
		for (char *item = strtok_r(list, ",", &save); item; item = strtok_r(NULL, ",", &save)) {
			int s, c;
			double hz;
			if (sscanf(item, "%d:%d=%lf", &s, &c, &hz) == 3 && s == slot && c >= 0 && c < CHANNELS)
				channels[slot][c].hz = hz;
		}
		free(list);
	}
	initialised[slot] = 1;
	clear_slot(slot, 1);
	return 0;
}

void pac_i8084W_RecoverDefaultSetting(int slot)
{
	if (find(slot, 0))
		clear_slot(slot, 1);
}

int pac_i8084W_SetChannelMode(int slot, int channel, int mode)
{
	channel_t *ch = find(slot, channel);
	if (!ch)
		return -1;
	ch->mode = mode;
	ch->cleared = now();
	return 0;
}

int pac_i8084W_ReadchannelMode(int slot, int channel, int *mode)
{
	channel_t *ch = find(slot, channel);
	if (!ch)
		return -1;
	*mode = ch->mode;
	return 0;
}

int pac_i8084W_ReadCntUp(int slot, int channel, uint32_t *cnt, uint32_t *overflow)
{
	channel_t *ch = find(slot, channel);
	int over;
	if (!ch)
		return -1;
	*cnt = count(ch, &over);
	*overflow = over;
	return 0;
}

/* The three signed reads give the same counter as ReadCntUp. */
int pac_i8084W_ReadCntUpDown(int slot, int channel, int32_t *cnt, int32_t *overflow)
{
	return pac_i8084W_ReadCntUp(slot, channel, (uint32_t *)cnt, (uint32_t *)overflow);
}

int pac_i8084W_ReadCntABPhase(int slot, int channel, int32_t *cnt, int32_t *overflow)
{
	return pac_i8084W_ReadCntUp(slot, channel, (uint32_t *)cnt, (uint32_t *)overflow);
}

int pac_i8084W_ReadCntPulseDir(int slot, int channel, int32_t *cnt, int32_t *overflow)
{
	return pac_i8084W_ReadCntUp(slot, channel, (uint32_t *)cnt, (uint32_t *)overflow);
}

int pac_i8084W_ClrCnt(int slot, int channel)
{
	channel_t *ch = find(slot, channel);
	if (!ch)
		return -1;
	ch->cleared = now();
	return 0;
}

int pac_i8084W_ClrAllCnt(int slot)
{
	if (!find(slot, 0))
		return -1;
	clear_slot(slot, 0);
	return 0;
}

int pac_i8084W_ReadFreq(int slot, int channel, uint32_t *frequency)
{
	channel_t *ch = find(slot, channel);
	if (!ch)
		return -1;
	*frequency = (uint32_t)llround(ch->hz);
	return 0;
}

int pac_i8084W_ReadFreqInFloat(int slot, int channel, float *frequency)
{
	channel_t *ch = find(slot, channel);
	if (!ch)
		return -1;
	*frequency = (float)ch->hz;
	return 0;
}

void pac_i8084W_ReadFreqMode(int slot, int channel, int *mode)
{
	channel_t *ch = find(slot, channel);
	if (ch)
		*mode = ch->freq_mode;
}

void pac_i8084W_SetFreqMode(int slot, int channel, int mode)
{
	channel_t *ch = find(slot, channel);
	if (ch)
		ch->freq_mode = mode;
}

uint16_t pac_i8084W_ReadFreqTimeoutValue(int slot, int channel)
{
	channel_t *ch = find(slot, channel);
	return ch ? ch->timeout : 0xFFFF;
}

void pac_i8084W_SetFreqTimeoutValue(int slot, int channel, uint16_t timeout)
{
	channel_t *ch = find(slot, channel);
	if (ch)
		ch->timeout = timeout;
}

int pac_i8084W_ReadLowPassFilterUs(int slot, int channel, uint32_t *us)
{
	channel_t *ch = find(slot, channel);
	if (!ch)
		return -1;
	*us = ch->filter_us;
	return 0;
}

int pac_i8084W_SetLowPassFilterUs(int slot, int channel, uint32_t us)
{
	channel_t *ch = find(slot, channel);
	if (!ch)
		return -1;
	ch->filter_us = us;
	return 0;
}

int pac_i8084W_ReadLowPassFilterStatus(int slot, int channel, uint32_t *status)
{
	channel_t *ch = find(slot, channel);
	if (!ch)
		return -1;
	*status = ch->filter_status;
	return 0;
}

int pac_i8084W_SetLowPassFilterStatus(int slot, int channel, uint32_t status)
{
	channel_t *ch = find(slot, channel);
	if (!ch)
		return -1;
	ch->filter_status = status;
	return 0;
}

int pac_i8084W_ReadXorRegister(int slot, int channel, int *xor_register)
{
	channel_t *ch = find(slot, channel);
	if (!ch)
		return -1;
	*xor_register = ch->xor_register;
	return 0;
}

int pac_i8084W_SetXorRegister(int slot, int channel, int xor_register)
{
	channel_t *ch = find(slot, channel);
	if (!ch)
		return -1;
	ch->xor_register = xor_register;
	return 0;
}

static int read_inputs(int slot, int *digital_input, int filtered)
{
	if (!find(slot, 0))
		return -1;
	int bits = 0;
	for (int c = 0; c < CHANNELS; c++)
		bits |= level(&channels[slot][c], filtered) << c;
	*digital_input = bits;
	return 0;
}

int pac_i8084W_ReadDIXor(int slot, int *digital_input)
{
	return read_inputs(slot, digital_input, 0);
}

int pac_i8084W_ReadDIXorLPF(int slot, int *digital_input)
{
	return read_inputs(slot, digital_input, 1);
}

int16_t pac_i8084W_GetFirmwareVersion(int slot, int16_t *version)
{
	if (!find(slot, 0))
		return -1;
	*version = FIRMWARE_VERSION;
	return 0;
}

int pac_i8084W_GetLibVersion(void)
{
	return LIB_VERSION;
}

void pac_i8084W_GetLibDate(unsigned char *date)
{
	snprintf((char *)date, 64, "%s", __DATE__);
}
