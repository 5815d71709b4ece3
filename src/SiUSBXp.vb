''' <summary>
''' Declares entry points into SiUSBXp.dll and the numeric codes used with them; the module holds no
''' state of its own. SI_GetNumDevices reports a device count, SI_Open writes an integer handle into
''' its ByRef argument, and SI_Read, SI_Write, SI_CheckRXQueue and SI_Close take that handle by
''' value. Each function returns an Integer status to compare with the error constants below.
''' </summary>
Module SiUSBXp

    ' This module provides a simplified interface to the DLL

    ' Return values 
    Public Const SI_RETURN_SERIAL_NUMBER = &H0
    Public Const SI_RETURN_DESCRIPTION = &H1
    Public Const SI_RETURN_LINK_NAME = &H2
    Public Const SI_RETURN_VID = &H3
    Public Const SI_RETURN_PID = &H4
    ' Error return values 
    Public Const SI_SUCCESS = &H0
    ''' <summary>
    ''' SI_DEVICE_NOT_FOUND is &amp;HFF and breaks the 1 to 8 run, so test each code by equality
    ''' rather than by range.
    ''' </summary>
    Public Const SI_DEVICE_NOT_FOUND = &HFF
    Public Const SI_INVALID_HANDLE = &H1
    Public Const SI_READ_ERROR = &H2
    Public Const SI_RX_QUEUE_NOT_READY = &H3
    Public Const SI_WRITE_ERROR = &H4
    Public Const SI_RESET_ERROR = &H5
    Public Const SI_INVALID_BUFFER = &H6
    Public Const SI_INVALID_REQUEST_LENGTH = &H7
    Public Const SI_DEVICE_IO_FAILED = &H8

    Public Const SI_QUEUE_NO_OVERRUN = &H0
    Public Const SI_QUEUE_OVERRUN = &H1
    Public Const SI_QUEUE_READY = &H2
    ''' <summary>
    ''' &amp;H100 is 256 bytes.
    ''' </summary>
    Public Const SI_MAX_DEVICE_STRLEN = &H100
    ''' <summary>
    ''' &amp;H10000 is 65536 bytes, while the write limit below is &amp;H1000, or 4096.
    ''' </summary>
    Public Const SI_MAX_READ_SIZE = &H10000
    Public Const SI_MAX_WRITE_SIZE = &H1000


    ''' <summary>
    ''' As an Integer, &amp;HFFFF is 65535, not -1.
    ''' </summary>
    Public Const INVALID_HANDLE_VALUE = &HFFFF


    ''' <summary>
    ''' ByRef lets the DLL write the count straight into the caller's Integer.
    ''' </summary>
    Public Declare Function SI_GetNumDevices Lib "SiUSBXp.dll" ( _
                            ByRef lpwdNumDevices As Integer _
                                ) As Integer


    ''' <summary>
    ''' Passing a byte array's first element, such as buf(0), ByRef gives the DLL that element's
    ''' address, so the array must already be large enough for the string.
    ''' </summary>
    Public Declare Function SI_GetProductString Lib "SiUSBXp.dll" ( _
                            ByVal dwDeviceNum As Integer, _
                            ByRef lpvDeviceString As Byte, _
                            ByVal dwFlags As Integer _
                                    ) As Integer


    ''' <summary>
    ''' The handle written here is the value every later per-device call needs.
    ''' </summary>
    Public Declare Function SI_Open Lib "SiUSBXp.dll" ( _
                                ByVal dwDevice As Integer, _
                                ByRef cyHandle As Integer _
                                ) As Integer


    Public Declare Function SI_Close Lib "SiUSBXp.dll" ( _
                                 ByVal cyHandle As Integer _
                                 ) As Integer


    ''' <summary>
    ''' lpdwBytesReturned can be less than dwBytesToRead; passing 0 for lpOverlapped sends a null
    ''' pointer.
    ''' </summary>
    Public Declare Function SI_Read Lib "SiUSBXp.dll" ( _
                                 ByVal cyHandle As Integer, _
                                 ByRef lpBuffer As Byte, _
                                 ByVal dwBytesToRead As Integer, _
                                 ByRef lpdwBytesReturned As Integer, _
                                 ByVal lpOverlapped As Integer _
                                    ) As Integer


    Public Declare Function SI_Write Lib "SiUSBXp.dll" ( _
                                 ByVal cyHandle As Integer, _
                                 ByRef lpBuffer As Byte, _
                                 ByVal dwBytesToWrite As Integer, _
                                 ByRef lpdwBytesWritten As Integer, _
                                 ByVal lpOverlapped As Integer _
                                ) As Integer

    ''' <summary>
    ''' Both timeout calls take no handle, so they are not set per opened device.
    ''' </summary>
    Public Declare Function SI_SetTimeouts Lib "SiUSBXp.dll" ( _
                                       ByVal dwReadTimeout As Integer, _
                                       ByVal dwWriteTimeout As Integer _
                                       ) As Integer


    Public Declare Function SI_GetTimeouts Lib "SiUSBXp.dll" ( _
                                        ByRef lpdwReadTimeout As Integer, _
                                        ByRef lpdwWriteTimeout As Integer _
                                        ) As Integer


    Public Declare Function SI_CheckRXQueue Lib "SiUSBXp.dll" ( _
                                         ByVal cyHandle As Integer, _
                                         ByRef lpdwNumBytesInQueue As Integer, _
                                         ByRef lpdwQueueStatus As Integer _
                                         ) As Integer


End Module
