/* Stand-in for the NET iCube camera SDK (ICubeSDK64.dll), which EasyInspector/src/ICube.vb
 * calls through the declarations in ICubeApi.vb; built as libICubeSDK64.so, the name Mono looks
 * for. Only the functions ICube.vb calls, written from those calls.
 * It is one colour camera (index 0), there while STUB_CAMERA_IMAGE names a picture (picture.c).
 * Its size is the picture's size when it is opened. Frames come only on a trigger: in software
 * trigger mode (0) each SetTrigger(1) makes one frame, which the camera's own thread hands to the
 * callback as packed B,G,R rows (event 0); in hardware trigger mode (2) they come from a trigger
 * line, which this stand-in does not have. Exposure is in milliseconds (0.1 to 1000), gain is
 * the register REG_GAIN (0 to 255); no other register is there. Binning, skipping and an
 * enabled ROI are not there either. Results: 0 success, else the IC_ codes of ICubeApi.vb. */
#include <pthread.h>
#include <stdlib.h>
#include <string.h>
#include "picture.h"

#define IC_SUCCESS 0
#define IC_ERROR 1
#define IC_IF_NOT_OPEN (-1)
#define IC_WRONG_PARAM (-2)
#define IC_NOT_IF_STARTED (-7)
#define REG_GAIN 13
#define MODE_COUNT 11

typedef int (*FrameCallback)(int event_type, unsigned char *buffer, int size, int context);
typedef struct { int enabled, automatic, one_push, def, min, max; } ParamProperty;
typedef struct { int enabled, automatic, one_push; float def, min, max; } ParamPropertyF;
typedef struct { int enabled, x_res, y_res, x_pos, y_pos; } RoiProperty;

static const int mode_size[MODE_COUNT][2] = {
    { 320, 240 }, { 640, 480 }, { 752, 480 }, { 800, 600 }, { 1024, 768 }, { 1280, 1024 },
    { 1600, 1200 }, { 2048, 1536 }, { 2592, 1944 }, { 3840, 2748 }, { 1920, 1200 },
};

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t wake = PTHREAD_COND_INITIALIZER;
static pthread_t thread;
static int thread_running;
static int opened, started, trigger_mode, pending, mode;
static int width, height;
static float exposure = 20.0f;
static int gain = 32;
static FrameCallback callback;
static int callback_context;

static int cameras(void)
{
    int w, h;
    return stub_picture_size(&w, &h) ? 1 : 0;
}

static int check(int index)
{
    if (index != 0)
        return IC_WRONG_PARAM;
    return opened ? IC_SUCCESS : IC_IF_NOT_OPEN;
}

/* The camera's thread, while started: one frame per software trigger, handed to the callback.
 * It ends on Stop (the runtime that the callback joined it to waits for it when the program
 * ends); Stop does not wait for it, so it returns even while the callback is busy. */
static void *run(void *arg)
{
    (void)arg;
    for (;;) {
        pthread_mutex_lock(&lock);
        while (!pending && started)
            pthread_cond_wait(&wake, &lock);
        if (!started) {
            thread_running = 0;
            pthread_mutex_unlock(&lock);
            return NULL;
        }
        pending = 0;
        FrameCallback cb = callback;
        int context = callback_context, w = width, h = height;
        pthread_mutex_unlock(&lock);
        if (cb == NULL)
            continue;
        unsigned char *frame = malloc((size_t)w * h * 3);
        if (frame != NULL && stub_picture_bgr(frame, w, h))
            cb(0, frame, w * h * 3, context);
        free(frame);
    }
}

/* The number of cameras found. */
int ICubeSDK_Init(void)
{
    return cameras();
}

void ICubeSDK_GetVersion(int type, char *version)
{
    (void)type;
    strcpy(version, "1.0.0");
}

int ICubeSDK_GetSerialNum(int index, char *serial)
{
    if (index < 0 || index >= cameras())
        return IC_WRONG_PARAM;
    strcpy(serial, "STUB0001");
    return IC_SUCCESS;
}

/* The camera takes the picture's size; its mode is the one of that size (640x480 when none is). */
int ICubeSDK_Open(int index)
{
    if (index < 0 || index >= cameras())
        return IC_WRONG_PARAM;
    if (!stub_picture_size(&width, &height))
        return IC_ERROR;
    mode = 1;
    for (int m = 0; m < MODE_COUNT; m++)
        if (mode_size[m][0] == width && mode_size[m][1] == height)
            mode = m;
    opened = 1;
    return IC_SUCCESS;
}

int ICubeSDK_GetMode(int index, int *value)
{
    int rc = check(index);
    if (rc == IC_SUCCESS)
        *value = mode;
    return rc;
}

