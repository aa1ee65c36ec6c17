' Finds the COM port, among COM1 to COM20, where two version queries return the same number.
' funktion_die_nach_comport_sucht takes existence flags from suche_vorhandene_comportanschlüsse,
' then opens each flagged port with the Win32 CreateFile call and sets 9600 baud 8N1 with a
' one-second read timeout. It sends command byte 33 and reads the reply into
' dataloggervalues_area, then sends 32 and reads into uartvalues_area. Version numbers are decoded
' from fixed byte positions with the other two modules' converters. The first port whose versions
' match and exceed 1 is reported through the ByRef arguments, and every opened port is closed
' before moving on.
Imports System
Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports System.Data
Imports System.Threading
Imports System.Text


Module automatische_Comportsuche

    ' Dieser Durchlauf ist dazu da aus allen möglichen comports der Richtige herauszufinden


    Declare Auto Function CreateFile Lib "kernel32.dll" Alias "CreateFile" _
    (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, _
    ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, _
    ByVal dwCreationDisposition As Integer, _
    ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) _
    As IntPtr

    ''' <summary>
    ''' DCB and COMMTIMEOUTS go ByRef so the native calls read and fill the caller's structures;
    ''' Structures.DCB must match the native DCB layout for the fields set below to land in place.
    ''' </summary>
    Declare Auto Function GetCommState Lib "kernel32.dll" (ByVal nCid As IntPtr, ByRef lpDCB As Structures.DCB) As Boolean
    Declare Auto Function SetCommState Lib "kernel32.dll" (ByVal nCid As IntPtr, ByRef lpDCB As Structures.DCB) As Boolean
    Declare Auto Function GetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, ByRef lpCommTimeouts As Structures.COMMTIMEOUTS) As Boolean
    Declare Auto Function SetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, ByRef lpCommTimeouts As Structures.COMMTIMEOUTS) As Boolean
    Declare Auto Function WriteFile Lib "kernel32.dll" (ByVal hFile As IntPtr, ByVal lpBuffer() As Byte, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As IntPtr) As Boolean
    Declare Auto Function ReadFile Lib "kernel32.dll" (ByVal hFile As IntPtr, ByVal lpBuffer() As Byte, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByRef lpOverlapped As Structures.OVERLAPPED) As Boolean
    Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean
    ''' <summary>
    ''' TransmitCommChar sends one byte ahead of any data waiting in the output buffer; it carries
    ''' the single-byte commands 33 and 32 below.
    ''' </summary>
    Declare Function TransmitCommChar Lib "kernel32.dll" Alias "TransmitCommChar" (ByVal nCid As IntPtr, ByVal zeichen As Byte) As Integer


    ''' <summary>
    ''' Reports only through its ByRef arguments and returns Nothing on every path; the port name is
    ''' written only when a match is found, so on failure it keeps whatever the caller passed in.
    ''' </summary>
    Function funktion_die_nach_comport_sucht(ByRef wahr_wenn_comport_gefunden As Boolean, ByRef bezeichnung_des_gefundenen_comports As String)

        wahr_wenn_comport_gefunden = False

        ' vorhandene comports suchen
        Dim comport_1 As Boolean
        Dim comport_2 As Boolean
        Dim comport_3 As Boolean
        Dim comport_4 As Boolean
        Dim comport_5 As Boolean
        Dim comport_6 As Boolean
        Dim comport_7 As Boolean
        Dim comport_8 As Boolean
        Dim comport_9 As Boolean
        Dim comport_10 As Boolean
        Dim comport_11 As Boolean
        Dim comport_12 As Boolean
        Dim comport_13 As Boolean
        Dim comport_14 As Boolean
        Dim comport_15 As Boolean
        Dim comport_16 As Boolean
        Dim comport_17 As Boolean
        Dim comport_18 As Boolean
        Dim comport_19 As Boolean
        Dim comport_20 As Boolean
        ' Only the flags passed here decide which of the twenty ports are probed; a flag left
        ' False skips that port without opening it.
        suche_vorhandene_comportanschlüsse(comport_1, comport_2, comport_3, comport_4, comport_5, comport_6, comport_7, comport_8, comport_9, comport_10, comport_11, comport_12, comport_13, comport_14, comport_15, comport_16, comport_17, comport_18, comport_19, comport_20)

        For port_nummer = 1 To 20 Step 1

            ' Reset on every pass, so a port that is not tried closes no handle of an earlier one.
            Dim Handle As IntPtr = IntPtr.Zero
            Dim DCB As Structures.DCB
            Dim Port As String

            ' Each port number from 1 to 20 sets exactly one name, so Port is always assigned
            ' inside the loop.
            If port_nummer = 1 Then Port = "COM1"
            If port_nummer = 2 Then Port = "COM2"
            If port_nummer = 3 Then Port = "COM3"
            If port_nummer = 4 Then Port = "COM4"
            If port_nummer = 5 Then Port = "COM5"
            If port_nummer = 6 Then Port = "COM6"
            If port_nummer = 7 Then Port = "COM7"
            If port_nummer = 8 Then Port = "COM8"
            If port_nummer = 9 Then Port = "COM9"
            ' From COM10 upward CreateFile needs the device-namespace form \\.\COMn, which is why
            ' these names differ from COM1 to COM9.
            If port_nummer = 10 Then Port = "\\.\COM10"
            If port_nummer = 11 Then Port = "\\.\COM11"
            If port_nummer = 12 Then Port = "\\.\COM12"
            If port_nummer = 13 Then Port = "\\.\COM13"
            If port_nummer = 14 Then Port = "\\.\COM14"
            If port_nummer = 15 Then Port = "\\.\COM15"
            If port_nummer = 16 Then Port = "\\.\COM16"
            If port_nummer = 17 Then Port = "\\.\COM17"
            If port_nummer = 18 Then Port = "\\.\COM18"
            If port_nummer = 19 Then Port = "\\.\COM19"
            If port_nummer = 20 Then Port = "\\.\COM20"

            ' kurze abfrage ob es den port (der grad dran ist) überhaupt gibt.
            Dim verfügbarkeit_an_ausgewertetem_port As Boolean = False

            If port_nummer = 1 Then verfügbarkeit_an_ausgewertetem_port = comport_1
            If port_nummer = 2 Then verfügbarkeit_an_ausgewertetem_port = comport_2
            If port_nummer = 3 Then verfügbarkeit_an_ausgewertetem_port = comport_3
            If port_nummer = 4 Then verfügbarkeit_an_ausgewertetem_port = comport_4
            If port_nummer = 5 Then verfügbarkeit_an_ausgewertetem_port = comport_5
            If port_nummer = 6 Then verfügbarkeit_an_ausgewertetem_port = comport_6
            If port_nummer = 7 Then verfügbarkeit_an_ausgewertetem_port = comport_7
            If port_nummer = 8 Then verfügbarkeit_an_ausgewertetem_port = comport_8
            If port_nummer = 9 Then verfügbarkeit_an_ausgewertetem_port = comport_9
            If port_nummer = 10 Then verfügbarkeit_an_ausgewertetem_port = comport_10
            If port_nummer = 11 Then verfügbarkeit_an_ausgewertetem_port = comport_11
            If port_nummer = 12 Then verfügbarkeit_an_ausgewertetem_port = comport_12
            If port_nummer = 13 Then verfügbarkeit_an_ausgewertetem_port = comport_13
            If port_nummer = 14 Then verfügbarkeit_an_ausgewertetem_port = comport_14
            If port_nummer = 15 Then verfügbarkeit_an_ausgewertetem_port = comport_15
            If port_nummer = 16 Then verfügbarkeit_an_ausgewertetem_port = comport_16
            If port_nummer = 17 Then verfügbarkeit_an_ausgewertetem_port = comport_17
            If port_nummer = 18 Then verfügbarkeit_an_ausgewertetem_port = comport_18
            If port_nummer = 19 Then verfügbarkeit_an_ausgewertetem_port = comport_19
            If port_nummer = 20 Then verfügbarkeit_an_ausgewertetem_port = comport_20


            If verfügbarkeit_an_ausgewertetem_port = True Then

                Dim encode As Encoding = System.Text.Encoding.GetEncoding(1252)

                ' Refilling both buffers on every probed port keeps an earlier port's reply from
                ' being decoded again: any byte a port does not send stays 'a', which
                ' ascii_as_dez_output turns into 0, so a silent port yields a uart version of 0
                ' and fails the check below.
                uartvalues_area = encode.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")
                ' Each buffer must be at least as long as the byte count later passed to ReadFile
                ' for it, 79 and 770.
                dataloggervalues_area = encode.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")

                ' comport bei win 7 öffnen

                Handle = CreateFile(Port, GENERIC_READ Or GENERIC_WRITE, 0, _
                    IntPtr.Zero, OPEN_EXISTING, &H80, _
                    IntPtr.Zero)


                ' The handle above was opened with read/write access and share mode 0, so no other
                ' program can hold the port. It also uses OPEN_EXISTING without the overlapped
                ' flag, so each ReadFile blocks until its timeout.
                GetCommState(Handle, DCB)

                ' 28 is the size in bytes of the native DCB structure.
                DCB.DCBlength = 28
                DCB.BaudRate = 9600
                ' 4113 is 0x1011: bits 0, 4 and 12 set fBinary, DTR_CONTROL_ENABLE and
                ' RTS_CONTROL_ENABLE, leaving parity checking and all hardware and XON/XOFF flow
                ' control off.
                DCB.fBitFields = 4113
                DCB.wReserved = 0
                ' The XON/XOFF limits and characters (0x11, 0x13) only come into play when flow
                ' control is enabled, which 4113 leaves off.
                DCB.XonLim = 2048
                DCB.XoffLim = 512
                ' Together with 9600 baud this is 8N1.
                DCB.ByteSize = 8
                DCB.Parity = NOPARITY
                DCB.StopBits = ONESTOPBIT
                DCB.XonChar = &H11
                DCB.XoffChar = &H13
                DCB.ErrorChar = &H0
                DCB.EofChar = &H0
                DCB.EvtChar = &H0
                DCB.wReserved1 = 0

                ' The modified DCB takes effect only here; any field changed after this call would
                ' not reach the port.
                SetCommState(Handle, DCB)


                ' setting the timeout values
                Dim CommTimeouts As Structures.COMMTIMEOUTS
                CommTimeouts.ReadIntervalTimeout = 0
                ' With ReadIntervalTimeout and the multiplier at 0, each ReadFile returns after at
                ' most 1000 ms with whatever arrived, so probing one port waits up to about 2 s
                ' for its two replies; write timeouts of 0 mean writes are not timed.
                CommTimeouts.ReadTotalTimeoutConstant = 1000
                CommTimeouts.ReadTotalTimeoutMultiplier = 0
                CommTimeouts.WriteTotalTimeoutConstant = 0
                CommTimeouts.WriteTotalTimeoutMultiplier = 0
                SetCommTimeouts(Handle, CommTimeouts)


                ' versionsnummer vom Datenlogger auslesen:
                TransmitCommChar(Handle, 33)
                ' Reads up to 770 bytes; the byte count goes to a discarded temporary, so a short
                ' reply is noticed only through the leftover 'a' fill.
                ReadFile(Handle, Structures.dataloggervalues_area, 770, 0, Nothing)

                ' versionsnummer von der uart auslesen:
                TransmitCommChar(Handle, 32)
                ' Reads up to 79 bytes; only positions 1 to 3 are decoded below.
                ReadFile(Handle, Structures.uartvalues_area, 79, 0, Nothing)

                ' Bytes 58 and 59 are passed as the two lowest hex digits, 59 lowest; the four
                ' higher digits get code 0, which Ascii_as_hex_output turns into Nothing.
                Dim versionsnummer_vom_Datenlogger As Integer = Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(58), dataloggervalues_area(59))
                ' Bytes 1, 2 and 3 form a three-digit decimal number, byte 1 the hundreds; for
                ' example, '0','4','2' (48, 52, 50) give 42, and byte 0 is not used.
                Dim versionsnummer_von_uart As Integer = Ascii_dez_converter(0, 0, 0, uartvalues_area(1), uartvalues_area(2), uartvalues_area(3))

                ' Debug output only: a banner, the raw reply bytes around the decoded positions
                ' and both decoded versions; Debug.WriteLine is dropped from builds without DEBUG,
                ' so nothing here affects the search.
                Debug.WriteLine("")
                Debug.WriteLine("")
                Debug.WriteLine("")
                Debug.WriteLine("")
                Debug.WriteLine("")
                Debug.WriteLine("")
                Debug.WriteLine("")
                Debug.WriteLine("")
                Debug.WriteLine("")
                Debug.WriteLine("")
                Debug.WriteLine("")
                Debug.WriteLine("")
                Debug.WriteLine("#########################################################################")
                Debug.WriteLine("#########################################################################")
                Debug.WriteLine("#########################################################################")
                Debug.WriteLine("###                                                                   ###")
                Debug.WriteLine("###                                                                   ###")
                Debug.WriteLine("###                Regler automatisch suchen                          ###")
                Debug.WriteLine("###                                                                   ###")
                Debug.WriteLine("###                                                                   ###")
                Debug.WriteLine("#########################################################################")
                Debug.WriteLine("#########################################################################")
                Debug.WriteLine("#########################################################################")
                Debug.WriteLine(" ")
                Debug.WriteLine(" ")
                Debug.WriteLine(" ")
                Debug.WriteLine(" ")
                Debug.WriteLine("uartvalues_area(1) = " & uartvalues_area(1))
                Debug.WriteLine("uartvalues_area(2) = " & uartvalues_area(2))
                Debug.WriteLine("uartvalues_area(3) = " & uartvalues_area(3))
                Debug.WriteLine(" ")
                Debug.WriteLine("dataloggervalues_area(50) = " & dataloggervalues_area(50))
                Debug.WriteLine("dataloggervalues_area(51) = " & dataloggervalues_area(51))
                Debug.WriteLine("dataloggervalues_area(52) = " & dataloggervalues_area(52))
                Debug.WriteLine("dataloggervalues_area(53) = " & dataloggervalues_area(53))
                Debug.WriteLine("dataloggervalues_area(54) = " & dataloggervalues_area(54))
                Debug.WriteLine("dataloggervalues_area(55) = " & dataloggervalues_area(55))
                Debug.WriteLine("dataloggervalues_area(56) = " & dataloggervalues_area(56))
                Debug.WriteLine("dataloggervalues_area(57) = " & dataloggervalues_area(57))
                Debug.WriteLine("dataloggervalues_area(58) = " & dataloggervalues_area(58))
                Debug.WriteLine("dataloggervalues_area(59) = " & dataloggervalues_area(59))
                Debug.WriteLine("dataloggervalues_area(60) = " & dataloggervalues_area(60))
                Debug.WriteLine("dataloggervalues_area(61) = " & dataloggervalues_area(61))
                Debug.WriteLine("dataloggervalues_area(62) = " & dataloggervalues_area(62))
                Debug.WriteLine("dataloggervalues_area(63) = " & dataloggervalues_area(63))
                Debug.WriteLine("dataloggervalues_area(64) = " & dataloggervalues_area(64))
                Debug.WriteLine("dataloggervalues_area(65) = " & dataloggervalues_area(65))
                Debug.WriteLine("dataloggervalues_area(66) = " & dataloggervalues_area(66))
                Debug.WriteLine("dataloggervalues_area(67) = " & dataloggervalues_area(67))
                Debug.WriteLine("dataloggervalues_area(68) = " & dataloggervalues_area(68))
                Debug.WriteLine("dataloggervalues_area(69) = " & dataloggervalues_area(69))
                Debug.WriteLine("dataloggervalues_area(70) = " & dataloggervalues_area(70))
                Debug.WriteLine("dataloggervalues_area(71) = " & dataloggervalues_area(71))
                Debug.WriteLine("dataloggervalues_area(72) = " & dataloggervalues_area(72))
                Debug.WriteLine("dataloggervalues_area(73) = " & dataloggervalues_area(73))
                Debug.WriteLine("dataloggervalues_area(74) = " & dataloggervalues_area(74))
                Debug.WriteLine("dataloggervalues_area(75) = " & dataloggervalues_area(75))


                Debug.WriteLine(" ")
                Debug.WriteLine("versionsnnummer_vom_Datenlogger " & versionsnummer_vom_Datenlogger)
                Debug.WriteLine("versionsnummer_von_uart " & versionsnummer_von_uart)
                Debug.WriteLine(" ")

                ' Both versions must exceed 1 and be equal; a silent port yields 0 for the uart
                ' version and fails here.
                If versionsnummer_von_uart > 1 And versionsnummer_vom_Datenlogger > 1 Then
                    If versionsnummer_vom_Datenlogger = versionsnummer_von_uart Then
                        ' regler gefunden
                        wahr_wenn_comport_gefunden = True
                        ' The handle is closed before Exit Function because exiting skips the
                        ' CloseHandle at the end of the loop body, and the share-mode-0 handle
                        ' would otherwise keep the found port locked.
                        CloseHandle(Handle)
                        ' The name is stored in the form used to open it, so COM10 to COM20 come
                        ' back with the \\.\ prefix.
                        bezeichnung_des_gefundenen_comports = Port
                        Exit Function
                    End If
                End If

            End If

            ' Each probed port that did not match is closed here before the next one is opened.
            CloseHandle(Handle)

        Next port_nummer

        ' This is reached only when no port matched: the found flag stays False from the start of
        ' the call.
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies comport_fuer_readfile into com_als_text through the ByRef parameter and returns
    ''' Nothing; the result is only the side effect.
    ''' </summary>
    Function Anzeige_comport_funktion(ByRef com_als_text As Object, ByVal comport_fuer_readfile As Object)

        com_als_text = comport_fuer_readfile

        Return Nothing
    End Function

End Module
