' Drives a GSM modem over a Windows serial port through direct kernel32 calls.
' function_Comport_open opens the port and stores its handle in the shared handlenumber field,
' which both other routines then use, so it has to run first. function_dial and
' function_modem_transmit_settings_1 each reapply the same 9600-baud, 8N1 line settings and a
' 5-second read timeout. They then send AT command text and read back what the modem echoes or
' replies. Results leave through ByRef string arguments rather than return values, and
' function_dial also records the setup calls' outcomes in the shared boolean fields.
Option Explicit On

Imports System
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Text.ASCIIEncoding
Imports SYVETO.Structures
Imports System.Runtime.InteropServices.Marshal


Partial Module interface_GSM_Modem

    ''' <summary>
    ''' Handle of the open serial port, set by function_Comport_open and passed to every API call in
    ''' this module; until that runs it is IntPtr.Zero.
    ''' </summary>
    Public handlenumber                                     As IntPtr
    ''' <summary>
    ''' Outcomes of the configuration calls made in function_dial; it combines them with
    ''' ReadFile_boolean to choose its error message.
    ''' </summary>
    Public GetCommState_boolean, SetCommState_boolean       As Boolean
    ''' <summary>
    ''' transmitcommchar_integer keeps only the result of the first character sent in function_dial;
    ''' later sends discard theirs.
    ''' </summary>
    Public SetCommTimeouts_boolean As Boolean, transmitcommchar_integer As Integer
    ''' <summary>
    ''' ReadFile_boolean is set only by the first ReadFile in function_dial, so later reads never
    ''' affect the NO ERROR / ERROR decision.
    ''' </summary>
    Public ReadFile_boolean, close_boolean As Boolean


#Region "API function declarations"

    ''' <summary>
    ''' With Declare Auto and no exact spelling, the runtime binds to the wide-character CreateFileW
    ''' on Unicode Windows, so the port name is passed as UTF-16.
    ''' </summary>
    Public Declare Auto Function CreateFile Lib "kernel32.dll" Alias "CreateFile" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, _
            ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, _
            ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr

    ''' <summary>
    ''' The DCB is passed by reference so the API fills the caller's structure in place;
    ''' SetCommState below takes it the same way and reads it back.
    ''' </summary>
    Public Declare Auto Function GetCommState Lib "kernel32.dll" Alias "GetCommState" (ByVal nCid As IntPtr, ByRef lpDCB As DCB) As Boolean


    Public Declare Auto Function SetCommState Lib "kernel32.dll" Alias "SetCommState" (ByVal nCid As IntPtr, ByRef lpDCB As DCB) As Boolean


    Public Declare Auto Function GetCommTimeouts Lib "kernel32.dll" Alias "GetCommTimeouts" (ByVal hFile As IntPtr, ByRef lpCommTimeouts As COMMTIMEOUTS) As Boolean


    ''' <summary>
    ''' Takes COMMTIMEOUTS by reference; the values in force after this call govern every later
    ''' ReadFile and WriteFile on the handle.
    ''' </summary>
    Public Declare Auto Function SetCommTimeouts Lib "kernel32.dll" Alias "SetCommTimeouts" (ByVal hFile As IntPtr, ByRef lpCommTimeouts As COMMTIMEOUTS) As Boolean


    ''' <summary>
    ''' The byte array is blittable and pinned for the call, so the native side reads the managed
    ''' array directly. The written-count argument is ByRef; callers here pass a literal 0, so the
    ''' count lands in a temporary and is dropped.
    ''' </summary>
    Public Declare Auto Function WriteFile Lib "kernel32.dll" Alias "WriteFile" (ByVal hFile As IntPtr, ByVal lpBuffer() As Byte, ByVal nNumberOfBytesToWrite As Integer, _
               ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As IntPtr) As Boolean


    ''' <summary>
    ''' Although lpBuffer is ByVal, the array is pinned and passed as a pointer, so the bytes read
    ''' appear in the caller's array; lpNumberOfBytesRead reports how many, which is fewer than
    ''' requested when the read timeout expires.
    ''' </summary>
    Public Declare Auto Function ReadFile Lib "kernel32.dll" Alias "ReadFile" (ByVal hFile As IntPtr, ByVal lpBuffer() As Byte, ByVal nNumberOfBytesToRead As Integer, _
           ByRef lpNumberOfBytesRead As Integer, ByRef lpOverlapped As OVERLAPPED) As Boolean


    ''' <summary>
    ''' Releases a handle; because the port was opened with share mode 0, no other handle can open
    ''' it until this is called on handlenumber.
    ''' </summary>
    Public Declare Auto Function CloseHandle Lib "kernel32.dll" Alias "CloseHandle" (ByVal hObject As IntPtr) As Boolean


    ''' <summary>
    ''' Declared without Auto, so it binds by its exact name; it sends one byte ahead of any pending
    ''' output and returns nonzero on success.
    ''' </summary>
    Public Declare Function TransmitCommChar Lib "kernel32.dll" (ByVal nCid As IntPtr, ByVal zeichen As Byte) As Integer

    ''' <summary>
    ''' lpStat receives the port's COMSTAT: its flags, the bytes waiting in the input queue and the
    ''' bytes waiting in the output queue. Returns nonzero on success.
    ''' </summary>
    Public Declare Function ClearCommError Lib "kernel32.dll" (ByVal hFile As IntPtr, ByRef lpErrors As Integer, ByVal lpStat() As Integer) As Integer

