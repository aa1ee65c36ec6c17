' Declares the native FTD2XX library functions for finding, opening, configuring, reading, writing
' and closing a USB serial device, plus constants for its status codes and line settings.
' FT_OpenEx or FT_Open yields a handle through its ByRef argument, and that handle is what
' FT_SetBaudRate, FT_GetQueueStatus, FT_Write, FT_Read and FT_Close take, so a device must be
' opened before the other calls and closed afterwards.
Option Strict Off
Option Explicit On
Module Interface_command_USB
    ''' <summary>
    ''' What the two ByRef arguments receive depends on the flags passed in dwFlags, such as
    ''' LIST_BY_INDEX or LIST_ALL.
    ''' </summary>
    Private Declare Function FT_ListDevices Lib "setup_files\FTD2XX.DLL" Alias "FT_ListDevices" (ByRef arg1 As Long, ByRef arg2 As Long, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' pArg1 carries a serial number or description as raw bytes, chosen by Flags; the native side
    ''' reads it as a C string, so the array should end with a zero byte.
    ''' </summary>
    Declare Function FT_OpenEx Lib "setup_files\FTD2XX.DLL" Alias "FT_OpenEx" (ByVal pArg1() As Byte, ByVal Flags As Integer, ByRef pHandle As IntPtr) As Integer
    ''' <summary>
    ''' Opens by device index instead of by name; the handle comes back in i32Handle.
    ''' </summary>
    Private Declare Function FT_Open Lib "setup_files\FTD2XX.DLL" Alias "FT_Open" (ByVal intDeviceNumber As Short, ByRef i32Handle As IntPtr) As Integer
    ''' <summary>
    ''' Releases a handle from FT_Open or FT_OpenEx; the handle must not be used afterwards.
    ''' </summary>
    Private Declare Function FT_Close Lib "setup_files\FTD2XX.DLL" Alias "FT_Close" (ByVal i32Handle As IntPtr) As Integer
    Private Declare Function FT_SetBaudRate Lib "setup_files\FTD2XX.DLL" Alias "FT_SetBaudRate" (ByVal i32Handle As IntPtr, ByVal lngBaudRate As Integer) As Integer
    ''' <summary>
    ''' Reports how many received bytes are waiting, so a following FT_Read can ask for exactly that
    ''' many.
    ''' </summary>
    Private Declare Function FT_GetQueueStatus Lib "setup_files\FTD2XX.DLL" Alias "FT_GetQueueStatus" (ByVal i32Handle As IntPtr, ByRef lngRXBytes As Integer) As Integer
    ''' <summary>
    ''' i32BytesWritten can be lower than lngBufferSize, so callers compare the two to detect a
    ''' short write.
    ''' </summary>
    Private Declare Function FT_Write Lib "setup_files\FTD2XX.DLL" Alias "FT_Write" (ByVal i32Handle As IntPtr, ByVal lpszBuffer() As Byte, ByVal lngBufferSize As Integer, ByRef i32BytesWritten As Integer) As Integer
    ''' <summary>
    ''' The buffer must hold at least lngBufferSize bytes, because the native code fills it in
    ''' place.
    ''' </summary>
    Private Declare Function FT_Read Lib "setup_files\FTD2XX.DLL" Alias "FT_Read" (ByVal i32Handle As IntPtr, ByVal lpszBuffer() As Byte, ByVal lngBufferSize As Integer, ByRef i32BytesReturned As Integer) As Integer
    ''' <summary>
    ''' Values for the Flags argument of FT_OpenEx.
    ''' </summary>
    Public Const FT_OPEN_BY_SERIAL_NUMBER As Integer = 1
    Public Const FT_OPEN_BY_DESCRIPTION As Integer = 2
	''' <summary>
	''' Status codes returned by the FT_ functions; 0 means success.
	''' </summary>
	Private Const OK As Integer = 0
	Private Const INVALID_HANDLE As Integer = 1
	Private Const DEVICE_NOT_FOUND As Integer = 2
	Private Const DEVICE_NOT_OPENED As Integer = 3
	Private Const IO_ERROR As Integer = 4
	Private Const INSUFFICIENT_RESOURCES As Integer = 5
	Private Const INVALID_PARAMETER As Integer = 6
	Private Const INVALID_BAUD_RATE As Integer = 7
	Private Const DEVICE_NOT_OPENED_FOR_ERASE As Integer = 8
	Private Const DEVICE_NOT_OPENED_FOR_WRITE As Integer = 9
	Private Const FAILED_TO_WRITE_DEVICE As Integer = 10
	Private Const EEPROM_READ_FAILED As Integer = 11
	Private Const EEPROM_WRITE_FAILED As Integer = 12
	Private Const EEPROM_ERASE_FAILED As Integer = 13
	Private Const EEPROM_NOT_PRESENT As Integer = 14
	Private Const EEPROM_NOT_PROGRAMMED As Integer = 15
	Private Const INVALID_ARGS As Integer = 16
	Private Const OTHER_ERROR As Integer = 17
	''' <summary>
	''' Flow-control modes, each a separate bit.
	''' </summary>
	Private Const FLOW_NONE As Integer = &H0
	Private Const FLOW_RTS_CTS As Integer = &H100
	Private Const FLOW_DTR_DSR As Integer = &H200
	Private Const FLOW_XON_XOFF As Integer = &H400
	''' <summary>
	''' Bit masks that can be combined: PURGE_RX Or PURGE_TX gives 3, clearing both buffers.
	''' </summary>
	Private Const PURGE_RX As Integer = 1
	Private Const PURGE_TX As Integer = 2
	Private Const OPEN_BY_SERIAL_NUMBER As Integer = 1
	Private Const OPEN_BY_DESCRIPTION As Integer = 2
	Private Const LIST_BY_INDEX As Integer = &H40000000
	Private Const LIST_ALL As Integer = &H20000000
	Private Const MODEM_STATUS_CTS As Integer = &H10
	Private Const MODEM_STATUS_DSR As Integer = &H20
	Private Const MODEM_STATUS_Rm As Integer = &H40
	Private Const MODEM_STATUS_DCD As Integer = &H80
	Private Const EVENT_RXCHAR As Integer = 1
	Private Const EVENT_MODEM_STATUS As Integer = 2
	''' <summary>
	''' Rates in bits per second, passed as lngBaudRate to FT_SetBaudRate.
	''' </summary>
	Private Const BAUD_300 As Integer = 300
	Private Const BAUD_600 As Integer = 600
	Private Const BAUD_1200 As Integer = 1200
	Private Const BAUD_2400 As Integer = 2400
	Private Const BAUD_4800 As Integer = 4800
	Private Const BAUD_9600 As Integer = 9600
	Private Const BAUD_14400 As Integer = 14400
	Private Const BAUD_19200 As Integer = 19200
	Private Const BAUD_38400 As Integer = 38400
	Private Const BAUD_57600 As Integer = 57600
	Private Const BAUD_115200 As Integer = 115200
	Private Const BAUD_230400 As Integer = 230400
	Private Const BAUD_460800 As Integer = 460800
	Private Const BAUD_921600 As Integer = 921600
	Private Const BITS_8 As Integer = 8
	Private Const BITS_7 As Integer = 7
	Private Const BITS_6 As Integer = 6
	Private Const BITS_5 As Integer = 5
	''' <summary>
	''' These are codes, not counts: 0 selects one stop bit and 1 selects one and a half.
	''' </summary>
	Private Const STOP_BITS_1 As Integer = 0
	Private Const STOP_BITS_1_5 As Integer = 1
	Private Const STOP_BITS_2 As Integer = 2
	Private Const PARITY_NONE As Integer = 0
	Private Const PARITY_ODD As Integer = 1
	Private Const PARITY_EVEN As Integer = 2
	Private Const PARITY_MARK As Integer = 3
	Private Const PARITY_SPACE As Integer = 4
End Module
