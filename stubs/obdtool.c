/*
 * Stands in for: the OBD-II scan tool that OBDScan 4.20 talks to (on a COM port, or on the FTDI
 * USB chip through stubs/ftd2xx.c) and the vehicle the tool is plugged into.
 *
 * It creates a pseudo-terminal, links the slave side under a COM port name (default "COM3" in the
 * current directory; Mono opens a COM name as a path relative to the working directory) and answers
 * the program's protocol on it:
 *  - idle: an "S" every 25 ms, stopped from the first byte of a command until its reply is written;
 *  - commands of 6 hex characters MMPPCC (also sent in 2-character pieces), answered 30 ms after
 *    their last byte, in one write: "V" + 48 6B <ECU> + mode+0x40 + PID + data as uppercase hex,
 *    padded with the checksum and zeros (or cut) to CC bytes, then "S"; "VFFS" for what the
 *    vehicle does not answer;
 *  - 90 01 01 firmware ID; modes 01 (PID support bitmaps 00/20/40 and live PIDs), 02 (freeze
 *    frame), 03 and 07 (stored and pending trouble codes), 04 (clear); 80 02 04 change ECU
 *    (engine 10 -> transmission 18 -> non-OBD D0 -> 10);
 *  - CAN: C8 hhhh sets the CAN ID, A0 00 01 pass-through (A0 01 01 monitor), 0xC9 + 8 bytes sends
 *    a CAN frame (answered with 10-byte records ID-hi ID-lo d0..d7: modes 03, 09 02 VIN,
 *    09 04 CAL-ID, 22), 0xCC + 8 bytes leaves pass-through; "67" + 4 bytes and "66" + 4 bytes read
 *    six PIDs at once, answered as hex text 07E8 10 LL 41 ... with consecutive frames 21..24.
 *    Over a SerialPort (ASCII) 0xC9/0xCC arrive as "?": taken as 0xC9 in pass-through, else 0xCC.
 * Replies are computed from the vehicle's state: a 60 s drive cycle (idle, accelerate to 60 km/h,
 * cruise, slow down), warm-up, switching O2 sensor, stored P0171 with a freeze frame, pending
 * P0300, distances and timers, readiness monitors that restart after a clear.
 *
 * Usage: obdtool [-d dir] [-n name] [-f fwid] [-c] [-p] [-e] [-v]
 *   -d dir   directory of the link (default: current directory)
 *   -n name  name of the link (default COM3)
 *   -f fwid  5-character firmware ID (default CS2.1, a CAN tool; e.g. OB4.2 for a non-CAN tool)
 *   -c       more stored codes: P0171 and P0420 in the engine, P0700 in the transmission
 *   -p       print the pty path and the link path on stdout once the link exists
 *   -e       also exit when standard input reaches end of file (for tests)
 *   -v       log commands and replies on stderr
 * Ends on SIGTERM, SIGINT or SIGHUP and removes its link.
 */
#define _GNU_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <math.h>
#include <poll.h>
#include <signal.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <termios.h>
#include <time.h>
#include <unistd.h>

#define HEARTBEAT_MS 25
#define REPLY_DELAY_MS 30
#define PARTIAL_TIMEOUT_MS 500
#define HEARTBEAT_BACKLOG 32

static volatile sig_atomic_t quit;
static int master_fd = -1, slave_fd = -1, verbose;
static char link_path[PATH_MAX];
static char fwid[6] = "CS2.1";
static double t_start;

static double now_s(void)
{
	struct timespec ts;

	clock_gettime(CLOCK_MONOTONIC, &ts);
	return ts.tv_sec + ts.tv_nsec / 1e9;
}

/* ------------------------------------------------------------------ vehicle */

/** Engine values at one moment (live, or kept as the freeze frame). */
struct snap {
	double rpm, speed, coolant, iat, load, tps, map, maf, adv, stft, ltft, o2s1, o2s2, lambda, eqr;
	int fuel_status;
};

