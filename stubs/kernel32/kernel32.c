/*
 * Stand-in for the EZ-USB boards (AN2131/AN2135) and their kernel driver: not the real
 * hardware, not Windows. It exports only the kernel32 calls that AN21XX_NET makes (EZUSB.cs and
 * License.cs), with the same argument order, and plays two boards behind "\\.\EZUSB-0" and
 * "\\.\EZUSB-1". Every answer is computed from what the library sent before. The behaviour is
 * described in ../shared/DESIGN.md under "The stand-in". Built into libkernel32.so; Mono finds
 * it through the dllmap in AN21XX_NET.dll.config.
 */
#include <mntent.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/statvfs.h>

#define IOCTL_GET_DEVICE_DESCRIPTOR 2236420u
#define IOCTL_SETINTERFACE 2236480u
#define IOCTL_RESETPIPE 2236469u
#define IOCTL_ABORTPIPE 2236477u
#define IOCTL_VENDOR_REQUEST 2236436u
#define IOCTL_ANCHOR_DOWNLOAD 2236525u
#define IOCTL_BULK_READ 2236494u
#define IOCTL_BULK_WRITE 2236497u

enum { BOARDS = 2, PIPES = 256, EEPSIZE = 32768, MAXHANDLES = 64, FIRSTHANDLE = 100 };
enum { PEND_NONE, PEND_PB, PEND_I2C, PEND_EEP };

typedef struct { unsigned char *data; size_t len, cap; } Queue;
typedef struct { unsigned char *data; size_t len; } Slave;

typedef struct {
	unsigned char ram[65536];
	Queue pipe[PIPES];
	unsigned char cells[256], clockDelay;
	unsigned char dir[3], out[3];
	int intOn[2], intPending[2];
	Slave i2c[128];
	unsigned char eeprom[EEPSIZE];
	/* block-write command waiting for its data on pipe 4 */
	int pend, pendStep, pendAnswers, pendBus;
	unsigned addr, pendSlave;
	size_t pendCount, pendGot;
	unsigned char *pendData;
} Board;

static Board boards[BOARDS];
static int handles[MAXHANDLES]; /* board number + 1, 0 when closed */
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static void push(Board *b, unsigned pipe, const unsigned char *d, size_t n)
{
	Queue *q = &b->pipe[pipe % PIPES];
	if (q->len + n > q->cap) {
		q->cap = (q->len + n) * 2;
		q->data = realloc(q->data, q->cap);
	}
	memcpy(q->data + q->len, d, n);
	q->len += n;
}

static void push1(Board *b, unsigned pipe, unsigned char v) { push(b, pipe, &v, 1); }

static void reply(Board *b, unsigned char data, int answers)
{
	unsigned char r[2] = { answers ? data : 0xFF, answers ? 0 : 0x02 };
	push(b, 1, r, 2);
}

/* Pin levels of port p: an output pin shows its output bit, an input pin reads 1. */
static unsigned char level(Board *b, int p) { return (b->out[p] & b->dir[p]) | ~b->dir[p]; }

static int eepAnswers(unsigned slave) { return slave >= 0xA0 && slave <= 0xBF; }

/* Next EEPROM address: bus 6 wraps within its 256-byte block, bus 8 runs through the memory. */
static unsigned eepNext(int bus, unsigned a)
{
	return bus == 6 ? (a & ~0xFFu) | ((a + 1) & 0xFF) : (a + 1) % EEPSIZE;
}

static unsigned char i2cByte(Slave *s, size_t i) { return i < s->len ? s->data[i] : 0xFF; }

static void i2cStore(Slave *s, const unsigned char *d, size_t n)
{
	s->data = realloc(s->data, n ? n : 1);
	memcpy(s->data, d, n);
	s->len = n;
}

static void startPending(Board *b, int kind, size_t count)
{
	b->pend = kind;
	b->pendCount = count;
	b->pendGot = 0;
	b->pendData = realloc(b->pendData, count ? count : 1);
}

static void finishPending(Board *b)
{
	size_t i;
	switch (b->pend) {
	case PEND_PB:
		for (i = 0; i < b->pendCount; i++) {
			b->cells[b->addr] = b->pendData[i];
			if (b->pendStep) b->addr = (b->addr + 1) & 0xFF;
		}
		break;
	case PEND_I2C:
		if (b->pendAnswers) i2cStore(&b->i2c[b->pendSlave >> 1], b->pendData, b->pendCount);
		reply(b, 0, b->pendAnswers);
		break;
	case PEND_EEP:
		for (i = 0; b->pendAnswers && i < b->pendCount; i++) {
			b->eeprom[b->addr] = b->pendData[i];
			b->addr = eepNext(b->pendBus, b->addr);
		}
		reply(b, 0, b->pendAnswers);
		break;
	}
	b->pend = PEND_NONE;
}

static void setPorts(Board *b, const unsigned char *c)
{
	unsigned char before = level(b, 2), after;
	int i;
	memcpy(b->dir, c + 2, 3);
	memcpy(b->out, c + 5, 3);
	after = level(b, 2);
	/* INT0# is port C pin 2, INT1# pin 3, both active low */
	for (i = 0; i < 2; i++) {
		unsigned char pin = (unsigned char)(0x04 << i);
		if (b->intOn[i] && (before & pin) && !(after & pin)) b->intPending[i] = 1;
	}
}

