' Drives a modem over an already opened serial handle to end a data call. One function sends the
' +++ escape to reach command mode, a second types ATH0 and a carriage return one character at a
' time, and a third closes the port. Both modem functions first reset the port to 9600 8N1 with no
' handshaking and a 5-second read limit. They then append what the modem sends back to the
' caller's ByRef string through a byte-to-character table. The escape has to come before ATH0 for
' the modem to take it as a command, and the shared handlenumber must stay open until the close
' function runs.
Imports System.Text

Partial Module interface_GSM_Modem
    '''-------------------------------------------------------------------------------
    ''' Declaration of in- and exit-variables
    '''-------------------------------------------------------------------------------

    Public Function function_change_into_command_mode(ByRef transmitted_string As String)
        Dim antwort_bytes() As Byte
        Dim COMMTIMEOUTS As Structures.COMMTIMEOUTS
        Dim DCB As Structures.DCB


        Dim Windows1252 As System.Text.Encoding
        ' Code page 1252 maps each of these ASCII characters to exactly one byte, so every
        ' GetBytes below yields one byte per character.
        Windows1252 = System.Text.Encoding.GetEncoding(1252)
        ' Replaces the shared buffer with a fresh array of 'a' bytes, so whatever another routine
        ' left in uartvalues_area or dataloggervalues_area is discarded on every call.
        uartvalues_area = Windows1252.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")
        dataloggervalues_area = Windows1252.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")

        ' Reading the current state first gives a fully populated DCB. Every field is then set
        ' explicitly, so the port ends up the same whatever mode it was in before.
        GetCommState(handlenumber, DCB)
        DCB.DCBlength = 28          'The length, in bytes, of the structure. This member must be initialized to the size, in bytes, of the DCB structure.
        DCB.BaudRate = 9600         'The baud rate at which the communications device operates. This member can be an actual baud rate value, or one of the following constants:
        ' &H1011 sets bit 0 (binary mode), the two-bit DTR field at bits 4-5 to 1 and the two-bit
        ' RTS field at bits 12-13 to 1. DTR and RTS are therefore held on, while CTS, DSR and
        ' XON/XOFF handshaking all stay off.
        DCB.fBitFields = &H1011     'DCB properties as follows: 4113
        'fBinary position 1; 1h
        'fParity position 2; 0h
        'fOutxCtsFlow = 0; 0h
        'fOutxDsrFlow = 0; 0h
        'fDtrControl position 5 (0 & 1 => 3 B); 10h
        'fDsrSensitivity 0; 0h
        'fTXContinueOnXoff = 0; 0h
        'fOutX = 0; 0h
        'fInX = 0; 0h
        'fErrorChar = 0; 0h
        'fNull = 0; 0h
        'fRtsControl position 12 (0 & 1 => 1 A); 1000h
        'fAbortOnError = 0; 0h
        'fDummy2 = 0; 0h
        DCB.wReserved = 0
        ' XonLim and XoffLim only matter when a flow-control mode is enabled, and fBitFields
        ' leaves every one off, so these values do not shape traffic here.
        DCB.XonLim = 2048
        DCB.XoffLim = 512
        DCB.ByteSize = 8
        ' The line runs 9600 8N1.
        DCB.Parity = NOPARITY
        DCB.StopBits = ONESTOPBIT
        ' DC1 and DC3 are the usual XON and XOFF codes; with fOutX and fInX clear they are never
        ' sent or acted on.
        DCB.XonChar = &H11
        DCB.XoffChar = &H13
        DCB.ErrorChar = 0
        DCB.EofChar = 0
        DCB.EvtChar = 0
        DCB.wReserved1 = 0
        Dim lpOverlapped As Structures.OVERLAPPED
        ' Nothing set above reaches the port until this call applies the whole structure at once.
        SetCommState(handlenumber, DCB)


        'setting timeouts
        COMMTIMEOUTS.ReadIntervalTimeout = 0
        ' With the interval and multiplier at 0, a ReadFile returns when the requested count
        ' arrives or 5000 ms after it began, whichever comes first. The zero write fields mean
        ' writes have no total timeout.
        COMMTIMEOUTS.ReadTotalTimeoutConstant = 5000
        COMMTIMEOUTS.ReadTotalTimeoutMultiplier = 0
        COMMTIMEOUTS.WriteTotalTimeoutConstant = 0
        COMMTIMEOUTS.WriteTotalTimeoutMultiplier = 0

        SetCommTimeouts(handlenumber, COMMTIMEOUTS)

        ' The three-slot array is replaced at once by the two bytes of "aa", so the buffer is two
        ' bytes long. Any slot a timed-out read leaves unfilled still holds 'a', which the
        ' converter turns into "a" in the output.
        ReDim antwort_bytes(0 To 2)
        antwort_bytes = Windows1252.GetBytes("aa")

        ' The three '+' go out back to back with no CR, so the modem sees the bare escape sequence
        ' that switches it from data to command mode. WriteFile waits until the port has taken
        ' each one; TransmitCommChar fails while the byte before is still unsent.
        WriteFile(handlenumber, {Asc("+")}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {Asc("+")}, 1, 0, IntPtr.Zero)
        WriteFile(handlenumber, {Asc("+")}, 1, 0, IntPtr.Zero)


        ' Waits up to 5 seconds for two reply bytes; if none come, both slots keep 'a' and "aa" is
        ' appended below.
        ReadFile(handlenumber, antwort_bytes, 2, 0, lpOverlapped)


        'Writing screen-text-buffers:
        transmitted_string = transmitted_string + Ascii_string_converter(antwort_bytes(0))
        transmitted_string = transmitted_string + Ascii_string_converter(antwort_bytes(1))

    End Function

    ''' <summary>
    ''' Uses the same port setup as the escape function, then sends each command character and reads
    ''' one byte after it, so an echoed character lands in transmitted_string with a leading space.
    ''' </summary>
    Public Function function_hang_up(ByRef transmitted_string As String)
        Dim antwort_bytes() As Byte
        Dim COMMTIMEOUTS As Structures.COMMTIMEOUTS
        Dim DCB As Structures.DCB


        Dim Windows1252 As System.Text.Encoding
        Windows1252 = System.Text.Encoding.GetEncoding(1252)
        uartvalues_area = Windows1252.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")
        dataloggervalues_area = Windows1252.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")

        GetCommState(handlenumber, DCB)
        DCB.DCBlength = 28          'The length, in bytes, of the structure. This member must be initialized to the size, in bytes, of the DCB structure.
        DCB.BaudRate = 9600         'The baud rate at which the communications device operates. This member can be an actual baud rate value, or one of the following constants:
        DCB.fBitFields = &H1011     'DCB properties as follows: 4113
        'fBinary position 1; 1h
        'fParity position 2; 0h
        'fOutxCtsFlow = 0; 0h
        'fOutxDsrFlow = 0; 0h
        'fDtrControl position 5 (0 & 1 => 3 B); 10h
        'fDsrSensitivity 0; 0h
        'fTXContinueOnXoff = 0; 0h
        'fOutX = 0; 0h
        'fInX = 0; 0h
        'fErrorChar = 0; 0h
        'fNull = 0; 0h
        'fRtsControl position 12 (0 & 1 => 1 A); 1000h
        'fAbortOnError = 0; 0h
        'fDummy2 = 0; 0h
        DCB.wReserved = 0
        DCB.XonLim = 2048
        DCB.XoffLim = 512
        DCB.ByteSize = 8
        DCB.Parity = NOPARITY
        DCB.StopBits = ONESTOPBIT
        DCB.XonChar = &H11
        DCB.XoffChar = &H13
        DCB.ErrorChar = 0
        DCB.EofChar = 0
        DCB.EvtChar = 0
        DCB.wReserved1 = 0
        Dim lpOverlapped As Structures.OVERLAPPED
        SetCommState(handlenumber, DCB)


        'setting timeouts
        COMMTIMEOUTS.ReadIntervalTimeout = 0
        COMMTIMEOUTS.ReadTotalTimeoutConstant = 5000
        COMMTIMEOUTS.ReadTotalTimeoutMultiplier = 0
        COMMTIMEOUTS.WriteTotalTimeoutConstant = 0
        COMMTIMEOUTS.WriteTotalTimeoutMultiplier = 0

        SetCommTimeouts(handlenumber, COMMTIMEOUTS)

        ReDim antwort_bytes(0 To 2)
        antwort_bytes = Windows1252.GetBytes("aa")

        ' If the modem echoes, this appends " A". With no echo, the read waits the full 5 seconds
        ' and appends whatever is still in slot 0, so each silent step can cost up to 5 s.
        TransmitCommChar(handlenumber, Asc("A"))
        ReadFile(handlenumber, antwort_bytes, 1, 0, lpOverlapped)
        transmitted_string = transmitted_string + " " + Ascii_string_converter(antwort_bytes(0))

        TransmitCommChar(handlenumber, Asc("T"))
        ReadFile(handlenumber, antwort_bytes, 1, 0, lpOverlapped)
        transmitted_string = transmitted_string + " " + Ascii_string_converter(antwort_bytes(0))

        TransmitCommChar(handlenumber, Asc("H"))
        ReadFile(handlenumber, antwort_bytes, 1, 0, lpOverlapped)
        transmitted_string = transmitted_string + " " + Ascii_string_converter(antwort_bytes(0))

        TransmitCommChar(handlenumber, Asc("0"))
        ReadFile(handlenumber, antwort_bytes, 1, 0, lpOverlapped)
        transmitted_string = transmitted_string + " " + Ascii_string_converter(antwort_bytes(0))

        ' &HD is the carriage return that ends the command line. Two bytes are then read: slot 0
        ' is appended after a space (a CR shows as "<"), and slot 1 is appended directly after it.
        TransmitCommChar(handlenumber, &HD)
        ReadFile(handlenumber, antwort_bytes, 2, 0, lpOverlapped)
        transmitted_string = transmitted_string + " " + Ascii_string_converter(antwort_bytes(0))


        'Writing screen-text-buffers:
        transmitted_string = transmitted_string + Ascii_string_converter(antwort_bytes(1))

    End Function

    ''' <summary>
    ''' Releases the shared handle and stores CloseHandle's result in close_boolean. Both modem
    ''' functions use handlenumber, so calling them after this needs the port reopened first.
    ''' </summary>
    Public Function function_Comport_close()
        close_boolean = CloseHandle(handlenumber)
    End Function

    ''' <summary>
    ''' Maps a byte to a one-character string for the display text. CR becomes "&lt;"; space,
    ''' digits, letters and &amp; = / + - map to themselves. Any other byte, such as LF (10), leaves
    ''' converted_string unset, so Nothing is returned, which VB string concatenation treats as
    ''' empty.
    ''' </summary>
    Public Function Ascii_string_converter(ByVal asciizahl As Byte) As String
        Dim converted_string As String
        If asciizahl = 13 Then converted_string = "<"
        If asciizahl = 32 Then converted_string = " "
        If asciizahl = 38 Then converted_string = "&"
        If asciizahl = 61 Then converted_string = "="
        If asciizahl = 47 Then converted_string = "/"
        If asciizahl = 43 Then converted_string = "+"
        If asciizahl = 45 Then converted_string = "-"
        If asciizahl = 48 Then converted_string = "0"
        If asciizahl = 49 Then converted_string = "1"
        If asciizahl = 50 Then converted_string = "2"
        If asciizahl = 51 Then converted_string = "3"
        If asciizahl = 52 Then converted_string = "4"
        If asciizahl = 53 Then converted_string = "5"
        If asciizahl = 54 Then converted_string = "6"
        If asciizahl = 55 Then converted_string = "7"
        If asciizahl = 56 Then converted_string = "8"
        If asciizahl = 57 Then converted_string = "9"
        If asciizahl = 65 Then converted_string = "A"
        If asciizahl = 66 Then converted_string = "B"
        If asciizahl = 67 Then converted_string = "C"
        If asciizahl = 68 Then converted_string = "D"
        If asciizahl = 69 Then converted_string = "E"
        If asciizahl = 70 Then converted_string = "F"
        If asciizahl = 71 Then converted_string = "G"
        If asciizahl = 72 Then converted_string = "H"
        If asciizahl = 73 Then converted_string = "I"
        If asciizahl = 74 Then converted_string = "J"
        If asciizahl = 75 Then converted_string = "K"
        If asciizahl = 76 Then converted_string = "L"
        If asciizahl = 77 Then converted_string = "M"
        If asciizahl = 78 Then converted_string = "N"
        If asciizahl = 79 Then converted_string = "O"
        If asciizahl = 80 Then converted_string = "P"
        If asciizahl = 81 Then converted_string = "Q"
        If asciizahl = 82 Then converted_string = "R"
        If asciizahl = 83 Then converted_string = "S"
        If asciizahl = 84 Then converted_string = "T"
        If asciizahl = 85 Then converted_string = "U"
        If asciizahl = 86 Then converted_string = "V"
        If asciizahl = 87 Then converted_string = "W"
        If asciizahl = 88 Then converted_string = "X"
        If asciizahl = 89 Then converted_string = "Y"
        If asciizahl = 90 Then converted_string = "Z"
        If asciizahl = 97 Then converted_string = "a"
        If asciizahl = 98 Then converted_string = "b"
        If asciizahl = 99 Then converted_string = "c"
        If asciizahl = 100 Then converted_string = "d"
        If asciizahl = 101 Then converted_string = "e"
        If asciizahl = 102 Then converted_string = "f"
        If asciizahl = 103 Then converted_string = "g"
        If asciizahl = 104 Then converted_string = "h"
        If asciizahl = 105 Then converted_string = "i"
        If asciizahl = 106 Then converted_string = "j"
        If asciizahl = 107 Then converted_string = "k"
        If asciizahl = 108 Then converted_string = "l"
        If asciizahl = 109 Then converted_string = "m"
        If asciizahl = 110 Then converted_string = "n"
        If asciizahl = 111 Then converted_string = "o"
        If asciizahl = 112 Then converted_string = "p"
        If asciizahl = 113 Then converted_string = "q"
        If asciizahl = 114 Then converted_string = "r"
        If asciizahl = 115 Then converted_string = "s"
        If asciizahl = 116 Then converted_string = "t"
        If asciizahl = 117 Then converted_string = "u"
        If asciizahl = 118 Then converted_string = "v"
        If asciizahl = 119 Then converted_string = "w"
        If asciizahl = 120 Then converted_string = "x"
        If asciizahl = 121 Then converted_string = "y"
        If asciizahl = 122 Then converted_string = "z"
        Return converted_string
    End Function

End Module