struct ecu {
	int addr;                /* header byte 3, shown as "ECU #=" */
	int can_id;              /* reply ID on CAN, 0 when not on CAN */
	const unsigned char *pids; /* supported mode 01 PIDs (bitmap PIDs are derived) */
	int npids;
	int obd;                 /* 0: no OBD-II data (answers only PID 00/01 and modes 03/04) */
	unsigned short stored[3], pending[3];
	int nstored, npending;
	int has_ff;
	unsigned short ff_dtc;
	struct snap ff;
	const char *cal_id;      /* mode 09 PID 04, NULL when not supported */
	const char *vin;         /* mode 09 PID 02, NULL when not supported */
};

static const unsigned char pcm_pids[] = {
	0x01, 0x03, 0x04, 0x05, 0x06, 0x07, 0x0B, 0x0C, 0x0D, 0x0E, 0x0F, 0x10, 0x11, 0x13, 0x14, 0x15,
	0x1C, 0x1F, 0x21, 0x24, 0x2E, 0x2F, 0x30, 0x31, 0x33, 0x3C, 0x41, 0x42, 0x43, 0x44, 0x45, 0x46,
	0x47, 0x49, 0x4A, 0x4C, 0x4D, 0x4E,
};
static const unsigned char tcm_pids[] = { 0x04, 0x05 };
static const unsigned char ff_pids[] = {
	0x02, 0x03, 0x04, 0x05, 0x06, 0x07, 0x0B, 0x0C, 0x0D, 0x0E, 0x0F, 0x10, 0x11,
};

static struct ecu ecus[3] = {
	{ 0x10, 0x7E8, pcm_pids, sizeof pcm_pids, 1, { 0x0171 }, { 0x0300 }, 1, 1, 1, 0x0171,
	  { 2150, 54, 88, 31, 38, 21, 45, 11.2, 22, 24.2, 9.4, 0.12, 0.62, 1.06, 1.0, 2 },
	  "PCMCAL0420000171", "1G1JC5SH7E4100420" },
	{ 0x18, 0x7E9, tcm_pids, sizeof tcm_pids, 1, { 0 }, { 0 }, 0, 0, 0, 0, { 0 },
	  "TCMCAL0420000018", NULL },
	{ 0xD0, 0, NULL, 0, 0, { 0xC100 }, { 0 }, 1, 0, 0, 0, { 0 }, NULL, NULL },
};
static int cur_ecu;

/* distances and timers: value = now - offset; offsets move on a clear */
static double dist_km, last_update;
static double mil_dist_off = -37, clr_dist_off = -482;   /* PIDs 21, 31 (km) */
static double mil_t_off = -95 * 60, clr_t_off = -1500 * 60; /* PIDs 4D, 4E (s) */
static double cleared_at = -1;                           /* time of the last clear, -1: none */
static int warmups = 12, warm;                           /* PID 30 */

/* readiness monitors (PID 01 byte C bits): catalyst, evap, O2 sensor, O2 heater and their times
 * to complete after a clear or an engine start */
static const int monitor_bit[] = { 0x01, 0x04, 0x20, 0x40 };
static const double monitor_s[] = { 90, 150, 45, 30 };

static double vtime(void)
{
	return now_s() - t_start;
}