static void eepCommand(Board *b, const unsigned char *c, size_t n)
{
	int bus = c[0];
	size_t idx = bus == 6 ? 4 : 5, count = 0, i;
	unsigned slave = c[2] & 0xFE;
	int answers = eepAnswers(slave);
	unsigned a;
	if (n < idx) return;
	a = bus == 6 ? ((c[2] >> 1) & 0x0F) * 256u + c[3] : (c[4] * 256u + c[3]) % EEPSIZE;
	if (n > idx + 1) count = c[idx] + 256u * c[idx + 1];
	else if (n > idx) count = c[idx] ? c[idx] : 256;
	switch (c[1]) {
	case 0:
		reply(b, b->eeprom[a], answers);
		break;
	case 6:
		if (n <= idx) return;
		if (answers) b->eeprom[a] = c[idx];
		reply(b, 0, answers);
		break;
	case 3:
		for (i = 0; i < count; i++, a = eepNext(bus, a)) push1(b, 3, answers ? b->eeprom[a] : 0xFF);
		reply(b, 0, answers);
		break;
	case 9:
		b->addr = a;
		b->pendBus = bus;
		b->pendAnswers = answers;
		startPending(b, PEND_EEP, count);
		break;
	}
}

static void command(Board *b, const unsigned char *c, size_t n)
{
	size_t count = n >= 6 ? c[3] + 256u * c[4] + 65536u * c[5] : 0, i;
	unsigned slave;
	int answers;
	Slave *s;
	if (n < 2) return;
	switch (c[0]) {
	case 0: /* parallel bus */
		if (c[1] == 6 && n >= 4) b->cells[c[2]] = c[3];
		else if (c[1] == 0 && n >= 3) push1(b, 3, b->cells[c[2]]);
		else if ((c[1] == 3 || c[1] == 9) && n >= 6) {
			unsigned a = n >= 7 ? c[2] : 0;
			int step = n >= 7 && c[6] == 255;
			if (c[1] == 9) {
				b->addr = a;
				b->pendStep = step;
				startPending(b, PEND_PB, count);
			} else
				for (i = 0; i < count; i++, a = step ? (a + 1) & 0xFF : a) push1(b, 3, b->cells[a]);
		}
		break;
	case 2: /* ports */
		if (c[1] == 3 && n >= 8) setPorts(b, c);
		else if (c[1] == 0) {
			unsigned char l[3] = { level(b, 0), level(b, 1), level(b, 2) };
			push(b, 1, l, 3);
		}
		break;
	case 4: /* I2C */
		if (n < 3) return;
		slave = c[2] & 0xFE;
		s = &b->i2c[slave >> 1];
		answers = (slave >= 0x40 && slave <= 0x4F) || (slave >= 0xA0 && slave <= 0xBF);
		if (c[1] == 0) reply(b, i2cByte(s, 0), answers);
		else if (c[1] == 6 && n >= 4) {
			if (answers) i2cStore(s, c + 3, 1);
			reply(b, 0, answers);
		} else if (c[1] == 3 && n >= 6) {
			for (i = 0; i < count; i++) push1(b, 3, answers ? i2cByte(s, i) : 0xFF);
			reply(b, 0, answers);
		} else if (c[1] == 9 && n >= 6) {
			b->pendSlave = slave;
			b->pendAnswers = answers;
			startPending(b, PEND_I2C, count);
		}
		break;
	case 6:
	case 8: /* EEPROM, one or two pointer bytes */
		eepCommand(b, c, n);
		break;
	case 10: /* clock delay and interrupts */
		if (c[1] == 0 && n >= 3) b->clockDelay = c[2];
		else if (c[1] == 3 && n >= 3) b->intOn[(c[2] & 2) ? 1 : 0] = c[2] & 1;
		else if (c[1] == 6) {
			push1(b, 1, (unsigned char)(b->intPending[0] | (b->intPending[1] << 1)));
			b->intPending[0] = b->intPending[1] = 0;
		}
		break;
	}
	if (b->pend != PEND_NONE && b->pendCount == 0) finishPending(b);
}

static void bulkWrite(Board *b, unsigned pipe, const unsigned char *d, size_t n)
{
	if (pipe == 2) command(b, d, n);
	else if (pipe == 4 && b->pend != PEND_NONE) {
		size_t take = b->pendCount - b->pendGot;
		if (take > n) take = n;
		memcpy(b->pendData + b->pendGot, d, take);
		b->pendGot += take;
		if (b->pendGot == b->pendCount) finishPending(b);
	} else
		push(b, pipe, d, n);
}

static int bulkRead(Board *b, unsigned pipe, unsigned char *out, size_t n, unsigned *returned)
{
	Queue *q = &b->pipe[pipe % PIPES];
	if (q->len < n) return 0;
	memcpy(out, q->data, n);
	memmove(q->data, q->data + n, q->len - n);
	q->len -= n;
	*returned = (unsigned)n;
	return 1;
}