int ICubeSDK_SetMode(int index, int value)
{
    int rc = check(index);
    if (rc != IC_SUCCESS)
        return rc;
    if (started)
        return IC_NOT_IF_STARTED;
    if (value < 0 || value >= MODE_COUNT)
        return IC_WRONG_PARAM;
    mode = value;
    return IC_SUCCESS;
}

int ICubeSDK_GetSize(int index, int *x_res, int *y_res)
{
    int rc = check(index);
    if (rc == IC_SUCCESS) {
        *x_res = width;
        *y_res = height;
    }
    return rc;
}

/* Only full frames: no binning or skipping (parameter 0) and no enabled ROI. */
int ICubeSDK_SetBinSkip(int index, int parameter, int bin_or_skip)
{
    int rc = check(index);
    if (rc != IC_SUCCESS)
        return rc;
    return parameter == 0 && bin_or_skip >= 0 ? IC_SUCCESS : IC_WRONG_PARAM;
}

int ICubeSDK_SetResolution(int index, RoiProperty *roi)
{
    int rc = check(index);
    if (rc != IC_SUCCESS)
        return rc;
    return roi->enabled == 0 ? IC_SUCCESS : IC_WRONG_PARAM;
}

int ICubeSDK_SetCallbackEx(int index, int mode_value, FrameCallback cb, int *context)
{
    int rc = check(index);
    (void)mode_value;
    if (rc != IC_SUCCESS)
        return rc;
    pthread_mutex_lock(&lock);
    callback = cb;
    callback_context = context != NULL ? *context : 0;
    pthread_mutex_unlock(&lock);
    return IC_SUCCESS;
}

int ICubeSDK_Start(int index, int image_handle, int preview, int use_callback)
{
    int rc = check(index);
    (void)image_handle;
    (void)preview;
    (void)use_callback;
    if (rc != IC_SUCCESS)
        return rc;
    pthread_mutex_lock(&lock);
    if (!thread_running && pthread_create(&thread, NULL, run, NULL) == 0) {
        pthread_detach(thread);
        thread_running = 1;
    }
    started = thread_running;
    pthread_mutex_unlock(&lock);
    return started ? IC_SUCCESS : IC_ERROR;
}

int ICubeSDK_Stop(int index)
{
    int rc = check(index);
    if (rc != IC_SUCCESS)
        return rc;
    pthread_mutex_lock(&lock);
    started = 0;
    pending = 0;
    pthread_cond_signal(&wake);
    pthread_mutex_unlock(&lock);
    return IC_SUCCESS;
}

/* 0 software trigger mode, 2 hardware trigger mode, 1 one software trigger (software mode only). */
int ICubeSDK_SetTrigger(int index, int value)
{
    int rc = check(index);
    if (rc != IC_SUCCESS)
        return rc;
    pthread_mutex_lock(&lock);
    if (value == 0 || value == 2) {
        trigger_mode = value;
    } else if (value == 1 && trigger_mode == 0 && started) {
        pending = 1;
        pthread_cond_signal(&wake);
    } else {
        rc = IC_ERROR;
    }
    pthread_mutex_unlock(&lock);
    return rc;
}

int ICubeSDK_GetExposureRange(int index, ParamPropertyF *range)
{
    int rc = check(index);
    if (rc == IC_SUCCESS) {
        range->enabled = 1;
        range->automatic = 0;
        range->one_push = 0;
        range->def = 20.0f;
        range->min = 0.1f;
        range->max = 1000.0f;
    }
    return rc;
}

int ICubeSDK_GetExposure(int index, float *value)
{
    int rc = check(index);
    if (rc == IC_SUCCESS)
        *value = exposure;
    return rc;
}

int ICubeSDK_SetExposure(int index, float value)
{
    int rc = check(index);
    if (rc != IC_SUCCESS)
        return rc;
    if (value < 0.1f || value > 1000.0f)
        return IC_WRONG_PARAM;
    exposure = value;
    return IC_SUCCESS;
}

int ICubeSDK_GetCamParameterRange(int index, int type, ParamProperty *range)
{
    int rc = check(index);
    if (rc != IC_SUCCESS)
        return rc;
    if (type != REG_GAIN)
        return IC_WRONG_PARAM;
    range->enabled = 1;
    range->automatic = 0;
    range->one_push = 0;
    range->def = 32;
    range->min = 0;
    range->max = 255;
    return IC_SUCCESS;
}

int ICubeSDK_GetCamParameter(int index, int type, int *value)
{
    int rc = check(index);
    if (rc != IC_SUCCESS)
        return rc;
    if (type != REG_GAIN)
        return IC_WRONG_PARAM;
    *value = gain;
    return IC_SUCCESS;
}

int ICubeSDK_SetCamParameter(int index, int type, int value)
{
    int rc = check(index);
    if (rc != IC_SUCCESS)
        return rc;
    if (type != REG_GAIN || value < 0 || value > 255)
        return IC_WRONG_PARAM;
    gain = value;
    return IC_SUCCESS;
}