static void vehicle_snap(struct snap *s)
{
	double t = vtime(), c = fmod(t, 60), sw = sin(2 * M_PI * t / 1.2);

	if (c < 10) {
		s->speed = 0;
		s->tps = 14;
		s->load = 22;
	} else if (c < 25) {
		s->speed = 60 * (c - 10) / 15;
		s->tps = 35;
		s->load = 55;
	} else if (c < 45) {
		s->speed = 60 + 1.5 * sin(t / 3);
		s->tps = 20;
		s->load = 35;
	} else {
		s->speed = 60 * (60 - c) / 15;
		s->tps = 10;
		s->load = 15;
	}
	s->rpm = 800 + 25 * s->speed + 15 * sin(3 * t);
	s->coolant = 20 + 70 * (1 - exp(-t / 60));
	s->iat = 25 + 5 * (s->coolant - 20) / 70;
	s->map = 30 + 0.7 * s->load;
	s->maf = s->rpm * s->load / 100 * 0.0125;
	s->adv = 10 + s->rpm / 200 - s->load / 10;
	s->fuel_status = s->coolant < 60 ? 1 : 2;
	if (s->fuel_status == 2) {
		s->stft = 3 * sw;
		s->o2s1 = 0.5 + 0.4 * tanh(4 * sw);
		s->lambda = 1 + 0.03 * sw;
		s->eqr = 1.0;
	} else {
		s->stft = 0;
		s->o2s1 = 0.45;
		s->lambda = 0.95;
		s->eqr = 0.95;
	}
	s->ltft = 9.4;
	s->o2s2 = 0.65 + 0.05 * sin(t / 5);
}

/** Integrates distance and counts a warm-up; called before every answer. */
static void vehicle_update(void)
{
	struct snap s;
	double t = vtime();

	vehicle_snap(&s);
	dist_km += s.speed * (t - last_update) / 3600;
	last_update = t;
	if (!warm && s.coolant >= 70) {
		warm = 1;
		warmups++;
	}
}

static int mil_on(const struct ecu *e)
{
	return e->nstored > 0;
}

/** Monitors still incomplete: all after a clear or start until their time has run. */
static int monitors_incomplete(double since)
{
	int i, m = 0;

	for (i = 0; i < 4; i++)
		if (vtime() - since < monitor_s[i])
			m |= monitor_bit[i];
	return m;
}

static int clamp8(double v)
{
	v = floor(v + 0.5);
	return v < 0 ? 0 : v > 255 ? 255 : (int)v;
}

static int put16(unsigned char *d, double v)
{
	v = floor(v + 0.5);
	if (v < 0)
		v = 0;
	if (v > 65535)
		v = 65535;
	d[0] = (int)v >> 8;
	d[1] = (int)v & 0xFF;
	return 2;
}

static int ecu_supports(const struct ecu *e, const unsigned char *pids, int n, int pid)
{
	int i;

	if (pid % 0x20 == 0) {          /* a bitmap PID: answered when a higher PID exists */
		if (pid == 0)
			return 1;
		for (i = 0; i < n; i++)
			if (pids[i] > pid)
				return 1;
		return 0;
	}
	(void)e;
	for (i = 0; i < n; i++)
		if (pids[i] == pid)
			return 1;
	return 0;
}

static int bitmap(const struct ecu *e, const unsigned char *pids, int n, int base, unsigned char *d)
{
	int p;

	memset(d, 0, 4);
	for (p = base + 1; p <= base + 32; p++)
		if (ecu_supports(e, pids, n, p))
			d[(p - base - 1) / 8] |= 0x80 >> ((p - base - 1) % 8);
	return 4;
}

/**
 * Data bytes of PID pid from snapshot s (mode 01: live, mode 02: freeze frame). Returns the count,
 * or -1 when the ECU does not answer the PID.
 */
