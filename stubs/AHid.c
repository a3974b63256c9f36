/* Stand-in for the AHid HID library (AHid.dll, a Windows DLL) and the focuser controller behind it
 * (a USB device), which are not to be had here. It answers Form1's calls as the library and the
 * DC1/DC2 controller do: 199 gets the firmware reply, the moves 80 and 82 get reply 33 when done.
 * Each input report is announced with AHID_DATARECEIVED, posted to the window given to AHid_Init as
 * Mono's X11 driver posts a window message, and handed over by AHid_Read.
 * The licence check stays in force: AHid_Init refuses every signature, and only a test's own call to
 * AHid_TestLicense grants the licence for its process. Every report in and out is logged on stderr. */
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <X11/Xlib.h>

#define AHID_OK 0
#define AHID_NOT_LISTED 3
#define AHID_IO_ERROR 4
#define AHID_NOT_INITIALIZED 5
#define AHID_LICENSE_ERROR 6
#define AHID_WRONG_PARAMETER 8
#define AHID_DATARECEIVED 0x465
#define REPORT_SIZE 8
#define MAX_PIPES 16
#define MAX_QUEUED 32

static const unsigned char firmware[3] = {2, 1, 7};

struct pipe { int used; unsigned vid, pid; };
static struct pipe pipes[MAX_PIPES];
static unsigned char queue[MAX_QUEUED][REPORT_SIZE];
static int queue_head, queue_count;
static unsigned char last_report[REPORT_SIZE];
static int licensed, silent;
static intptr_t window;
static Display *display;

static void log_report(const char *way, const unsigned char *report)
{
    fprintf(stderr, "AHid: %s", way);
    for (int i = 0; i < REPORT_SIZE; i++) fprintf(stderr, " %u", report[i]);
    fprintf(stderr, "\n");
}

static struct pipe *find_pipe(intptr_t intf)
{
    return intf >= 1 && intf <= MAX_PIPES && pipes[intf - 1].used ? &pipes[intf - 1] : NULL;
}

/* Queues an input report and tells the window that data has arrived. */
static void send_report(unsigned char code, const unsigned char *data, int length)
{
    unsigned char *report = queue[(queue_head + queue_count) % MAX_QUEUED];
    if (silent || queue_count == MAX_QUEUED) return;
    memset(report, 0, REPORT_SIZE);
    report[1] = code;
    memcpy(report + 2, data, length);
    queue_count++;
    log_report("in ", report);
    if (!display) display = XOpenDisplay(NULL);
    if (!display || !window) return;
    XEvent event;
    memset(&event, 0, sizeof event);
    event.xclient.type = ClientMessage;
    event.xclient.window = (Window)window;
    event.xclient.message_type = XInternAtom(display, "_SWF_PostMessageAtom", False);
    event.xclient.format = 32;
    event.xclient.data.l[0] = window;
    event.xclient.data.l[1] = AHID_DATARECEIVED;
    XSendEvent(display, (Window)window, False, NoEventMask, &event);
    XFlush(display);
}

int AHid_Init(intptr_t wnd, const unsigned char *signature)
{
    (void)signature;
    window = wnd;
    return AHID_LICENSE_ERROR;
}

int AHid_Register(intptr_t *intf, unsigned vid, unsigned pid, int mi, unsigned char report_id,
                  unsigned char report_size, unsigned char report_type)
{
    (void)mi; (void)report_id; (void)report_size; (void)report_type;
    if (!licensed) return AHID_NOT_INITIALIZED;
    for (int i = 0; i < MAX_PIPES; i++) {
        if (!pipes[i].used) {
            pipes[i] = (struct pipe){1, vid, pid};
            *intf = i + 1;
            return AHID_OK;
        }
    }
    return AHID_WRONG_PARAMETER;
}

int AHid_Deregister(intptr_t intf)
{
    struct pipe *pipe = find_pipe(intf);
    if (!pipe) return AHID_WRONG_PARAMETER;
    pipe->used = 0;
    return AHID_OK;
}

int AHid_Find(intptr_t intf)
{
    if (!licensed) return AHID_NOT_INITIALIZED;
    struct pipe *pipe = find_pipe(intf);
    if (!pipe) return AHID_WRONG_PARAMETER;
    return pipe->vid == 1240 && (pipe->pid == 0xFAC2 || pipe->pid == 0xF53A) ? AHID_OK : AHID_NOT_LISTED;
}

/* The controller takes an 8-byte output report whose byte 0 is the command. */
int AHid_Write(intptr_t intf, const unsigned char *buffer, unsigned count, unsigned *written)
{
    if (!licensed) return AHID_NOT_INITIALIZED;
    if (!find_pipe(intf) || count < REPORT_SIZE) return AHID_WRONG_PARAMETER;
    memcpy(last_report, buffer, REPORT_SIZE);
    *written = REPORT_SIZE;
    log_report("out", last_report);
    switch (last_report[0]) {
    case 199: send_report(199, firmware, sizeof firmware); break;
    case 80:
    case 82: send_report(33, NULL, 0); break;
    }
    return AHID_OK;
}

int AHid_Read(intptr_t intf, unsigned char *buffer, unsigned count, unsigned *read)
{
    if (!licensed) return AHID_NOT_INITIALIZED;
    if (!find_pipe(intf)) return AHID_WRONG_PARAMETER;
    if (queue_count == 0) return AHID_IO_ERROR;
    *read = count < REPORT_SIZE ? count : REPORT_SIZE;
    memcpy(buffer, queue[queue_head], *read);
    queue_head = (queue_head + 1) % MAX_QUEUED;
    queue_count--;
    return AHID_OK;
}

/* For tests alone: grants (1) or withdraws (0) the licence for this process. */
void AHid_TestLicense(int granted)
{
    licensed = granted;
}

/* For tests alone: a controller that takes reports but never answers (1), or answers again (0). */
void AHid_TestSilent(int on)
{
    silent = on;
}

/* For tests alone: copies the last output report written to the controller. */
void AHid_TestLastReport(unsigned char *report)
{
    memcpy(report, last_report, REPORT_SIZE);
}
