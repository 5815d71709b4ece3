/*
 * Stand-in for SiUSBXp.dll, the USBXpress driver DLL, and the radio module behind it: a plain
 * replacement built from the callers in src/Form1.vb and the declarations in src/SiUSBXp.vb, so
 * the program runs on machines that have neither. Mono loads it as libSiUSBXp.so beside the .exe.
 *
 * The attached devices come from the environment variable SIUSBXP_DEVICES, a comma-separated
 * list of VID:PID pairs in hex ("2156:C002" is the RF-UART module); none when it is unset.
 * Every device is a loopback: what is written to it is queued and read back, as if the far end
 * of the radio link echoed it. When SIUSBXP_WRITE_LIMIT holds a number, a write takes at most
 * that many bytes, as a slow link does when the write timeout ends first.
 */
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define SI_RETURN_VID 0x03
#define SI_RETURN_PID 0x04
#define SI_SUCCESS 0x00
#define SI_DEVICE_NOT_FOUND 0xFF
#define SI_INVALID_HANDLE 0x01
#define SI_INVALID_REQUEST_LENGTH 0x07
#define SI_QUEUE_NO_OVERRUN 0x00
#define SI_QUEUE_OVERRUN 0x01
#define SI_QUEUE_READY 0x02
#define SI_MAX_READ_SIZE 0x10000
#define SI_MAX_WRITE_SIZE 0x1000

#define MAX_DEVICES 16
#define QUEUE_SIZE SI_MAX_READ_SIZE

typedef struct {
    int opened;
    int overrun;
    int head, count;
    unsigned char data[QUEUE_SIZE];
} Device;

static Device devices[MAX_DEVICES];
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

/* Fills vid and pid with the attached devices' strings from SIUSBXP_DEVICES; returns how many. */
static int ListDevices(char vid[][5], char pid[][5])
{
    const char *list = getenv("SIUSBXP_DEVICES");
    int count = 0;

    while (list && count < MAX_DEVICES && sscanf(list, " %4[^:,]:%4[^,]", vid[count], pid[count]) == 2) {
        count++;
        list = strchr(list, ',');
        if (list)
            list++;
    }
    return count;
}

/* Maps a handle from SI_Open back to its open device, or NULL. */
static Device *OpenedDevice(int handle)
{
    if (handle < 1 || handle > MAX_DEVICES || !devices[handle - 1].opened)
        return NULL;
    return &devices[handle - 1];
}

int SI_GetNumDevices(int *numDevices)
{
    char vid[MAX_DEVICES][5], pid[MAX_DEVICES][5];

    *numDevices = ListDevices(vid, pid);
    return SI_SUCCESS;
}

int SI_GetProductString(int deviceNum, char *deviceString, int flags)
{
    char vid[MAX_DEVICES][5], pid[MAX_DEVICES][5];

    if (deviceNum < 0 || deviceNum >= ListDevices(vid, pid))
        return SI_DEVICE_NOT_FOUND;
    /* Only the VID and PID strings are held; the program asks for no other. */
    if (flags != SI_RETURN_VID && flags != SI_RETURN_PID)
        return SI_INVALID_REQUEST_LENGTH;
    strcpy(deviceString, flags == SI_RETURN_VID ? vid[deviceNum] : pid[deviceNum]);
    return SI_SUCCESS;
}

int SI_Open(int device, int *handle)
{
    char vid[MAX_DEVICES][5], pid[MAX_DEVICES][5];

    if (device < 0 || device >= ListDevices(vid, pid))
        return SI_DEVICE_NOT_FOUND;
    pthread_mutex_lock(&lock);
    memset(&devices[device], 0, sizeof(Device));
    devices[device].opened = 1;
    pthread_mutex_unlock(&lock);
    *handle = device + 1;
    return SI_SUCCESS;
}

int SI_Close(int handle)
{
    int result = SI_INVALID_HANDLE;

    pthread_mutex_lock(&lock);
    Device *device = OpenedDevice(handle);
    if (device) {
        device->opened = 0;
        result = SI_SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    return result;
}

int SI_Write(int handle, const unsigned char *buffer, int bytesToWrite, int *bytesWritten, int overlapped)
{
    int result = SI_INVALID_HANDLE;
    const char *limitText = getenv("SIUSBXP_WRITE_LIMIT");
    int limit = limitText ? atoi(limitText) : 0;

    *bytesWritten = 0;
    if (bytesToWrite < 0 || bytesToWrite > SI_MAX_WRITE_SIZE)
        return SI_INVALID_REQUEST_LENGTH;
    if (limit > 0 && bytesToWrite > limit)
        bytesToWrite = limit;
    pthread_mutex_lock(&lock);
    Device *device = OpenedDevice(handle);
    if (device) {
        for (int i = 0; i < bytesToWrite; i++) {
            if (device->count == QUEUE_SIZE) {
                device->overrun = 1;
                break;
            }
            device->data[(device->head + device->count++) % QUEUE_SIZE] = buffer[i];
        }
        *bytesWritten = bytesToWrite;
        result = SI_SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    return result;
}

int SI_Read(int handle, unsigned char *buffer, int bytesToRead, int *bytesReturned, int overlapped)
{
    int result = SI_INVALID_HANDLE;

    *bytesReturned = 0;
    if (bytesToRead < 0 || bytesToRead > SI_MAX_READ_SIZE)
        return SI_INVALID_REQUEST_LENGTH;
    pthread_mutex_lock(&lock);
    Device *device = OpenedDevice(handle);
    if (device) {
        while (*bytesReturned < bytesToRead && device->count > 0) {
            buffer[(*bytesReturned)++] = device->data[device->head];
            device->head = (device->head + 1) % QUEUE_SIZE;
            device->count--;
        }
        result = SI_SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    return result;
}

/* The loopback answers at once, so no timeout is ever reached. */
int SI_SetTimeouts(int readTimeout, int writeTimeout)
{
    return SI_SUCCESS;
}

int SI_CheckRXQueue(int handle, int *numBytesInQueue, int *queueStatus)
{
    int result = SI_INVALID_HANDLE;

    pthread_mutex_lock(&lock);
    Device *device = OpenedDevice(handle);
    if (device) {
        *numBytesInQueue = device->count;
        *queueStatus = device->overrun ? SI_QUEUE_OVERRUN : device->count > 0 ? SI_QUEUE_READY : SI_QUEUE_NO_OVERRUN;
        device->overrun = 0;
        result = SI_SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    return result;
}