static int pid_data(const struct ecu *e, int mode, int pid, unsigned char *d)
{
	const unsigned char *pids = mode == 2 ? ff_pids : e->pids;
	int n = mode == 2 ? (int)sizeof ff_pids : e->npids;
	struct snap live;
	const struct snap *s = &live;
	double t = vtime();

	if (!e->obd) {                  /* non-OBD module: no data, but its code count */
		if (mode != 1 || pid > 1)
			return -1;
		if (pid == 0)
			return memset(d, 0, 4), 4;
		d[0] = (mil_on(e) ? 0x80 : 0) | e->nstored;
		d[1] = d[2] = d[3] = 0;
		return 4;
	}
	if (mode == 2) {
		if (!e->has_ff) {       /* no frame stored: only PID 02 (= no DTC) */
			if (pid == 0)
				return memset(d, 0, 4), d[0] = 0x40, 4;
			if (pid == 2)
				return d[0] = d[1] = 0, 2;
			return -1;
		}
		s = &e->ff;
	} else {
		vehicle_snap(&live);
	}
	if (!ecu_supports(e, pids, n, pid))
		return -1;
	if (pid % 0x20 == 0)
		return bitmap(e, pids, n, pid, d);

	switch (pid) {
	case 0x01:
		d[0] = (mil_on(e) ? 0x80 : 0) | e->nstored;
		d[1] = 0x07;
		d[2] = 0x65;
		d[3] = cleared_at < 0 ? 0 : monitors_incomplete(cleared_at) & 0x65;
		return 4;
	case 0x02: return put16(d, e->ff_dtc);
	case 0x03: return d[0] = s->fuel_status, d[1] = 0, 2;
	case 0x04: return d[0] = clamp8(s->load * 255 / 100), 1;
	case 0x05: return d[0] = clamp8(s->coolant + 40), 1;
	case 0x06: return d[0] = clamp8(s->stft * 128 / 100 + 128), 1;
	case 0x07: return d[0] = clamp8(s->ltft * 128 / 100 + 128), 1;
	case 0x0B: return d[0] = clamp8(s->map), 1;
	case 0x0C: return put16(d, s->rpm * 4);
	case 0x0D: return d[0] = clamp8(s->speed), 1;
	case 0x0E: return d[0] = clamp8((s->adv + 64) * 2), 1;
	case 0x0F: return d[0] = clamp8(s->iat + 40), 1;
	case 0x10: return put16(d, s->maf * 100);
	case 0x11: return d[0] = clamp8(s->tps * 255 / 100), 1;
	case 0x13: return d[0] = 0x03, 1;  /* bank 1 sensors 1 and 2 */
	case 0x14: return d[0] = clamp8(s->o2s1 / 0.005), d[1] = clamp8(s->stft * 128 / 100 + 128), 2;
	case 0x15: return d[0] = clamp8(s->o2s2 / 0.005), d[1] = 0xFF, 2;
	case 0x1C: return d[0] = 0x01, 1;  /* OBD-II (CARB) */
	case 0x1F: return put16(d, t);
	case 0x21: return put16(d, mil_on(e) ? dist_km - mil_dist_off : 0);
	case 0x24: put16(d, s->lambda / 0.0000305); return put16(d + 2, s->o2s1 * 65535 / 8) + 2;
	case 0x2E: return d[0] = clamp8(s->fuel_status == 2 ? 20 * 255 / 100.0 : 0), 1;
	case 0x2F: return d[0] = clamp8((62 - t * 0.01 < 5 ? 5 : 62 - t * 0.01) * 255 / 100), 1;
	case 0x30: return d[0] = clamp8(warmups), 1;
	case 0x31: return put16(d, dist_km - clr_dist_off);
	case 0x33: return d[0] = 101, 1;
	case 0x3C: return put16(d, (300 + 400 * (1 - exp(-t / 90)) + 2 * s->load + 40) * 10);
	case 0x41:
		d[0] = 0;
		d[1] = 0x07;
		d[2] = 0x65;
		d[3] = monitors_incomplete(0) & 0x65;
		return 4;
	case 0x42: return put16(d, (14.1 + 0.1 * sin(t)) * 1000);
	case 0x43: return put16(d, s->load * 1.05 * 255 / 100);
	case 0x44: return put16(d, s->eqr / 0.0000305);
	case 0x45: return d[0] = clamp8((s->tps - 10 < 0 ? 0 : s->tps - 10) * 255 / 100), 1;
	case 0x46: return d[0] = 22 + 40, 1;
	case 0x47: return d[0] = clamp8((s->tps + 5) * 255 / 100), 1;
	case 0x49: return d[0] = clamp8((15 + 0.8 * s->tps) * 255 / 100), 1;
	case 0x4A: return d[0] = clamp8((7.5 + 0.4 * s->tps) * 255 / 100), 1;
	case 0x4C: return d[0] = clamp8(s->tps * 255 / 100), 1;
	case 0x4D: return put16(d, mil_on(e) ? (t - mil_t_off) / 60 : 0);
	case 0x4E: return put16(d, (t - clr_t_off) / 60);
	}
	return -1;
}

