' Talks to serial devices through kernel32 calls: one path dials a modem and one reads out a
' controller. Modem_communicaton opens the port into the shared handle
' Structures.handlenumber_modem, configures it, sends a dial command byte by byte and returns the
' reply as a string of decimal byte values. Modem_communicaton_nur_einlesen reads more from that
' same handle and modem_port_schliessen closes it, so both depend on Modem_communicaton having run
' first. read_cx opens its own handle and passes it to read_cx_modem_comPort, which fills the
' shared byte areas in Structures and sets Structures.neuer_Regler. Each reply buffer is first
' filled with the letter a, so any byte the device did not overwrite keeps that filler value.
Imports System.IO.Ports
Imports System.Text
Imports System.Runtime.InteropServices
Module Interface_Modem


    ''' <summary>
    ''' Declare Auto selects the ANSI or Unicode export for the platform. On failure the returned
    ''' handle is not tested here; callers find out only when a later call on the handle fails.
    ''' </summary>
    Declare Auto Function CreateFile Lib "kernel32.dll" (ByVal lpFileName As String, _
   ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, _
   ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr

    ''' <summary>
    ''' The DCB is passed ByRef so the native call can read or fill the caller's structure in place.
    ''' Structures.DCB must match the native layout, whose size the callers put in DCBlength.
    ''' </summary>
    Declare Auto Function GetCommState Lib "kernel32.dll" (ByVal nCid As IntPtr, ByRef lpDCB As Structures.DCB) As Boolean

    Declare Auto Function SetCommState Lib "kernel32.dll" (ByVal nCid As IntPtr, ByRef lpDCB As Structures.DCB) As Boolean

    ''' <summary>
    ''' Declared but not called in this module. Only SetCommTimeouts is used.
    ''' </summary>
    Declare Auto Function GetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, ByRef lpCommTimeouts As Structures.COMMTIMEOUTS) As Boolean

    Declare Auto Function SetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, ByRef lpCommTimeouts As Structures.COMMTIMEOUTS) As Boolean

    Declare Auto Function WriteFile Lib "kernel32.dll" (ByVal hFile As IntPtr, ByVal lpBuffer As Byte(), ByVal nNumberOfBytesToWrite As Int32, ByRef lpNumberOfBytesWritten As Int32, ByVal lpOverlapped As IntPtr) As Boolean

    ''' <summary>
    ''' The OVERLAPPED argument is ByRef. Callers pass either a local structure or Nothing, and
    ''' Nothing becomes a zeroed temporary structure.
    ''' </summary>
    Declare Auto Function ReadFile Lib "kernel32.dll" (ByVal hFile As IntPtr, ByVal lpBuffer As Byte(), ByVal nNumberOfBytesToRead As Int32, ByRef lpNumberOfBytesRead As Int32, ByRef lpOverlapped As Structures.OVERLAPPED) As Boolean

    Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean

    ''' <summary>
    ''' Puts one byte ahead of any pending output. A nonzero return means success, but callers here
    ''' ignore it.
    ''' </summary>
    Declare Function TransmitCommChar Lib "kernel32.dll" Alias "TransmitCommChar" (ByVal nCid As IntPtr, ByVal zeichen As Byte) As Integer

    ''' <summary>
    ''' Reads a follow-up reply on the handle Modem_communicaton left open, with the 1000 ms read
    ''' timeout set there still in force. It takes up to 67 bytes but builds the result from bytes 0
    ''' to 59 only.
    ''' </summary>
    Public Function Modem_communicaton_nur_einlesen(ByRef Antwortstring As String)
        Dim Bytereader(200) As Byte
        Dim Windows1252 As Text.Encoding = System.Text.Encoding.GetEncoding(1252)
        ' Replaces the 201-byte array with the filler's bytes, so the buffer's real size is the
        ' filler length. Slots that no received byte reaches read back as 97, the code for the
        ' letter a.
        Bytereader = Windows1252.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")

        Dim overl As Structures.OVERLAPPED
        ' The literal 0 for the bytes-read argument is copied into a temporary, so the count
        ' cannot be seen afterwards.
        ReadFile(Structures.handlenumber_modem, Bytereader, 67, 0, overl)

        ' Concatenating Byte values with & joins their decimal text with no separators. For
        ' example, received bytes 79 and 75 followed by filler give "797597…", so callers must
        ' parse digits rather than characters.
        Antwortstring = Bytereader(0) & Bytereader(1) & Bytereader(2) & Bytereader(3) & Bytereader(4) & Bytereader(5) & Bytereader(6) & Bytereader(7) & Bytereader(8) & Bytereader(9) & Bytereader(10) & Bytereader(11) & Bytereader(12) & Bytereader(13) & Bytereader(14) & Bytereader(15) & Bytereader(16) & Bytereader(17) & Bytereader(18) & Bytereader(19) & Bytereader(20) & Bytereader(21) & Bytereader(22) & Bytereader(23) & Bytereader(24) & Bytereader(25) & Bytereader(26) & Bytereader(27) & Bytereader(28) & Bytereader(29) & Bytereader(30) & Bytereader(31) & Bytereader(32) & Bytereader(33) & Bytereader(34) & Bytereader(35) & Bytereader(36) & Bytereader(37) & Bytereader(38) & Bytereader(39) & Bytereader(40) & Bytereader(41) & Bytereader(42) & Bytereader(43) & Bytereader(44) & Bytereader(45) & Bytereader(46) & Bytereader(47) & Bytereader(48) & Bytereader(49) & Bytereader(50) & Bytereader(51) & Bytereader(52) & Bytereader(53) & Bytereader(54) & Bytereader(55) & Bytereader(56) & Bytereader(57) & Bytereader(58) & Bytereader(59)
    End Function

    ''' <summary>
    ''' Dials through the modem, building the command as ATD, then sendstring, then a carriage
    ''' return, and stores the raw reply in Antwortstring. The declared Integer result is never
    ''' assigned, so it is always 0, and success or failure shows only in mistake. The handle is
    ''' left open in Structures.handlenumber_modem for the later read and close calls.
    ''' </summary>
    Public Function Modem_communicaton(ByVal comportname As String, ByVal sendstring As String, ByRef Antwortstring As String, ByRef mistake As Integer) As Integer
        ' mistake becomes 1 when the port cannot be opened or set up, and stays 0 otherwise.
        mistake = 0
        Dim asciizeichen As Integer

        Dim i As Integer

        Dim Windows1252 As Text.Encoding = System.Text.Encoding.GetEncoding(1252)

        ' Share mode 0 opens the port exclusively, and &H80 means no overlapped flag, so ReadFile
        ' blocks.
        ' Ports above COM9 need the "\\.\COM10" name form.
        Structures.handlenumber_modem = CreateFile(comportname, GENERIC_READ Or GENERIC_WRITE, 0, _
                           IntPtr.Zero, OPEN_EXISTING, &H80, IntPtr.Zero)

        Dim dcb_setting As Structures.DCB
        ' 28 is the byte size of the native DCB structure, which SetCommState checks against its
        ' own layout.
        dcb_setting.DCBlength = 28
        dcb_setting.BaudRate = 9600

        ' The DCB bit-field layout reads as follows: bit 0 sets binary mode, bits 4 to 5 equal to
        ' 1 turn DTR on, and bits 12 to 13 equal to 1 turn RTS on. No CTS, DSR or XON/XOFF
        ' handshaking bit is set.
        dcb_setting.fBitFields = &H1011
        dcb_setting.wReserved = 0
        ' XonLim and XoffLim, like XonChar and XoffChar below, only take effect when XON/XOFF flow
        ' control is on, and the bit fields above leave it off.
        dcb_setting.XonLim = &H800
        dcb_setting.XoffLim = &H200
        dcb_setting.ByteSize = 8
        ' With ByteSize 8, no parity and one stop bit, the line runs at 9600 8N1.
        dcb_setting.Parity = NOPARITY
        dcb_setting.StopBits = ONESTOPBIT
        ' 11 hex and 13 hex are the usual DC1 and DC3 XON and XOFF codes.
        dcb_setting.XonChar = &H11
        dcb_setting.XoffChar = &H13
        dcb_setting.ErrorChar = 0
        dcb_setting.EofChar = 0
        dcb_setting.EvtChar = 0
        dcb_setting.wReserved1 = 0
        ' The DCB is built from scratch rather than read with GetCommState, so every field here
        ' replaces the driver's current setting. It fails on the invalid handle CreateFile gives
        ' for an absent or busy port, and when the port refuses the settings.
        If Not SetCommState(Structures.handlenumber_modem, dcb_setting) Then
            ' The function exits with the handle still stored in Structures.handlenumber_modem.
            ' Nothing is written to the port and Antwortstring is left as the caller passed it.
            mistake = 1
            Exit Function
        End If

        ' Interval and multiplier set to 0 with a constant of 1000 makes each ReadFile wait at
        ' most one second in total. Write timeouts of 0 mean a WriteFile blocks until its byte has
        ' gone out.
        Dim cmsettings As Structures.COMMTIMEOUTS
        cmsettings.ReadIntervalTimeout = 0
        cmsettings.ReadTotalTimeoutMultiplier = 0
        cmsettings.ReadTotalTimeoutConstant = 1000
        cmsettings.WriteTotalTimeoutMultiplier = 0
        cmsettings.WriteTotalTimeoutConstant = 0
        ' The result is not checked, so if this call fails the driver's previous timeouts stay in
        ' effect.
        SetCommTimeouts(Structures.handlenumber_modem, cmsettings)
        ' The fields are zeroed explicitly, and this structure is passed by reference to the
        ' ReadFile below.
        Dim overl As Structures.OVERLAPPED
        overl.Internal = 0
        overl.InternalHigh = 0
        overl.offset = 0
        overl.OffsetHigh = 0
        overl.hEvent = 0
        ' With an empty sendstring the loop runs no times, and the modem receives ATD followed
        ' directly by the carriage return.
        Dim Laengestring As Integer = sendstring.Length
        i = 0
        ' The ASCII codes 65, 84, 68 send "ATD", so sendstring should hold only the number and
        ' dial modifiers, not the AT prefix. Each byte goes out with WriteFile, which waits until
        ' the port has taken it; TransmitCommChar fails while the byte before is still unsent.
        WriteFile(Structures.handlenumber_modem, {65}, 1, 0, IntPtr.Zero)
        WriteFile(Structures.handlenumber_modem, {84}, 1, 0, IntPtr.Zero)
        WriteFile(Structures.handlenumber_modem, {68}, 1, 0, IntPtr.Zero)

        While i <> Laengestring
            ' Each Char is converted to a one-character String for the lookup. A character not in
            ' String_ascii_wandler's list yields Nothing, which becomes 0 here, so byte 0 is sent
            ' in its place.
            asciizeichen = String_ascii_wandler(sendstring.Chars(i))

            ' The array literal takes the Byte() type of the parameter, so the Integer is narrowed
            ' to one byte.
            WriteFile(Structures.handlenumber_modem, {asciizeichen}, 1, 0, IntPtr.Zero)

            ' Debug.WriteLine is compiled only into debug builds, so these traces cost nothing in
            ' release builds.
            System.Diagnostics.Debug.WriteLine("n= " & i & " Asciizeichen: " & asciizeichen)

            i = i + 1
        End While
        ' Carriage return 13 ends the command line, and a Hayes-style modem executes the command
        ' only once it receives this byte.
        WriteFile(Structures.handlenumber_modem, {13}, 1, 0, IntPtr.Zero)

        Dim Antwortbuffer(200) As Byte
        ' This reset to filler makes received bytes, non-97 values aside, stand out from untouched
        ' slots in the debug output below.
        Antwortbuffer = Windows1252.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")


        ' The read returns when 87 bytes have arrived or after the 1000 ms set above. The
        ' bytes-read count is discarded, so stale filler bytes cannot be told apart from
        ' received ones.
        ReadFile(Structures.handlenumber_modem, Antwortbuffer, 87, 0, overl)
        System.Diagnostics.Debug.WriteLine("  ")
        ' Only the first 13 bytes are traced, which is enough to see the start of a short result
        ' code.
        System.Diagnostics.Debug.WriteLine("Modemantwort (0): " & Antwortbuffer(0))
        System.Diagnostics.Debug.WriteLine("Modemantwort (1): " & Antwortbuffer(1))
        System.Diagnostics.Debug.WriteLine("Modemantwort (2): " & Antwortbuffer(2))
        System.Diagnostics.Debug.WriteLine("Modemantwort (3): " & Antwortbuffer(3))
        System.Diagnostics.Debug.WriteLine("Modemantwort (4): " & Antwortbuffer(4))
        System.Diagnostics.Debug.WriteLine("Modemantwort (5): " & Antwortbuffer(5))
        System.Diagnostics.Debug.WriteLine("Modemantwort (6): " & Antwortbuffer(6))
        System.Diagnostics.Debug.WriteLine("Modemantwort (7): " & Antwortbuffer(7))
        System.Diagnostics.Debug.WriteLine("Modemantwort (8): " & Antwortbuffer(8))
        System.Diagnostics.Debug.WriteLine("Modemantwort (9): " & Antwortbuffer(9))
        System.Diagnostics.Debug.WriteLine("Modemantwort (10): " & Antwortbuffer(10))
        System.Diagnostics.Debug.WriteLine("Modemantwort (11): " & Antwortbuffer(11))
        System.Diagnostics.Debug.WriteLine("Modemantwort (12): " & Antwortbuffer(12))
        ' The result is built from bytes 0 to 79 of the up to 87 that were read. For example, a
        ' reply of CR LF O K gives "13107975" followed by "97" for each filler slot after it.
        Antwortstring = Antwortbuffer(0) & Antwortbuffer(1) & Antwortbuffer(2) & Antwortbuffer(3) & Antwortbuffer(4) & Antwortbuffer(5) & Antwortbuffer(6) & Antwortbuffer(7) & Antwortbuffer(8) & Antwortbuffer(9) & Antwortbuffer(10) & Antwortbuffer(11) & Antwortbuffer(12) & Antwortbuffer(13) & Antwortbuffer(14) & Antwortbuffer(15) & Antwortbuffer(16) & Antwortbuffer(17) & Antwortbuffer(18) & Antwortbuffer(19) & Antwortbuffer(20) & Antwortbuffer(21) & Antwortbuffer(22) & Antwortbuffer(23) & Antwortbuffer(24) & Antwortbuffer(25) & Antwortbuffer(26) & Antwortbuffer(27) & Antwortbuffer(28) & Antwortbuffer(29) & Antwortbuffer(30) & Antwortbuffer(31) & Antwortbuffer(32) & Antwortbuffer(33) & Antwortbuffer(34) & Antwortbuffer(35) & Antwortbuffer(36) & Antwortbuffer(37) & Antwortbuffer(38) & Antwortbuffer(39) & Antwortbuffer(40) & Antwortbuffer(41) & Antwortbuffer(42) & Antwortbuffer(43) & Antwortbuffer(44) & Antwortbuffer(45) & Antwortbuffer(46) & Antwortbuffer(47) & Antwortbuffer(48) & Antwortbuffer(49) & Antwortbuffer(50) & Antwortbuffer(51) & Antwortbuffer(52) & Antwortbuffer(53) & Antwortbuffer(54) & Antwortbuffer(55) & Antwortbuffer(56) & Antwortbuffer(57) & Antwortbuffer(58) & Antwortbuffer(59) & Antwortbuffer(60) & Antwortbuffer(61) & Antwortbuffer(62) & Antwortbuffer(63) & Antwortbuffer(64) & Antwortbuffer(65) & Antwortbuffer(66) & Antwortbuffer(67) & Antwortbuffer(68) & Antwortbuffer(69) & Antwortbuffer(70) & Antwortbuffer(71) & Antwortbuffer(72) & Antwortbuffer(73) & Antwortbuffer(74) & Antwortbuffer(75) & Antwortbuffer(76) & Antwortbuffer(77) & Antwortbuffer(78) & Antwortbuffer(79)


    End Function


    ''' <summary>
    ''' Closes the shared modem handle but does not clear Structures.handlenumber_modem, so reading
    ''' after this call uses a closed handle.
    ''' </summary>
    Public Function modem_port_schliessen()
        CloseHandle(Structures.handlenumber_modem)
    End Function


    ''' <summary>
    ''' Maps one character to its character code for the listed letters, digits and dial symbols.
    ''' Each If is evaluated in turn with case-sensitive comparison. For any other input, including
    ''' an empty string, no branch assigns a value and the untyped function returns Nothing.
    ''' </summary>
    Public Function String_ascii_wandler(ByVal Stringzeichen As String)
        If Stringzeichen = "A" Then
            String_ascii_wandler = Asc("A")
        End If
        If Stringzeichen = "B" Then
            String_ascii_wandler = Asc("B")
        End If
        If Stringzeichen = "C" Then
            String_ascii_wandler = Asc("C")
        End If
        If Stringzeichen = "D" Then
            String_ascii_wandler = Asc("D")
        End If
        If Stringzeichen = "E" Then
            String_ascii_wandler = Asc("E")
        End If
        If Stringzeichen = "F" Then
            String_ascii_wandler = Asc("F")
        End If
        If Stringzeichen = "G" Then
            String_ascii_wandler = Asc("G")
        End If
        If Stringzeichen = "H" Then
            String_ascii_wandler = Asc("H")
        End If
        If Stringzeichen = "I" Then
            String_ascii_wandler = Asc("I")
        End If
        If Stringzeichen = "J" Then
            String_ascii_wandler = Asc("J")
        End If
        If Stringzeichen = "K" Then
            String_ascii_wandler = Asc("K")
        End If
        If Stringzeichen = "L" Then
            String_ascii_wandler = Asc("L")
        End If
        If Stringzeichen = "M" Then
            String_ascii_wandler = Asc("M")
        End If
        If Stringzeichen = "N" Then
            String_ascii_wandler = Asc("N")
        End If
        If Stringzeichen = "O" Then
            String_ascii_wandler = Asc("O")
        End If
        If Stringzeichen = "P" Then
            String_ascii_wandler = Asc("P")
        End If
        If Stringzeichen = "Q" Then
            String_ascii_wandler = Asc("Q")
        End If
        If Stringzeichen = "R" Then
            String_ascii_wandler = Asc("R")
        End If
        If Stringzeichen = "S" Then
            String_ascii_wandler = Asc("S")
        End If
        If Stringzeichen = "T" Then
            String_ascii_wandler = Asc("T")
        End If
        If Stringzeichen = "U" Then
            String_ascii_wandler = Asc("U")
        End If
        If Stringzeichen = "V" Then
            String_ascii_wandler = Asc("V")
        End If
        If Stringzeichen = "W" Then
            String_ascii_wandler = Asc("W")
        End If
        If Stringzeichen = "X" Then
            String_ascii_wandler = Asc("X")
        End If
        If Stringzeichen = "Y" Then
            String_ascii_wandler = Asc("Y")
        End If
        If Stringzeichen = "Z" Then
            String_ascii_wandler = Asc("Z")
        End If
        If Stringzeichen = "a" Then
            String_ascii_wandler = Asc("a")
        End If
        If Stringzeichen = "b" Then
            String_ascii_wandler = Asc("b")
        End If
        If Stringzeichen = "c" Then
            String_ascii_wandler = Asc("c")
        End If
        If Stringzeichen = "d" Then
            String_ascii_wandler = Asc("d")
        End If
        If Stringzeichen = "e" Then
            String_ascii_wandler = Asc("e")
        End If
        If Stringzeichen = "f" Then
            String_ascii_wandler = Asc("f")
        End If
        If Stringzeichen = "g" Then
            String_ascii_wandler = Asc("g")
        End If
        If Stringzeichen = "h" Then
            String_ascii_wandler = Asc("h")
        End If
        If Stringzeichen = "i" Then
            String_ascii_wandler = Asc("i")
        End If
        If Stringzeichen = "j" Then
            String_ascii_wandler = Asc("j")
        End If
        If Stringzeichen = "k" Then
            String_ascii_wandler = Asc("k")
        End If
        If Stringzeichen = "l" Then
            String_ascii_wandler = Asc("l")
        End If
        If Stringzeichen = "m" Then
            String_ascii_wandler = Asc("m")
        End If
        If Stringzeichen = "n" Then
            String_ascii_wandler = Asc("n")
        End If
        If Stringzeichen = "o" Then
            String_ascii_wandler = Asc("o")
        End If
        If Stringzeichen = "p" Then
            String_ascii_wandler = Asc("p")
        End If
        If Stringzeichen = "q" Then
            String_ascii_wandler = Asc("q")
        End If
        If Stringzeichen = "r" Then
            String_ascii_wandler = Asc("r")
        End If
        If Stringzeichen = "s" Then
            String_ascii_wandler = Asc("s")
        End If
        If Stringzeichen = "t" Then
            String_ascii_wandler = Asc("t")
        End If
        If Stringzeichen = "u" Then
            String_ascii_wandler = Asc("u")
        End If
        If Stringzeichen = "v" Then
            String_ascii_wandler = Asc("v")
        End If
        If Stringzeichen = "w" Then
            String_ascii_wandler = Asc("w")
        End If
        If Stringzeichen = "x" Then
            String_ascii_wandler = Asc("x")
        End If
        If Stringzeichen = "y" Then
            String_ascii_wandler = Asc("y")
        End If
        If Stringzeichen = "z" Then
            String_ascii_wandler = Asc("z")
        End If
        If Stringzeichen = "0" Then
            String_ascii_wandler = Asc("0")
        End If
        If Stringzeichen = "1" Then
            String_ascii_wandler = Asc("1")
        End If
        If Stringzeichen = "2" Then
            String_ascii_wandler = Asc("2")
        End If
        If Stringzeichen = "3" Then
            String_ascii_wandler = Asc("3")
        End If
        If Stringzeichen = "4" Then
            String_ascii_wandler = Asc("4")
        End If
        If Stringzeichen = "5" Then
            String_ascii_wandler = Asc("5")
        End If
        If Stringzeichen = "6" Then
            String_ascii_wandler = Asc("6")
        End If
        If Stringzeichen = "7" Then
            String_ascii_wandler = Asc("7")
        End If
        If Stringzeichen = "8" Then
            String_ascii_wandler = Asc("8")
        End If
        If Stringzeichen = "9" Then
            String_ascii_wandler = Asc("9")
        End If
        If Stringzeichen = "+" Then
            String_ascii_wandler = Asc("+")
        End If
        If Stringzeichen = "-" Then
            String_ascii_wandler = Asc("-")
        End If
        If Stringzeichen = "#" Then
            String_ascii_wandler = Asc("#")
        End If
        If Stringzeichen = "!" Then
            String_ascii_wandler = Asc("!")
        End If
        If Stringzeichen = "%" Then
            String_ascii_wandler = Asc("%")
        End If
        If Stringzeichen = "&" Then
            String_ascii_wandler = Asc("&")
        End If
        If Stringzeichen = "$" Then
            String_ascii_wandler = Asc("$")
        End If
        If Stringzeichen = " " Then
            String_ascii_wandler = Asc(" ")
        End If
        If Stringzeichen = "/" Then
            String_ascii_wandler = Asc("/")
        End If
        If Stringzeichen = ";" Then
            String_ascii_wandler = Asc(";")
        End If
        If Stringzeichen = "=" Then
            String_ascii_wandler = Asc("=")
        End If
        If Stringzeichen = "@" Then
            String_ascii_wandler = Asc("@")
        End If
        If Stringzeichen = "," Then
            String_ascii_wandler = Asc(",")
        End If
        If Stringzeichen = "?" Then
            String_ascii_wandler = Asc("?")
        End If

    End Function

    ''' <summary>
    ''' Runs the request and reply exchange on a port that is already open and configured. It first
    ''' sends "!" and reads up to 770 bytes into Structures.dataloggervalues_area. It then sends a
    ''' space, and byte 55 of that first block decides whether the second block is 63 or 79 bytes
    ''' long. The handle is neither opened nor closed here.
    ''' </summary>
    Public Function read_cx_modem_comPort(ByVal handlenumber As IntPtr)


        Dim Windows1252 As Text.Encoding = System.Text.Encoding.GetEncoding(1252)
        ' Both shared areas are refilled with filler on every call, so values from an earlier
        ' readout never survive into this one. Each filler must be at least as long as the largest
        ' read into that area.
        Structures.uartvalues_area = Windows1252.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")
        Structures.dataloggervalues_area = Windows1252.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")

        TransmitCommChar(handlenumber, Asc("!"))

        ' Like every read here, this waits at most for the port's read timeout, 1000 ms when
        ' called from read_cx, and a short reply leaves filler in the rest of the area.
        ReadFile(handlenumber, Structures.dataloggervalues_area, 770, 0, Nothing)
        TransmitCommChar(handlenumber, Asc(" "))
        ' An F at index 55 selects the 63-byte reply and marks the device as not new. A shorter
        ' first block leaves a filler value of 97 there, which takes the 79-byte branch and sets
        ' neuer_Regler to True.
        If Structures.dataloggervalues_area(55) = Asc("F"c) Then
            ReadFile(handlenumber, Structures.uartvalues_area, 63, 0, Nothing)
            Structures.neuer_Regler = False

        Else
            ReadFile(handlenumber, Structures.uartvalues_area, 79, 0, Nothing)
            Structures.neuer_Regler = True
        End If
    End Function

    ''' <summary>
    ''' Reads the controller over the cable: opens comportname, sets 9600 8N1 and a 1000 ms read
    ''' timeout as the port search does, runs the same exchange as read_cx_modem_comPort and closes
    ''' the handle again, so command_cx can open the port right after.
    ''' </summary>
    Public Function read_cx(ByVal comportname As String)
        ' Unlike Modem_communicaton, this keeps the handle local and does not touch
        ' Structures.handlenumber_modem.
        Dim handle As IntPtr = CreateFile(comportname, GENERIC_READ Or GENERIC_WRITE, 0, IntPtr.Zero, OPEN_EXISTING, &H80, IntPtr.Zero)

        Dim dcb_setting As Structures.DCB
        ' The current settings are read first, so fields not set below, such as ErrorChar, EofChar
        ' and EvtChar, keep the driver's values. fBitFields is still replaced as a whole.
        GetCommState(handle, dcb_setting)
        dcb_setting.DCBlength = 28
        dcb_setting.BaudRate = 9600
        dcb_setting.fBitFields = &H1011
        dcb_setting.XonLim = &H800
        dcb_setting.XoffLim = &H200
        dcb_setting.ByteSize = 8
        dcb_setting.Parity = NOPARITY
        dcb_setting.StopBits = ONESTOPBIT
        dcb_setting.XonChar = &H11
        dcb_setting.XoffChar = &H13
        SetCommState(handle, dcb_setting)

        Dim cmsettings As Structures.COMMTIMEOUTS
        ' A local structure starts zeroed, so the other timeout fields stay 0. The result matches
        ' Modem_communicaton: a one-second total read limit and no write timeout.
        cmsettings.ReadTotalTimeoutConstant = 1000
        SetCommTimeouts(handle, cmsettings)

        ' Its results arrive only through the Structures areas and neuer_Regler. The function's
        ' own return value is not used.
        read_cx_modem_comPort(handle)
        CloseHandle(handle)
    End Function

End Module