int CreateFileA(const char *name, unsigned access, unsigned share, unsigned security,
		unsigned disposition, unsigned flags, unsigned templ)
{
	int board = -1, i, h = -1;
	if (name && strcmp(name, "\\\\.\\EZUSB-0") == 0) board = 0;
	if (name && strcmp(name, "\\\\.\\EZUSB-1") == 0) board = 1;
	if (board < 0) return -1;
	pthread_mutex_lock(&lock);
	for (i = 0; i < MAXHANDLES; i++)
		if (!handles[i]) {
			handles[i] = board + 1;
			h = FIRSTHANDLE + i;
			break;
		}
	pthread_mutex_unlock(&lock);
	return h;
}

static Board *boardOf(int h)
{
	if (h < FIRSTHANDLE || h >= FIRSTHANDLE + MAXHANDLES || !handles[h - FIRSTHANDLE]) return NULL;
	return &boards[handles[h - FIRSTHANDLE] - 1];
}

int CloseHandle(int h)
{
	int ok;
	pthread_mutex_lock(&lock);
	ok = boardOf(h) != NULL;
	if (ok) handles[h - FIRSTHANDLE] = 0;
	pthread_mutex_unlock(&lock);
	return ok;
}

int DeviceIoControl(int h, unsigned code, void *in, int inSize, void *out, int outSize,
		unsigned *returned, void *overlapped)
{
	static const unsigned char descriptor[18] = {
		18, 1, 0x10, 0x01, 0xFF, 0xFF, 0xFF, 64, 0x47, 0x05, 0x31, 0x21, 0x01, 0x00, 0, 0, 0, 1
	};
	unsigned char *i = in, *o = out;
	unsigned pipe = inSize >= 4 ? i[0] | i[1] << 8 | i[2] << 16 | (unsigned)i[3] << 24 : 0;
	size_t n = outSize > 0 ? (size_t)outSize : 0, k;
	int ok = 1;
	Board *b;
	pthread_mutex_lock(&lock);
	b = boardOf(h);
	if (returned) *returned = 0;
	if (!b) ok = 0;
	else switch (code) {
	case IOCTL_GET_DEVICE_DESCRIPTOR:
		if (n < sizeof descriptor) { ok = 0; break; }
		memcpy(o, descriptor, sizeof descriptor);
		*returned = sizeof descriptor;
		break;
	case IOCTL_SETINTERFACE:
		break;
	case IOCTL_RESETPIPE:
	case IOCTL_ABORTPIPE:
		if (inSize < 4) { ok = 0; break; }
		if (pipe < PIPES) b->pipe[pipe].len = 0;
		b->pend = PEND_NONE;
		break;
	case IOCTL_VENDOR_REQUEST: {
		unsigned value, length;
		if (inSize < 10 || i[0] != 0xA0) { ok = 0; break; }
		value = i[2] | i[3] << 8;
		length = i[6] | i[7] << 8;
		if (i[8] == 1) {
			if (length > n) length = (unsigned)n;
			for (k = 0; k < length; k++) o[k] = b->ram[(value + k) & 0xFFFF];
			*returned = length;
		} else
			b->ram[value] = i[9];
		break;
	}
	case IOCTL_ANCHOR_DOWNLOAD:
		if (inSize < 2) { ok = 0; break; }
		for (k = 0; k < n; k++) b->ram[(i[0] + (i[1] << 8) + k) & 0xFFFF] = o[k];
		*returned = (unsigned)n;
		break;
	case IOCTL_BULK_WRITE:
		if (inSize < 4) { ok = 0; break; }
		bulkWrite(b, pipe, o, n);
		*returned = (unsigned)n;
		break;
	case IOCTL_BULK_READ:
		ok = inSize >= 4 && bulkRead(b, pipe, o, n, returned);
		break;
	default:
		ok = 0;
	}
	pthread_mutex_unlock(&lock);
	return ok;
}

/* Serial number and file-system type of the volume that holds "/". */
int GetVolumeInformationA(const char *root, char *volumeName, int volumeNameSize,
		unsigned *serial, unsigned *maxComponentLength, unsigned *fileSystemFlags,
		char *fileSystemName, int fileSystemNameSize)
{
	struct statvfs st;
	struct mntent *m;
	FILE *f;
	char type[64] = "";
	if (statvfs("/", &st) != 0) return 0;
	if (serial) *serial = (unsigned)st.f_fsid;
	if (maxComponentLength) *maxComponentLength = (unsigned)st.f_namemax;
	if (fileSystemFlags) *fileSystemFlags = 0;
	if (volumeName && volumeNameSize > 0) volumeName[0] = 0;
	f = setmntent("/proc/self/mounts", "r");
	while (f && (m = getmntent(f)) != NULL)
		if (strcmp(m->mnt_dir, "/") == 0) snprintf(type, sizeof type, "%s", m->mnt_type);
	if (fileSystemName && fileSystemNameSize > 0) {
		strncpy(fileSystemName, type, (size_t)fileSystemNameSize - 1);
		fileSystemName[fileSystemNameSize - 1] = 0;
	}
	if (f) endmntent(f);
	return 1;
}