static void clear_codes(struct ecu *e)
{
	double t = vtime();

	e->nstored = e->npending = 0;
	e->has_ff = 0;
	if (e->obd && e->pids == pcm_pids) {
		mil_dist_off = dist_km;
		clr_dist_off = dist_km;
		mil_t_off = t;
		clr_t_off = t;
		warmups = 0;
		cleared_at = t;
	}
}

/* ------------------------------------------------------------------ output */

static unsigned char out_buf[8192];
static size_t out_len;
static double out_due = -1;
static double next_hb;

static void log_bytes(const char *dir, const unsigned char *b, size_t n)
{
	size_t i;

	if (!verbose)
		return;
	fprintf(stderr, "obdtool %s ", dir);
	for (i = 0; i < n; i++)
		if (b[i] >= 0x20 && b[i] < 0x7F)
			fputc(b[i], stderr);
		else
			fprintf(stderr, "<%02X>", b[i]);
	fputc('\n', stderr);
}

static void queue(const void *p, size_t n)
{
	if (out_len + n > sizeof out_buf)
		n = sizeof out_buf - out_len;
	memcpy(out_buf + out_len, p, n);
	out_len += n;
	out_due = now_s() + REPLY_DELAY_MS / 1000.0;
}

static void queue_str(const char *s)
{
	queue(s, strlen(s));
}

static void flush_out(void)
{
	ssize_t w;

	if (!out_len || now_s() < out_due)
		return;
	w = write(master_fd, out_buf, out_len);
	if (w > 0) {
		log_bytes("<", out_buf, (size_t)w);
		memmove(out_buf, out_buf + w, out_len - (size_t)w);
		out_len -= (size_t)w;
	}
	next_hb = now_s() + HEARTBEAT_MS / 1000.0;
}

/** "V" + hex of 48 6B ECU + payload, padded (checksum, zeros) or cut to cc bytes, + "S". */
static void reply_obd(const struct ecu *e, const unsigned char *payload, int plen, int cc)
{
	unsigned char b[128];
	char txt[300];
	int n = 0, i, sum = 0;

	b[n++] = 0x48;
	b[n++] = 0x6B;
	b[n++] = e->addr;
	memcpy(b + n, payload, plen);
	n += plen;
	for (i = 0; i < n; i++)
		sum += b[i];
	if (cc > (int)sizeof b)
		cc = sizeof b;
	if (n < cc) {
		b[n++] = sum & 0xFF;
		while (n < cc)
			b[n++] = 0;
	} else {
		n = cc;
	}
	txt[0] = 'V';
	for (i = 0; i < n; i++)
		sprintf(txt + 1 + 2 * i, "%02X", b[i]);
	strcpy(txt + 1 + 2 * n, "S");
	queue_str(txt);
}

static void reply_none(void)
{
	queue_str("VFFS");
}

static void ack(void)
{
	queue_str("OKS");
}

/* ------------------------------------------------------------------ commands */

static int pass_through, can_monitor, can_id = 0x7DF;
static unsigned char pid56[2];

static int dtc_payload(const unsigned short *codes, int n, unsigned char *d)
{
	int i;

	for (i = 0; i < 3; i++) {
		d[2 * i] = i < n ? codes[i] >> 8 : 0;
		d[2 * i + 1] = i < n ? codes[i] & 0xFF : 0;
	}
	return 6;
}