#End Region


    ''' <summary>
    ''' Opens the named port for exclusive read/write: share mode 0 lets no other handle open it,
    ''' OPEN_EXISTING requires the device to exist, and flags 128 (FILE_ATTRIBUTE_NORMAL) without
    ''' the overlapped flag make every later ReadFile and WriteFile block. The handle goes to
    ''' handlenumber. The function assigns no result, so callers receive Nothing. A failed open
    ''' leaves INVALID_HANDLE_VALUE there, and the later calls then report failure through their own
    ''' return values.
    ''' </summary>
    Public Function function_Comport_open(ByVal comportname As String)

        '*******************************************************************************************
        '* Comport(X) für den Zugriff auf den COM1 reservieren

        '* Variablen typisieren
        '*******************************************************************************************

        handlenumber = CreateFile(comportname, GENERIC_READ Or GENERIC_WRITE, 0, _
                                          IntPtr.Zero, _
                                          OPEN_EXISTING, _
                                          128, _
                                          IntPtr.Zero)


    End Function

    ''' <summary>
    ''' Sends "ATD", the digits of dialnumber and a carriage return one byte at a time. After each
    ''' byte it waits up to 5 seconds for one byte back and appends it plus a space to
    ''' transmitted_string, which is extended rather than cleared. For dialnumber {0,1,7} the modem
    ''' receives "ATD017" then CR, and the string gains seven echoed characters. An empty array
    ''' sends just "ATD" and CR. Fehler_nachricht reflects the setup calls and the first read only.
    ''' </summary>
    Public Function function_dial(ByVal dialnumber() As Integer, ByRef transmitted_string As String, ByRef Fehler_nachricht As String)

        Dim buffer() As Byte
        Dim iCount As Integer
        Dim i As Integer
        Dim Comport_DCB As New DCB()
        ' Fresh structures on every call: GetCommState fills the DCB, the OVERLAPPED stays zeroed
        ' and is passed to every ReadFile, and the timeouts are set field by field below.
        Dim Comport_OverlappedIO As New OVERLAPPED()
        Dim Comport_CommTimeouts As New COMMTIMEOUTS()
        Dim encoding_variable As System.Text.Encoding

        ' Code page 1252 gives one byte per character, so each byte array below is as long as its
        ' literal.
        encoding_variable = Encoding.GetEncoding(1252)

        ' Achtung Buffer fest belegen !
        uartvalues_area = encoding_variable.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")
        ' Both shared areas get arrays whose length equals their literals, so editing a literal
        ' changes the area's size.
        dataloggervalues_area = encoding_variable.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")

        ' Reads the current settings first so that any DCB field not assigned below keeps the
        ' port's existing value when SetCommState writes the structure back.
        GetCommState_boolean = GetCommState(handlenumber, Comport_DCB) ' serielle Schnittstelle konfigurieren

        ' **********************************************************************************
        ' * Parameter füll der Datenstruktur DCB
        ' * Spezifikation serielle Schnittstelle
        ' *************************************************************************************

        Comport_DCB.DCBlength = 28                          '  Länge der Struktur
        ' The length set above, 28, is the size in bytes of the Win32 DCB. At 9600 baud with 8
        ' data bits, no parity and one stop bit, each byte takes 10 bit times, so about 960 bytes
        ' per second.
        Comport_DCB.BaudRate = 9600						      ' Baudrate  
        ' 4113 is &H1011: bit 0 sets fBinary, bit 4 sets fDtrControl to DTR_CONTROL_ENABLE and bit
        ' 12 sets fRtsControl to RTS_CONTROL_ENABLE. All other bits are zero, so parity checking,
        ' CTS/DSR handshaking and XON/XOFF flow control stay off.
        Comport_DCB.fBitFields = 4113                       ' fBinary, DTR und RTS aktiv
        Comport_DCB.wReserved = 0                           ' nicht benötigt
        ' Because the fOutX and fInX bits in 4113 are clear, these limits and the XON/XOFF
        ' characters below have no effect on the line.
        Comport_DCB.XonLim = 2048                           ' nicht benötigt
        Comport_DCB.XoffLim = 512                           ' nicht benötigt
        Comport_DCB.ByteSize = 8			        ' Datenbits 
        Comport_DCB.Parity = NOPARITY						    ' Kein Paritätsbit 
        Comport_DCB.StopBits = ONESTOPBIT				        ' ein Stoppbit 
        Comport_DCB.XonChar = 17            ' XOn -> 0x11 / decimal = 17
        Comport_DCB.XoffChar = 19           ' XOff -> 0x13 / decimal = 19
        Comport_DCB.ErrorChar = 0                           ' kein Error-Zeichen
        Comport_DCB.EofChar = 0                           ' kein End-of-File-Zeichen
        Comport_DCB.EvtChar = 0                           ' kein Event-Zeichen
        Comport_DCB.wReserved1 = 0                           ' wird nicht verwendet !

        ' The new line settings take effect only at this call; before it the port keeps whatever
        ' it had.
        SetCommState_boolean = SetCommState(handlenumber, Comport_DCB)          ' serielle Schnittstelle anschalten

        ' *************************************************************************************
        ' * Timeout-Struktur initialisieren
        ' * 5 Sekunden Timeout festlegen
        ' *************************************************************************************

        Comport_CommTimeouts.ReadIntervalTimeout = 0                ' Timeout zwischen 2 empf. Zeichen nicht gefordert
        ' With the interval timeout and the multiplier at 0, each ReadFile waits at most 0 × n +
        ' 5000 = 5000 ms in total, whatever byte count n it asks for. It then returns True with
        ' however many bytes arrived, possibly none.
        Comport_CommTimeouts.ReadTotalTimeoutConstant = 5000          ' (n x 5000) ms - Timeout 
        Comport_CommTimeouts.ReadTotalTimeoutMultiplier = 0             ' kein Timeout zwischen 2 empf. Zeichen
        ' Zero write constant and multiplier disable write timeouts, so a send blocks until the
        ' write completes.
        Comport_CommTimeouts.WriteTotalTimeoutConstant = 0              ' kein Timeout im Sendebetrieb
        Comport_CommTimeouts.WriteTotalTimeoutMultiplier = 0            ' kein Timeout im Sendebetrieb

        ' Applied before any byte is sent, so the very first echo read already uses the 5-second
        ' limit.
        SetCommTimeouts_boolean = SetCommTimeouts(handlenumber, Comport_CommTimeouts)       ' Parameter übernehmen

        ' GetBytes replaces the array made by ReDim, leaving a 1-byte buffer holding "a"; each
        ' read below fills only buffer(0).
        ReDim buffer(0 To 1)
        buffer = encoding_variable.GetBytes("a")

        ' "ATD" mit Rufnummer an GSM-Modul senden
        ' *************************************************************************************

        transmitcommchar_integer = TransmitCommChar(handlenumber, &H41)          ' Sendecounterbyte an Controller senden
        ' If no byte arrives within 5 seconds, ReadFile still returns True with iCount 0 and
        ' buffer(0) keeps its previous value. The string then repeats the last byte (at first "a")
        ' instead of showing a gap.
        ReadFile_boolean = ReadFile(handlenumber, buffer, 1, iCount, Comport_OverlappedIO)
        ' Only buffer(0) is converted; the trailing space separates the echoed characters in the
        ' display.
        transmitted_string = transmitted_string & Ascii_string_converter(buffer(0)) & " "   ' empfangenes Datum anzeigen

        ' From here on the results of TransmitCommChar and ReadFile are not kept, so they never
        ' feed Fehler_nachricht.
        TransmitCommChar(handlenumber, &H54)          ' Sendecounterbyte an Controller senden
        ReadFile(handlenumber, buffer, 1, iCount, Comport_OverlappedIO)
        transmitted_string = transmitted_string & Ascii_string_converter(buffer(0)) & " "   ' empfangenes Datum anzeigen

        ' &H44 completes the "ATD" prefix after &H41 and &H54.
        TransmitCommChar(handlenumber, &H44)          ' Sendecounterbyte an Controller senden
        ReadFile(handlenumber, buffer, 1, iCount, Comport_OverlappedIO)
        transmitted_string = transmitted_string & Ascii_string_converter(buffer(0)) & " "   ' empfangenes Datum anzeigen

        ' Runs zero times for an empty array; a Nothing array throws on .Length after "ATD" has
        ' already gone out but before any digit.
        For i = 0 To (dialnumber.Length - 1)

            ' Adding &H30 maps 0–9 to ASCII "0"–"9", e.g. 5 + &H30 = &H35 = "5". The Integer sum
            ' is narrowed to the Byte parameter, so other values send non-digit characters or fail
            ' that conversion.
            TransmitCommChar(handlenumber, dialnumber(i) + &H30)          ' Sendecounterbyte an Controller senden
            ReadFile(handlenumber, buffer, 1, iCount, Comport_OverlappedIO)
            transmitted_string = transmitted_string & Ascii_string_converter(buffer(0)) & " "   ' empfangenes Datum anzeigen
            ' Logs the raw integer, not the character that was sent.
            Debug.WriteLine("dialnumber(" & i & "): " & dialnumber(i))

        Next

        ' Carriage return ends the command line; the modem acts on the dial command only once it
        ' arrives.
        TransmitCommChar(handlenumber, &HD)          ' Sendecounterbyte an Controller senden
        ReadFile(handlenumber, buffer, 1, iCount, Comport_OverlappedIO)
        transmitted_string = transmitted_string & Ascii_string_converter(buffer(0)) & " "   ' empfangenes Datum anzeigen


        ' = binds tighter than And, so only ReadFile_boolean is compared to True. The whole test
        ' holds only when GetCommState, SetCommState, SetCommTimeouts and the first ReadFile all
        ' returned True. A timed-out read still returns True, so "NO ERROR" does not mean the
        ' modem answered.
        If (SetCommState_boolean And GetCommState_boolean And SetCommTimeouts_boolean And _
            ReadFile_boolean = True) Then
            Fehler_nachricht = "NO ERROR"
        Else
            Fehler_nachricht = "ERROR"
        End If

    End Function

    ''' <summary>
    ''' Sends five fixed AT command lines in turn, each byte by WriteFile and each line ended by a
    ''' carriage return. After each line it reads the modem's reply in fixed-size chunks, appending
    ''' "Bytes: n ", the chunk and a line feed to modem_setting_echo_text. The bytes spell ATE1
    ''' (echo on), AT&amp;F (factory settings), AT+CSNS=4, AT&amp;W (store settings) and AT^SMSO.
    ''' Port settings are reapplied as in function_dial but their results are not recorded, so the
    ''' shared boolean fields are left untouched.
    ''' </summary>
    Public Function function_modem_transmit_settings_1(ByRef modem_setting_echo_text As String)

        Dim buffer() As Byte
        Dim iCount As Integer
        Dim Comport_DCB As New DCB()
        Dim Comport_OverlappedIO As New OVERLAPPED()
        Dim Comport_CommTimeouts As New COMMTIMEOUTS()
        Dim encoding_variable As System.Text.Encoding

        encoding_variable = Encoding.GetEncoding(1252)

        ' Same configuration as in function_dial, so this routine works even if other code left
        ' the port in a different state.
        GetCommState(handlenumber, Comport_DCB) ' serielle Schnittstelle konfigurieren

        ' **********************************************************************************
        ' * Parameter füll der Datenstruktur DCB
        ' * Spezifikation serielle Schnittstelle
        ' *************************************************************************************

        Comport_DCB.DCBlength = 28                          '  Länge der Struktur
        Comport_DCB.BaudRate = 9600						      ' Baudrate  
        Comport_DCB.fBitFields = 4113                       ' fBinary, DTR und RTS aktiv
        Comport_DCB.wReserved = 0                           ' nicht benötigt
        Comport_DCB.XonLim = 2048                           ' nicht benötigt
        Comport_DCB.XoffLim = 512                           ' nicht benötigt
        Comport_DCB.ByteSize = 8			        ' Datenbits 
        Comport_DCB.Parity = NOPARITY						    ' Kein Paritätsbit 
        Comport_DCB.StopBits = ONESTOPBIT				        ' ein Stoppbit 
        Comport_DCB.XonChar = 17            ' XOn -> 0x11 / decimal = 17
        Comport_DCB.XoffChar = 19           ' XOff -> 0x13 / decimal = 19
        Comport_DCB.ErrorChar = 0                           ' kein Error-Zeichen
        Comport_DCB.EofChar = 0                           ' kein End-of-File-Zeichen
        Comport_DCB.EvtChar = 0                           ' kein Event-Zeichen
        Comport_DCB.wReserved1 = 0                           ' wird nicht verwendet !

        SetCommState(handlenumber, Comport_DCB)          ' serielle Schnittstelle anschalten

        ' *************************************************************************************
        ' * Timeout-Struktur initialisieren
        ' * 5 Sekunden Timeout festlegen
        ' *************************************************************************************

        Comport_CommTimeouts.ReadIntervalTimeout = 0                ' Timeout zwischen 2 empf. Zeichen nicht gefordert
        ' Each read below again waits at most 5000 ms in total, from the 4-byte reads up to the
        ' final 14-byte one.
        Comport_CommTimeouts.ReadTotalTimeoutConstant = 5000          ' (n x 5000) ms - Timeout 
        Comport_CommTimeouts.ReadTotalTimeoutMultiplier = 0             ' kein Timeout zwischen 2 empf. Zeichen
        Comport_CommTimeouts.WriteTotalTimeoutConstant = 0              ' kein Timeout im Sendebetrieb
        Comport_CommTimeouts.WriteTotalTimeoutMultiplier = 0            ' kein Timeout im Sendebetrieb

        SetCommTimeouts(handlenumber, Comport_CommTimeouts)       ' Parameter übernehmen

        ' The ReDim is discarded when GetBytes returns a new array sized by the literal. That
        ' literal must stay at least 14 characters long, since the largest read asks for 14 bytes
        ' and indices up to 13 are printed.
        ReDim buffer(0 To 100)
        buffer = encoding_variable.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")

        ' Antworten des GSM- (Siemens) Moduls, beim Transfer von Parametern wie der Rufnummer
        ' Siehe Siemens AT Kommando Set für wireless Automotive Modul, Chapter 9.1 in Dokumentation
        ' siemens_at_command_set_wir_mod_v013.pdf

        ' Anweisung zum Starten der Echo-Ausgabe
        ' der GSM- (Siemens) Module
        ' Each byte goes out with WriteFile, which waits until the port has taken it;
        ' TransmitCommChar fails while the byte before is still unsent.

        WriteFile(handlenumber, {&H41}, 1, 0, IntPtr.Zero)                'A
        WriteFile(handlenumber, {&H54}, 1, 0, IntPtr.Zero)                'T                
        WriteFile(handlenumber, {&H45}, 1, 0, IntPtr.Zero)                'E              
        WriteFile(handlenumber, {&H31}, 1, 0, IntPtr.Zero)                '1       
        WriteFile(handlenumber, {&HD}, 1, 0, IntPtr.Zero)                 ' 13         Bestätigung des Empfangs nötig
        ' Each first read asks for the command's length plus 2: "ATE1" with CR is 5 bytes, so 7
        ' here. Likewise 5 + 2 for AT&F and AT&W, 10 + 2 for AT+CSNS=4 and 8 + 2 for AT^SMSO.
        ReadFile(handlenumber, buffer, 7, iCount, Comport_OverlappedIO)
        modem_setting_echo_text = modem_setting_echo_text & vbLf
        ' iCount is logged because a timed-out read returns fewer bytes than asked. The fixed
        ' indices below are printed regardless, so positions at or beyond iCount show bytes left
        ' from an earlier read or the filler "a".
        modem_setting_echo_text = modem_setting_echo_text & "Bytes: " & iCount & " "
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(0))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(1))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(2))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(3))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(4))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(5))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(6))
        modem_setting_echo_text = modem_setting_echo_text & vbLf

        ' Reset before each read so the logged count belongs to that read alone.
        iCount = 0
        ' A second, 4-byte read collects the next bytes of the reply after the echoed line, again
        ' waiting up to 5 seconds.
        ReadFile(handlenumber, buffer, 4, iCount, Comport_OverlappedIO)
        modem_setting_echo_text = modem_setting_echo_text & "Bytes: " & iCount & " "
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(0))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(1))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(2))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(3))
        modem_setting_echo_text = modem_setting_echo_text & vbLf

        ' *******************************************************************************
        ' * bei der Parameter Abfrage des GSM- (Siemens) Moduls die ECHO ausgabe starten
        ' *******************************************************************************
        iCount = 0

        ' Spells AT&F followed by CR, five bytes, hence the 7-byte read that follows.
        WriteFile(handlenumber, {&H41}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H54}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H26}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H46}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&HD}, 1, 0, IntPtr.Zero)
        ReadFile(handlenumber, buffer, 7, iCount, Comport_OverlappedIO)
        modem_setting_echo_text = modem_setting_echo_text & "Bytes: " & iCount & " "
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(0))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(1))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(2))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(3))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(4))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(5))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(6))
        modem_setting_echo_text = modem_setting_echo_text & vbLf

        iCount = 0
        ReadFile(handlenumber, buffer, 4, iCount, Comport_OverlappedIO)
        modem_setting_echo_text = modem_setting_echo_text & "Bytes: " & iCount & " "
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(0))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(1))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(2))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(3))
        modem_setting_echo_text = modem_setting_echo_text & vbLf
        iCount = 0

        ' Spells AT+CSNS=4 and CR, ten bytes in all, hence the 12-byte read that follows.
        WriteFile(handlenumber, {&H41}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H54}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H2B}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H43}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H53}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H4E}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H53}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H3D}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H34}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&HD}, 1, 0, IntPtr.Zero)
        ReadFile(handlenumber, buffer, 12, iCount, Comport_OverlappedIO)
        modem_setting_echo_text = modem_setting_echo_text & "Bytes: " & iCount & " "
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(0))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(1))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(2))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(3))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(4))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(5))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(6))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(7))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(8))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(9))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(10))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(11))
        modem_setting_echo_text = modem_setting_echo_text & vbLf

        iCount = 0
        ' Same 4-byte follow-up read as after the earlier commands.
        ReadFile(handlenumber, buffer, 4, iCount, Comport_OverlappedIO)
        modem_setting_echo_text = modem_setting_echo_text & "Bytes: " & iCount & " "
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(0))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(1))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(2))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(3))
        modem_setting_echo_text = modem_setting_echo_text & vbLf
        iCount = 0

        ' Spells AT&W and CR; the reply is read as 7 and then 4 bytes like AT&F.
        WriteFile(handlenumber, {&H41}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H54}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H26}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H57}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&HD}, 1, 0, IntPtr.Zero)
        ReadFile(handlenumber, buffer, 7, iCount, Comport_OverlappedIO)
        modem_setting_echo_text = modem_setting_echo_text & "Bytes: " & iCount & " "
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(0))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(1))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(2))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(3))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(4))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(5))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(6))
        modem_setting_echo_text = modem_setting_echo_text & vbLf

        iCount = 0
        ReadFile(handlenumber, buffer, 4, iCount, Comport_OverlappedIO)
        modem_setting_echo_text = modem_setting_echo_text & "Bytes: " & iCount & " "
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(0))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(1))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(2))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(3))
        modem_setting_echo_text = modem_setting_echo_text & vbLf
        iCount = 0

        ' Spells AT^SMSO and CR. Unlike the other commands, its reply is read as 10 bytes and then
        ' 14 bytes rather than 4.
        WriteFile(handlenumber, {&H41}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H54}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H5E}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H53}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H4D}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H53}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&H4F}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {&HD}, 1, 0, IntPtr.Zero)
        ReadFile(handlenumber, buffer, 10, iCount, Comport_OverlappedIO)
        modem_setting_echo_text = modem_setting_echo_text & "Bytes: " & iCount & " "
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(0))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(1))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(2))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(3))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(4))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(5))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(6))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(7))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(8))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(9))
        modem_setting_echo_text = modem_setting_echo_text & vbLf
        iCount = 0

        ' Largest read in the routine; the buffer must hold at least these 14 bytes, since indices
        ' 0 to 13 are printed.
        ReadFile(handlenumber, buffer, 14, iCount, Comport_OverlappedIO)
        modem_setting_echo_text = modem_setting_echo_text & "Bytes: " & iCount & " "
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(0))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(1))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(2))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(3))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(4))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(5))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(6))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(7))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(8))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(9))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(10))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(11))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(12))
        modem_setting_echo_text = modem_setting_echo_text & Ascii_string_converter(buffer(13))
        modem_setting_echo_text = modem_setting_echo_text & vbLf
        ' The function assigns no result and so returns Nothing. The caller gets everything
        ' through modem_setting_echo_text, which keeps any text it held on entry.
        iCount = 0


    End Function

End Module