static void cmd_ascii(int mode, int pid, int cc)
{
	struct ecu *e = &ecus[cur_ecu];
	unsigned char p[80];
	int n, off;

	switch (mode) {
	case 0x01:
	case 0x02:
		p[0] = 0x40 + mode;
		p[1] = pid;
		off = 2;
		if (mode == 2)
			p[off++] = 0;  /* frame number */
		n = pid_data(e, mode, pid, p + off);
		if (n < 0)
			break;
		reply_obd(e, p, off + n, cc);
		return;
	case 0x03:
	case 0x07:
		if ((mode == 3 ? e->nstored : e->npending) == 0)
			break;
		p[0] = 0x40 + mode;
		n = dtc_payload(mode == 3 ? e->stored : e->pending, mode == 3 ? e->nstored : e->npending, p + 1);
		reply_obd(e, p, 1 + n, cc);
		return;
	case 0x04:
		clear_codes(e);
		p[0] = 0x44;
		reply_obd(e, p, 1, cc);
		return;
	case 0x80:
		cur_ecu = (cur_ecu + 1) % 3;
		ack();
		return;
	case 0x90:
		queue_str(fwid);
		queue_str("S");
		return;
	case 0xC8:
		can_id = pid << 8 | cc;
		ack();
		return;
	case 0xA0:
		pass_through = pid == 0x00;
		can_monitor = pid == 0x01;
		ack();
		return;
	}
	reply_none();
}

/** One 10-byte record: ID-hi ID-lo d0..d7. */
static void record(int id, const unsigned char *d8)
{
	unsigned char r[10];

	r[0] = id >> 8;
	r[1] = id & 0xFF;
	memcpy(r + 2, d8, 8);
	queue(r, 10);
}

/** ISO-TP frames of a response payload, as records from id. */
static void isotp_records(int id, const unsigned char *pl, int n)
{
	unsigned char f[8];
	int i, sn = 1;

	memset(f, 0, 8);
	if (n <= 7) {
		f[0] = n;
		memcpy(f + 1, pl, n);
		record(id, f);
		return;
	}
	f[0] = 0x10 | (n >> 8);
	f[1] = n & 0xFF;
	memcpy(f + 2, pl, 6);
	record(id, f);
	for (i = 6; i < n; i += 7, sn++) {
		memset(f, 0, 8);
		f[0] = 0x20 | (sn & 0x0F);
		memcpy(f + 1, pl + i, n - i < 7 ? n - i : 7);
		record(id, f);
	}
}

/** A CAN frame sent by the program (0xC9 + 8 bytes): the ECUs addressed answer. */
static void cmd_can_frame(const unsigned char *f)
{
	unsigned char pl[64];
	int i, n, len = f[0], sid = f[1];

	if (!pass_through || len < 1 || len > 7)
		return;
	for (i = 0; i < 2; i++) {
		struct ecu *e = &ecus[i];

		if (can_id != 0x7DF && can_id != e->can_id - 8)
			continue;
		n = 0;
		if (sid == 0x03) {
			pl[n++] = 0x43;
			pl[n++] = e->nstored;
			for (int k = 0; k < e->nstored; k++) {
				pl[n++] = e->stored[k] >> 8;
				pl[n++] = e->stored[k] & 0xFF;
			}
		} else if (sid == 0x09 && len >= 2 && (f[2] == 0x02 || f[2] == 0x04)) {
			const char *s = f[2] == 0x02 ? e->vin : e->cal_id;

			if (!s)
				continue;
			pl[n++] = 0x49;
			pl[n++] = f[2];
			pl[n++] = 0x01;
			memcpy(pl + n, s, strlen(s));
			n += strlen(s);
		} else if (can_id == 0x7DF && i > 0) {
			continue;       /* a functional request the others do not support */
		} else {
			pl[n++] = 0x7F; /* negative response */
			pl[n++] = sid;
			pl[n++] = sid == 0x22 ? 0x31 : 0x11;
		}
		isotp_records(e->can_id, pl, n);
	}
}

/** "66" + P1..P4 after "67" + P5 P6 P5 P6: six PIDs as hex text of CAN frames. */
static void cmd_six(const unsigned char *p4)
{
	struct ecu *e = &ecus[cur_ecu];
	unsigned char pl[64], d[8];
	char txt[200];
	int pids[6], i, k, n = 0, len;

	if (!e->can_id) {
		reply_none();
		return;
	}
	for (i = 0; i < 4; i++)
		pids[i] = p4[i];
	pids[4] = pid56[0];
	pids[5] = pid56[1];
	pl[n++] = 0x41;
	for (i = 0; i < 6; i++) {
		len = pid_data(e, 1, pids[i], d);
		if (len < 0)
			continue;
		pl[n++] = pids[i];
		memcpy(pl + n, d, len);
		n += len;
	}
	memset(pl + n, 0, sizeof pl - n);
	/* first frame with the ID, then four consecutive frames, a fixed-size record */
	k = sprintf(txt, "%04X10%02X", e->can_id, n);
	for (i = 0; i < 6; i++)
		k += sprintf(txt + k, "%02X", pl[i]);
	for (i = 0; i < 4; i++) {
		k += sprintf(txt + k, "%02X", 0x21 + i);
		for (int j = 0; j < 7; j++)
			k += sprintf(txt + k, "%02X", pl[6 + 7 * i + j]);
	}
	strcpy(txt + k, "S");
	queue_str(txt);
}

/* command assembly */
static unsigned char cmd[16];
static int cmd_len;
static double cmd_start;

static int hexval(const unsigned char *c)
{
	int v = 0, i;

	for (i = 0; i < 2; i++) {
		v <<= 4;
		if (c[i] >= '0' && c[i] <= '9')
			v |= c[i] - '0';
		else if (c[i] >= 'A' && c[i] <= 'F')
			v |= c[i] - 'A' + 10;
		else if (c[i] >= 'a' && c[i] <= 'f')
			v |= c[i] - 'a' + 10;
		else
			return -1;
	}
	return v;
}

static int is_frame_lead(unsigned char c)
{
	return c == 0xC9 || c == 0xCC || c == '?';
}

/** Bytes a command needs, judged from what has arrived. */
static int cmd_need(void)
{
	if (cmd_len >= 1 && is_frame_lead(cmd[0]))
		return 9;
	return 6;       /* MMPPCC, or "66"/"67" + 4 bytes */
}

static void cmd_done(void)
{
	int m, p, c;

	vehicle_update();
	log_bytes(">", cmd, cmd_len);
	if (is_frame_lead(cmd[0])) {
		int send = cmd[0] == 0xC9 || (cmd[0] == '?' && pass_through);

		if (send) {
			if (!can_monitor)
				cmd_can_frame(cmd + 1);
		} else {
			pass_through = can_monitor = 0;
			ack();
		}
	} else if (cmd[0] == '6' && cmd[1] == '7') {
		pid56[0] = cmd[2];
		pid56[1] = cmd[3];
		queue_str("S");
	} else if (cmd[0] == '6' && cmd[1] == '6') {
		cmd_six(cmd + 2);
	} else {
		m = hexval(cmd);
		p = hexval(cmd + 2);
		c = hexval(cmd + 4);
		if (m < 0 || p < 0 || c < 0)
			reply_none();
		else
			cmd_ascii(m, p, c);
	}
	cmd_len = 0;
}

static void feed(unsigned char b)
{
	if (cmd_len == 0)
		cmd_start = now_s();
	cmd[cmd_len++] = b;
	if (cmd_len >= cmd_need())
		cmd_done();
}

/* ------------------------------------------------------------------ main */

static void on_signal(int sig)
{
	(void)sig;
	quit = 1;
}

static void heartbeat(void)
{
	int pending = 0;

	if (cmd_len || out_len || pass_through || now_s() < next_hb)
		return;
	next_hb = now_s() + HEARTBEAT_MS / 1000.0;
	/* like a UART nobody reads: keep no more than a short backlog of sync characters */
	if (ioctl(slave_fd, FIONREAD, &pending) == 0 && pending >= HEARTBEAT_BACKLOG)
		return;
	if (write(master_fd, "S", 1) < 0 && errno != EAGAIN)
		perror("obdtool: write");
}

int main(int argc, char **argv)
{
	const char *dir = ".", *name = "COM3";
	int opt, print = 0, watch_stdin = 0;
	struct termios tio;
	struct sigaction sa;
	char *pts;

	while ((opt = getopt(argc, argv, "d:n:f:cpev")) != -1) {
		switch (opt) {
		case 'd': dir = optarg; break;
		case 'n': name = optarg; break;
		case 'f': snprintf(fwid, sizeof fwid, "%s", optarg); break;
		case 'c': ecus[0].stored[1] = 0x0420, ecus[0].nstored = 2, ecus[1].stored[0] = 0x0700, ecus[1].nstored = 1; break;
		case 'p': print = 1; break;
		case 'e': watch_stdin = 1; break;
		case 'v': verbose = 1; break;
		default:
			fprintf(stderr, "usage: %s [-d dir] [-n name] [-f fwid] [-c] [-p] [-e] [-v]\n", argv[0]);
			return 2;
		}
	}

	master_fd = posix_openpt(O_RDWR | O_NOCTTY);
	if (master_fd < 0 || grantpt(master_fd) < 0 || unlockpt(master_fd) < 0 || !(pts = ptsname(master_fd))) {
		perror("obdtool: pty");
		return 1;
	}
	/* keep the slave open, so that the program closing and reopening the port does not hang up */
	slave_fd = open(pts, O_RDWR | O_NOCTTY);
	if (slave_fd < 0 || tcgetattr(slave_fd, &tio) < 0) {
		perror("obdtool: slave");
		return 1;
	}
	cfmakeraw(&tio);
	tcsetattr(slave_fd, TCSANOW, &tio);
	fcntl(master_fd, F_SETFL, fcntl(master_fd, F_GETFL) | O_NONBLOCK);

	snprintf(link_path, sizeof link_path, "%s/%s", dir, name);
	{
		struct stat st;

		if (lstat(link_path, &st) == 0 && S_ISLNK(st.st_mode))
			unlink(link_path);
	}
	if (symlink(pts, link_path) < 0) {
		fprintf(stderr, "obdtool: link %s: %s\n", link_path, strerror(errno));
		return 1;
	}

	memset(&sa, 0, sizeof sa);
	sa.sa_handler = on_signal;
	sigaction(SIGTERM, &sa, NULL);
	sigaction(SIGINT, &sa, NULL);
	sigaction(SIGHUP, &sa, NULL);
	signal(SIGPIPE, SIG_IGN);

	t_start = now_s();
	last_update = 0;
	if (print) {
		printf("%s %s\n", pts, link_path);
		fflush(stdout);
	}

	while (!quit) {
		struct pollfd pf[2];
		double now = now_s(), wake = now + 0.1;
		int nfd = 1, timeout;
		unsigned char buf[512];
		ssize_t r;

		if (out_len)
			wake = out_due;
		else if (cmd_len)
			wake = cmd_start + PARTIAL_TIMEOUT_MS / 1000.0;
		else if (!pass_through)
			wake = next_hb;
		timeout = wake > now ? (int)((wake - now) * 1000) + 1 : 0;
		pf[0].fd = master_fd;
		pf[0].events = POLLIN;
		if (watch_stdin) {
			pf[1].fd = 0;
			pf[1].events = POLLIN;
			nfd = 2;
		}
		if (poll(pf, nfd, timeout) < 0) {
			if (errno == EINTR)
				continue;
			perror("obdtool: poll");
			break;
		}
		if (nfd == 2 && pf[1].revents) {
			if (read(0, buf, sizeof buf) <= 0)
				break;
		}
		if (pf[0].revents & POLLIN) {
			r = read(master_fd, buf, sizeof buf);
			for (ssize_t i = 0; i < r; i++)
				feed(buf[i]);
		}
		if (cmd_len && now_s() - cmd_start > PARTIAL_TIMEOUT_MS / 1000.0) {
			log_bytes("dropped", cmd, cmd_len);
			cmd_len = 0;
		}
		flush_out();
		heartbeat();
	}

	unlink(link_path);
	return 0;
}
