' Sends fixed nine-byte commands and a fixed polling sequence to a device on a serial port,
' reading back the byte the device echoes after each byte sent. command_cx picks the frame bytes
' from command_to_send and a parameter, then drives the shared Serial_Comport object: close,
' reconfigure, open, then a loop of write, wait, read and compare that stops at the first
' mismatch. command_cx_fettproz_pf_tf does not use Serial_Comport and opens the port through the
' kernel32 calls declared here, so the two paths cannot hold the port at the same time. Each
' closes what it opened before returning. command_cx reports failure only through mistake, and
' command_cx_fettproz_pf_tf only through its return value.
Imports System.Text

Module Interface_command

    Public interface_command_timeout As Long
    ''' <summary>
    ''' Auto marshals lpFileName as Unicode on current Windows. The returned handle is what the comm
    ''' calls below take, and it must be released with CloseHandle.
    ''' </summary>
    Declare Auto Function CreateFile Lib "kernel32.dll" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr
 
    Declare Auto Function GetCommState Lib "kernel32.dll" (ByVal nCid As IntPtr, ByRef lpDCB As Structures.DCB) As Boolean
    Declare Auto Function SetCommState Lib "kernel32.dll" (ByVal nCid As IntPtr, ByRef lpDCB As Structures.DCB) As Boolean
    Declare Auto Function GetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, ByRef lpCommTimeouts As Structures.COMMTIMEOUTS) As Boolean
    Declare Auto Function SetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, ByRef lpCommTimeouts As Structures.COMMTIMEOUTS) As Boolean
    Declare Auto Function WriteFile Lib "kernel32.dll" (ByVal hFile As IntPtr, ByVal lpBuffer As Byte(), ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As IntPtr) As Boolean
    ''' <summary>
    ''' lpOverlapped is a ByRef structure, so callers always pass a real OVERLAPPED rather than a
    ''' null pointer.
    ''' </summary>
    Declare Auto Function ReadFile Lib "kernel32.dll" (ByVal hFile As IntPtr, ByVal lpBuffer As Byte(), ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByRef lpOverlapped As Structures.OVERLAPPED) As Boolean
    Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean
    ''' <summary>
    ''' Declared Ansi with a Byte argument, so exactly one byte goes out per call. Win32 places it
    ''' ahead of any data already waiting in the output buffer.
    ''' </summary>
    Declare Ansi Function TransmitCommChar Lib "kernel32.dll" _
        (ByVal nCid As IntPtr, ByVal zeichen As Byte) As Integer

    ''' <summary>
    ''' Has an empty body, so it returns 0 and leaves mistake unchanged.
    ''' </summary>
    Function command_cx_alt(ByVal comportname As String, ByVal command_to_send As String, ByVal value_old As Integer, ByVal value_new As Integer, ByVal switch As String, ByRef mistake As Integer) As Integer

    End Function

    ''' <summary>
    ''' Builds a nine-byte frame in buf for command_to_send and sends it over Serial_Comport one
    ''' byte at a time, requiring each byte to be echoed before the next is sent. mistake is set to
    ''' 1 only when configuring or opening the port, or writing a byte, fails. It is never reset to
    ''' 0, so callers must clear it first. The function's result is never assigned, so it returns 0
    ''' on every path.
    ''' </summary>
    Function command_cx(ByVal comportname As String, ByVal command_to_send As String, ByVal value_old As Integer, ByVal value_new As Integer, ByVal switch As String, ByRef mistake As Integer) As Integer

        Dim count_recv As Integer
        Dim Buffer As Byte()
        Dim counter As Integer


        ' buf(0) starts as &H21 so that an unrecognized command_to_send still sends nine bytes:
        ' &H21 followed by eight zeros. Each recognized case overwrites bytes 0 to 8, and indices
        ' 9 to 100 are never sent.
        Dim buf(100) As Byte
        buf(0) = &H21
        Dim i As Integer
        Dim timer As ULong
        Dim timer_after As ULong
        Dim time_old As ULong
        Dim time_new As ULong
        Dim timediff As ULong
        ' dez_hex_converter fills these two elements with single hex digit strings. Element 1
        ' becomes frame byte 7 and element 0 becomes frame byte 8.
        Dim dez_value(1) As String


        Select Case command_to_send

            Case Is = "menuestate"

                ' The value encoded is value_old plus value_new for "on" and value_old minus
                ' value_new for "off". For any other switch, dez_value stays Nothing, none of the
                ' digit tests below match, and bytes 7 and 8 stay 0.
                If switch = "on" Then dez_hex_converter(value_old + value_new, dez_value(0), dez_value(1))
                If switch = "off" Then dez_hex_converter(value_old - value_new, dez_value(0), dez_value(1))
                ' Bytes 0 to 5 are a prefix shared by every case in this Select. Byte 6 selects
                ' the command, and bytes 7 and 8 carry its argument or fixed values.
                buf(0) = &H25
                buf(1) = &H63
                buf(2) = &H78
                buf(3) = &H50
                buf(4) = &H48
                buf(5) = &H4F
                buf(6) = &H47

                ' Each hex digit string is sent as its character code: "0" to "9" become &H30 to
                ' &H39 and "A" to "F" become &H41 to &H46. For example, dez_value(1) = "A" and
                ' dez_value(0) = "3" give bytes 7 and 8 of &H41 and &H33. Any other string, such
                ' as a lowercase letter, leaves the byte at 0.
                If (dez_value(1) = "0") Then buf(7) = &H30
                If (dez_value(1) = "1") Then buf(7) = &H31
                If (dez_value(1) = "2") Then buf(7) = &H32
                If (dez_value(1) = "3") Then buf(7) = &H33
                If (dez_value(1) = "4") Then buf(7) = &H34
                If (dez_value(1) = "5") Then buf(7) = &H35
                If (dez_value(1) = "6") Then buf(7) = &H36
                If (dez_value(1) = "7") Then buf(7) = &H37
                If (dez_value(1) = "8") Then buf(7) = &H38
                If (dez_value(1) = "9") Then buf(7) = &H39
                If (dez_value(1) = "A") Then buf(7) = &H41
                If (dez_value(1) = "B") Then buf(7) = &H42
                If (dez_value(1) = "C") Then buf(7) = &H43
                If (dez_value(1) = "D") Then buf(7) = &H44
                If (dez_value(1) = "E") Then buf(7) = &H45
                If (dez_value(1) = "F") Then buf(7) = &H46
                If (dez_value(0) = "0") Then buf(8) = &H30
                If (dez_value(0) = "1") Then buf(8) = &H31
                If (dez_value(0) = "2") Then buf(8) = &H32
                If (dez_value(0) = "3") Then buf(8) = &H33
                If (dez_value(0) = "4") Then buf(8) = &H34
                If (dez_value(0) = "5") Then buf(8) = &H35
                If (dez_value(0) = "6") Then buf(8) = &H36
                If (dez_value(0) = "7") Then buf(8) = &H37
                If (dez_value(0) = "8") Then buf(8) = &H38
                If (dez_value(0) = "9") Then buf(8) = &H39
                If (dez_value(0) = "A") Then buf(8) = &H41
                If (dez_value(0) = "B") Then buf(8) = &H42
                If (dez_value(0) = "C") Then buf(8) = &H43
                If (dez_value(0) = "D") Then buf(8) = &H44
                If (dez_value(0) = "E") Then buf(8) = &H45
                If (dez_value(0) = "F") Then buf(8) = &H46

            ' Uses the same arithmetic and digit encoding as the "menuestate" case and differs
            ' only in byte 6. Select Case matches the label exactly as written.
            Case Is = "menustate2"

                If switch = "on" Then dez_hex_converter(value_old + value_new, dez_value(0), dez_value(1))
                If switch = "off" Then dez_hex_converter(value_old - value_new, dez_value(0), dez_value(1))

                buf(0) = &H25
                buf(1) = &H63
                buf(2) = &H78
                buf(3) = &H50
                buf(4) = &H48
                buf(5) = &H4F
                buf(6) = &H48


                If (dez_value(1) = "0") Then buf(7) = &H30
                If (dez_value(1) = "1") Then buf(7) = &H31
                If (dez_value(1) = "2") Then buf(7) = &H32
                If (dez_value(1) = "3") Then buf(7) = &H33
                If (dez_value(1) = "4") Then buf(7) = &H34
                If (dez_value(1) = "5") Then buf(7) = &H35
                If (dez_value(1) = "6") Then buf(7) = &H36
                If (dez_value(1) = "7") Then buf(7) = &H37
                If (dez_value(1) = "8") Then buf(7) = &H38
                If (dez_value(1) = "9") Then buf(7) = &H39
                If (dez_value(1) = "A") Then buf(7) = &H41
                If (dez_value(1) = "B") Then buf(7) = &H42
                If (dez_value(1) = "C") Then buf(7) = &H43
                If (dez_value(1) = "D") Then buf(7) = &H44
                If (dez_value(1) = "E") Then buf(7) = &H45
                If (dez_value(1) = "F") Then buf(7) = &H46
                If (dez_value(0) = "0") Then buf(8) = &H30
                If (dez_value(0) = "1") Then buf(8) = &H31
                If (dez_value(0) = "2") Then buf(8) = &H32
                If (dez_value(0) = "3") Then buf(8) = &H33
                If (dez_value(0) = "4") Then buf(8) = &H34
                If (dez_value(0) = "5") Then buf(8) = &H35
                If (dez_value(0) = "6") Then buf(8) = &H36
                If (dez_value(0) = "7") Then buf(8) = &H37
                If (dez_value(0) = "8") Then buf(8) = &H38
                If (dez_value(0) = "9") Then buf(8) = &H39
                If (dez_value(0) = "A") Then buf(8) = &H41
                If (dez_value(0) = "B") Then buf(8) = &H42
                If (dez_value(0) = "C") Then buf(8) = &H43
                If (dez_value(0) = "D") Then buf(8) = &H44
                If (dez_value(0) = "E") Then buf(8) = &H45
                If (dez_value(0) = "F") Then buf(8) = &H46




            ' value_new is an Integer compared against string literals, so each literal is
            ' converted and the comparison is numeric. Byte 7 is fixed at &H30, and byte 8 encodes
            ' 0 to 9 as &H30 to &H39 and 10 as &H41. For example, value_new = 7 gives &H30, &H37.
            ' Any value outside 0 to 10 leaves byte 8 at 0.
            Case Is = "eveninghours"
                buf(0) = &H25
                buf(1) = &H63
                buf(2) = &H78
                buf(3) = &H50
                buf(4) = &H48
                buf(5) = &H4F
                buf(6) = &H49
                buf(7) = &H30
                If (value_new = "0") Then buf(8) = &H30
                If (value_new = "1") Then buf(8) = &H31
                If (value_new = "2") Then buf(8) = &H32
                If (value_new = "3") Then buf(8) = &H33
                If (value_new = "4") Then buf(8) = &H34
                If (value_new = "5") Then buf(8) = &H35
                If (value_new = "6") Then buf(8) = &H36
                If (value_new = "7") Then buf(8) = &H37
                If (value_new = "8") Then buf(8) = &H38
                If (value_new = "9") Then buf(8) = &H39
                If (value_new = "10") Then buf(8) = &H41


            ' Uses the same argument encoding as "eveninghours", with a different byte 6.
            Case Is = "morninghours"
                buf(0) = &H25
                buf(1) = &H63
                buf(2) = &H78
                buf(3) = &H50
                buf(4) = &H48
                buf(5) = &H4F
                buf(6) = &H4A
                buf(7) = &H30
                If (value_new = "0") Then buf(8) = &H30
                If (value_new = "1") Then buf(8) = &H31
                If (value_new = "2") Then buf(8) = &H32
                If (value_new = "3") Then buf(8) = &H33
                If (value_new = "4") Then buf(8) = &H34
                If (value_new = "5") Then buf(8) = &H35
                If (value_new = "6") Then buf(8) = &H36
                If (value_new = "7") Then buf(8) = &H37
                If (value_new = "8") Then buf(8) = &H38
                If (value_new = "9") Then buf(8) = &H39
                If (value_new = "10") Then buf(8) = &H41


            ' Takes no argument, so bytes 7 and 8 are both fixed.
            Case Is = "clear_datalogger"
                buf(0) = &H25
                buf(1) = &H63
                buf(2) = &H78
                buf(3) = &H50
                buf(4) = &H48
                buf(5) = &H4F
                buf(6) = &H4C
                buf(7) = &H41
                buf(8) = &H41

            ' Here the argument goes in byte 7 rather than byte 8. Values 1 to 9 become &H31 to
            ' &H39 and 10 to 13 become &H41 to &H44, so value_new = 12 gives &H43. Zero, or any
            ' value above 13, leaves byte 7 at 0. Byte 8 is fixed.
            Case Is = "nightlevel"
                buf(0) = &H25
                buf(1) = &H63
                buf(2) = &H78
                buf(3) = &H50
                buf(4) = &H48
                buf(5) = &H4F
                buf(6) = &H4D
                If (value_new = "1") Then buf(7) = &H31
                If (value_new = "2") Then buf(7) = &H32
                If (value_new = "3") Then buf(7) = &H33
                If (value_new = "4") Then buf(7) = &H34
                If (value_new = "5") Then buf(7) = &H35
                If (value_new = "6") Then buf(7) = &H36
                If (value_new = "7") Then buf(7) = &H37
                If (value_new = "8") Then buf(7) = &H38
                If (value_new = "9") Then buf(7) = &H39
                If (value_new = "10") Then buf(7) = &H41
                If (value_new = "11") Then buf(7) = &H42
                If (value_new = "12") Then buf(7) = &H43
                If (value_new = "13") Then buf(7) = &H44
                buf(8) = &H45


            ' The two load cases share byte 6 and differ only in byte 8: &H31 for on and &H30 for
            ' off.
            Case Is = "load on"
                buf(0) = &H25
                buf(1) = &H63
                buf(2) = &H78
                buf(3) = &H50
                buf(4) = &H48
                buf(5) = &H4F
                buf(6) = &H52
                buf(7) = &H30
                buf(8) = &H31

            Case Is = "load off"
                buf(0) = &H25
                buf(1) = &H63
                buf(2) = &H78
                buf(3) = &H50
                buf(4) = &H48
                buf(5) = &H4F
                buf(6) = &H52
                buf(7) = &H30
                buf(8) = &H30

        End Select

        ' time_old is the per-echo wait limit in seconds, which the loop scales to ticks.
        timer_after = 0
        timer = 0
        time_old = 10
        time_new = 10
        counter = 0
        ' Each echo is stored at the same index as the byte sent, so Buffer(i) lines up with
        ' buf(i) for the comparison in the loop.
        Buffer = New [Byte](100) {}
        Buffer(0) = &H0

        Buffer(1) = &H0

        Buffer(2) = &H0

        Buffer(3) = &H0

        Buffer(4) = &H0

        Buffer(5) = &H0

        Buffer(6) = &H0

        Buffer(7) = &H0

        Buffer(8) = &H0

        Buffer(9) = &H0

        Buffer(10) = &H0

        Try

            ' The port is closed before its settings change because SerialPort rejects a PortName
            ' change while open. A failure anywhere in this block sets mistake and returns before
            ' any byte is sent.
            If Serial_Comport.IsOpen Then Serial_Comport.Close()
            Serial_Comport.Dispose()
            Debug.WriteLine(comportname)
            Serial_Comport.PortName = comportname
            ' These are 9600 baud, 8 data bits, no parity, one stop bit and no handshake. The 1000
            ' ms read and write timeouts bound each Read and Write call in the loop below.
            Serial_Comport.BaudRate = 9600
            Serial_Comport.ReadTimeout = 1000
            Serial_Comport.WriteTimeout = 1000
            Serial_Comport.Handshake = System.IO.Ports.Handshake.None
            Serial_Comport.StopBits = System.IO.Ports.StopBits.One
            Serial_Comport.Parity = System.IO.Ports.Parity.None
            Serial_Comport.DataBits = 8
            Serial_Comport.ReadBufferSize = 100000


        Catch
            mistake = 1
            Exit Function
        End Try

        ' If Open fails, for example because another handle holds the port, the function ends
        ' without sending anything and mistake is 1.
        Try
            Serial_Comport.Open()
        Catch
            mistake = 1
            Exit Function
        End Try


        ' Bytes 0 to 8 go out one at a time, and the next byte is sent only after the previous one
        ' has come back unchanged.
        For i = 0 To 8

            Try
                ' A write failure, including a write timeout after 1000 ms, sets mistake and jumps
                ' to the close.
                Serial_Comport.Write(buf, i, 1)
                Debug.WriteLine("write_byte(x): " & buf(i))


            Catch

                mistake = 1
                GoTo break
            End Try

            timer = Now.Ticks

            ' A tick is 100 ns, so 10000000 ticks is one second. With time_old = 10, time_new is
            ' 100000000 ticks, a 10 second limit per echo.
            time_new = 10000000 * time_old

            ' Busy-waits until at least one byte is buffered, the elapsed ticks exceed time_new,
            ' or counter equals 50000000. counter is not reset between bytes, so that limit counts
            ' iterations across the whole frame.
            While Not (Serial_Comport.BytesToRead >= 1 Or counter = 50000000 Or timediff > time_new)
                counter = counter + 1
                timer_after = Now.Ticks
                timediff = timer_after - timer
                Debug.WriteLine("bytes_empfangen: " & count_recv & " i:" & counter)

            End While


            Try


                ' Reads the echo into Buffer(i). If nothing arrives within ReadTimeout, Read
                ' throws and control goes to the close without setting mistake.
                Serial_Comport.Read(Buffer, i, 1)


            Catch
                GoTo break
            End Try

            ' An echo that differs from the byte sent ends the frame. The remaining bytes are not
            ' sent, and mistake keeps whatever value it had.
            If Not buf(i) = Buffer(i) Then
                GoTo break

            End If


        Next


' Reached after all nine echoes match, or at the first failed write, mismatch or failed read. The
' port is closed in every case.
break:
        ' Errors on close are ignored, so the function still returns normally.
        Try
            Serial_Comport.Close()
        Catch
        End Try


    End Function

    ''' <summary>
    ''' Opens comportname through the Win32 API and sends a fixed polling sequence of three rounds,
    ''' reading one echo byte after every byte sent. The handle is closed at the end. Returns 1,
    ''' sending nothing, when the port cannot be opened, else 0.
    ''' </summary>
    Function command_cx_fettproz_pf_tf(ByVal comportname As String) As Integer

        ' Holds a raw Win32 handle that is opened and closed within this call and is never given
        ' to Serial_Comport.
        Dim comhandel As IntPtr
        Dim osRead As Structures.OVERLAPPED


        Dim dcbSerialParams As Structures.DCB

        ' Each of these arrays is replaced below by a one-byte array from GetBytes, so ReadFile
        ' fills a single-element array, not the declared two-element one.
        Dim poll_cx_0(1) As Byte
        Dim poll_cx_1(1) As Byte
        Dim poll_cx_2(1) As Byte
        Dim poll_cx_3(1) As Byte
        Dim poll_cx_4(1) As Byte
        Dim poll_cx_5(1) As Byte
        Dim poll_cx_6(1) As Byte
        Dim poll_cx_7(1) As Byte
        Dim poll_cx_8(1) As Byte
        Dim poll_cx_9(1) As Byte

        'pf_tf
        Dim rs_pf_tf_0(1) As Byte
        ' These keep their two-element size. ReadFile writes only element 0.
        Dim rs_pf_tf_1(1) As Byte
        Dim rs_pf_tf_2(1) As Byte
        Dim rs_pf_tf_3(1) As Byte
        Dim rs_pf_tf_4(1) As Byte
        Dim rs_pf_tf_5(1) As Byte
        Dim rs_pf_tf_6(1) As Byte
        Dim rs_pf_tf_7(1) As Byte
        Dim rs_pf_tf_8(1) As Byte
        Dim rs_pf_tf_9(1) As Byte
        Dim rs_pf_tf_10(1) As Byte
        Dim rs_pf_tf_11(1) As Byte
        Dim rs_pf_tf_12(1) As Byte
        Dim rs_pf_tf_13(1) As Byte
        Dim rs_pf_tf_14(1) As Byte
        Dim rs_pf_tf_15(1) As Byte
        Dim rs_pf_tf_16(1) As Byte
        Dim rs_pf_tf_18(1) As Byte

        Dim Windows1252 As Encoding

        ' Code page 1252 maps every character code below 128 to the same single byte, so each
        ' GetBytes call below yields a one-byte array holding the number passed to Chr.
        Windows1252 = Encoding.GetEncoding(1252)

        ' These preset values equal the first ten bytes sent in each round, but every ReadFile
        ' overwrites them. The bytes sent come from the TransmitCommChar literals, so editing
        ' these lines changes nothing on the wire.
        poll_cx_0 = Windows1252.GetBytes(Chr(37))
        poll_cx_1 = Windows1252.GetBytes(Chr(99))
        poll_cx_2 = Windows1252.GetBytes(Chr(120))
        poll_cx_3 = Windows1252.GetBytes(Chr(80))
        poll_cx_4 = Windows1252.GetBytes(Chr(72))
        poll_cx_5 = Windows1252.GetBytes(Chr(79))
        poll_cx_6 = Windows1252.GetBytes(Chr(78))
        poll_cx_7 = Windows1252.GetBytes(Chr(65))
        poll_cx_8 = Windows1252.GetBytes(Chr(65))
        poll_cx_9 = Windows1252.GetBytes(Chr(37))


        ' Share mode 0 opens the port exclusively and &H80 means normal attributes. The call fails
        ' while Serial_Comport or another program holds the port. Ports above COM9 need the \\.\
        ' prefix in comportname.
        comhandel = CreateFile(comportname, GENERIC_READ Or GENERIC_WRITE, 0, IntPtr.Zero, OPEN_EXISTING, &H80, IntPtr.Zero)
        ' CreateFile reports failure as INVALID_HANDLE_VALUE, which is -1 as a pointer.
        If comhandel = New IntPtr(-1) Then Return 1

        ''''' configure Port ''''''
        dcbSerialParams.DCBlength = 28
        ' DCBlength, set just before this, must be 28, the byte size of the Win32 DCB that
        ' SetCommState expects.
        dcbSerialParams.BaudRate = 9600
        ' 4113 is &H1011, which sets bits 0, 4 and 12 of the DCB flags: binary mode on, DTR line
        ' enabled and RTS line enabled. The CTS, DSR and XON/XOFF flow-control bits stay clear.
        dcbSerialParams.fBitFields = 4113
        dcbSerialParams.wReserved = 0
        ' These are buffer thresholds in bytes for XON/XOFF flow control. They have no effect
        ' while the XON/XOFF bits in fBitFields are clear.
        dcbSerialParams.XonLim = 2048
        dcbSerialParams.XoffLim = 512
        dcbSerialParams.ByteSize = 8
        dcbSerialParams.Parity = NOPARITY
        ' This matches the 9600 baud, 8 data bit, no parity, one stop bit setup in command_cx.
        dcbSerialParams.StopBits = ONESTOPBIT
        ' These are the conventional XON and XOFF characters, and they are likewise inactive under
        ' 4113.
        dcbSerialParams.XonChar = &H11
        dcbSerialParams.XoffChar = &H13
        dcbSerialParams.ErrorChar = 0
        dcbSerialParams.EofChar = 0
        dcbSerialParams.EvtChar = 0
        dcbSerialParams.wReserved1 = 0
        ' Each field of the Win32 DCB is assigned, so the resulting settings do not depend on the
        ' port's prior state.
        SetCommState(comhandel, dcbSerialParams)

        ''''' configure TimeOuts ''''''
        Dim commTimeouts As Structures.COMMTIMEOUTS
        ' A zero interval and multiplier with a 1000 ms constant let each ReadFile wait at most
        ' one second in total for its byte. Both write values are 0, so writes have no total
        ' timeout.
        commTimeouts.ReadIntervalTimeout = 0
        commTimeouts.ReadTotalTimeoutMultiplier = 0
        commTimeouts.ReadTotalTimeoutConstant = 1000
        commTimeouts.WriteTotalTimeoutMultiplier = 0
        commTimeouts.WriteTotalTimeoutConstant = 0
        SetCommTimeouts(comhandel, commTimeouts)

        ' The handle was opened without the overlapped flag, so each ReadFile runs synchronously.
        ' This zeroed structure only satisfies the ByRef parameter.
        osRead.Internal = 0
        osRead.InternalHigh = 0
        osRead.offset = 0
        osRead.OffsetHigh = 0
        osRead.hEvent = 0

        ' Each round sends 29 bytes, and each send is followed by a one-byte read. The literal 0
        ' for the read count goes into a temporary and is discarded. With a silent device, each
        ' read waits the full second, about 87 seconds for the three rounds.
        TransmitCommChar(comhandel, &H25)
        ReadFile(comhandel, poll_cx_0, 1, 0, osRead)

        TransmitCommChar(comhandel, &H63)
        ReadFile(comhandel, poll_cx_1, 1, 0, osRead)

        TransmitCommChar(comhandel, &H78)
        ReadFile(comhandel, poll_cx_2, 1, 0, osRead)

        TransmitCommChar(comhandel, &H50)
        ReadFile(comhandel, poll_cx_3, 1, 0, osRead)

        TransmitCommChar(comhandel, &H48)
        ReadFile(comhandel, poll_cx_4, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, poll_cx_5, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4E)
        ReadFile(comhandel, poll_cx_6, 1, 0, osRead)

        TransmitCommChar(comhandel, &H41)
        ReadFile(comhandel, poll_cx_7, 1, 0, osRead)

        TransmitCommChar(comhandel, &H41)
        ReadFile(comhandel, poll_cx_8, 1, 0, osRead)

        ' This starts the round's second nine-byte frame, which opens with the same six-byte
        ' prefix. Its first echo still lands in poll_cx_9, so buffer names do not follow frame
        ' boundaries.
        TransmitCommChar(comhandel, &H25)
        ReadFile(comhandel, poll_cx_9, 1, 0, osRead)

        TransmitCommChar(comhandel, &H63)
        ReadFile(comhandel, rs_pf_tf_0, 1, 0, osRead)

        TransmitCommChar(comhandel, &H78)
        ReadFile(comhandel, rs_pf_tf_1, 1, 0, osRead)

        TransmitCommChar(comhandel, &H50)
        ReadFile(comhandel, rs_pf_tf_2, 1, 0, osRead)

        TransmitCommChar(comhandel, &H48)
        ReadFile(comhandel, rs_pf_tf_3, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, rs_pf_tf_4, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, rs_pf_tf_5, 1, 0, osRead)

        TransmitCommChar(comhandel, &H35)
        ReadFile(comhandel, rs_pf_tf_6, 1, 0, osRead)

        TransmitCommChar(comhandel, &H35)
        ReadFile(comhandel, rs_pf_tf_7, 1, 0, osRead)

        ' This starts the round's third frame, 11 bytes long. Only its last three bytes differ
        ' between the three rounds.
        TransmitCommChar(comhandel, &H25)
        ReadFile(comhandel, rs_pf_tf_8, 1, 0, osRead)

        TransmitCommChar(comhandel, &H63)
        ReadFile(comhandel, rs_pf_tf_9, 1, 0, osRead)

        TransmitCommChar(comhandel, &H78)
        ReadFile(comhandel, rs_pf_tf_10, 1, 0, osRead)

        TransmitCommChar(comhandel, &H50)
        ReadFile(comhandel, rs_pf_tf_11, 1, 0, osRead)

        TransmitCommChar(comhandel, &H48)
        ReadFile(comhandel, rs_pf_tf_12, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, rs_pf_tf_13, 1, 0, osRead)

        TransmitCommChar(comhandel, &H51)
        ReadFile(comhandel, rs_pf_tf_14, 1, 0, osRead)

        TransmitCommChar(comhandel, &H46)
        ReadFile(comhandel, rs_pf_tf_15, 1, 0, osRead)

        TransmitCommChar(comhandel, &H37)
        ReadFile(comhandel, rs_pf_tf_16, 1, 0, osRead)

        TransmitCommChar(comhandel, &H36)
        ' The last two echoes of each round both go into rs_pf_tf_18, so only the later one is
        ' kept. None of the echo buffers is examined after being filled.
        ReadFile(comhandel, rs_pf_tf_18, 1, 0, osRead)

        TransmitCommChar(comhandel, &H30)
        ReadFile(comhandel, rs_pf_tf_18, 1, 0, osRead)

        ' The second round repeats the three frames of the first, changing only the final three
        ' bytes of the third frame.
        TransmitCommChar(comhandel, &H25)
        ReadFile(comhandel, poll_cx_0, 1, 0, osRead)

        TransmitCommChar(comhandel, &H63)
        ReadFile(comhandel, poll_cx_1, 1, 0, osRead)

        TransmitCommChar(comhandel, &H78)
        ReadFile(comhandel, poll_cx_2, 1, 0, osRead)

        TransmitCommChar(comhandel, &H50)
        ReadFile(comhandel, poll_cx_3, 1, 0, osRead)

        TransmitCommChar(comhandel, &H48)
        ReadFile(comhandel, poll_cx_4, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, poll_cx_5, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4E)
        ReadFile(comhandel, poll_cx_6, 1, 0, osRead)

        TransmitCommChar(comhandel, &H41)
        ReadFile(comhandel, poll_cx_7, 1, 0, osRead)

        TransmitCommChar(comhandel, &H41)
        ReadFile(comhandel, poll_cx_8, 1, 0, osRead)

        TransmitCommChar(comhandel, &H25)
        ReadFile(comhandel, poll_cx_9, 1, 0, osRead)

        TransmitCommChar(comhandel, &H63)
        ReadFile(comhandel, rs_pf_tf_0, 1, 0, osRead)

        TransmitCommChar(comhandel, &H78)
        ReadFile(comhandel, rs_pf_tf_1, 1, 0, osRead)

        TransmitCommChar(comhandel, &H50)
        ReadFile(comhandel, rs_pf_tf_2, 1, 0, osRead)

        TransmitCommChar(comhandel, &H48)
        ReadFile(comhandel, rs_pf_tf_3, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, rs_pf_tf_4, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, rs_pf_tf_5, 1, 0, osRead)

        TransmitCommChar(comhandel, &H35)
        ReadFile(comhandel, rs_pf_tf_6, 1, 0, osRead)

        TransmitCommChar(comhandel, &H35)
        ReadFile(comhandel, rs_pf_tf_7, 1, 0, osRead)

        TransmitCommChar(comhandel, &H25)
        ReadFile(comhandel, rs_pf_tf_8, 1, 0, osRead)

        TransmitCommChar(comhandel, &H63)
        ReadFile(comhandel, rs_pf_tf_9, 1, 0, osRead)

        TransmitCommChar(comhandel, &H78)
        ReadFile(comhandel, rs_pf_tf_10, 1, 0, osRead)

        TransmitCommChar(comhandel, &H50)
        ReadFile(comhandel, rs_pf_tf_11, 1, 0, osRead)

        TransmitCommChar(comhandel, &H48)
        ReadFile(comhandel, rs_pf_tf_12, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, rs_pf_tf_13, 1, 0, osRead)

        TransmitCommChar(comhandel, &H51)
        ReadFile(comhandel, rs_pf_tf_14, 1, 0, osRead)

        TransmitCommChar(comhandel, &H46)
        ReadFile(comhandel, rs_pf_tf_15, 1, 0, osRead)

        ' These three bytes are the only ones that differ from the first round.
        TransmitCommChar(comhandel, &H38)
        ReadFile(comhandel, rs_pf_tf_16, 1, 0, osRead)

        TransmitCommChar(comhandel, &H33)
        ReadFile(comhandel, rs_pf_tf_18, 1, 0, osRead)

        TransmitCommChar(comhandel, &H43)
        ReadFile(comhandel, rs_pf_tf_18, 1, 0, osRead)

        ' The third round has the same frame layout as the first two.
        TransmitCommChar(comhandel, &H25)
        ReadFile(comhandel, poll_cx_0, 1, 0, osRead)

        TransmitCommChar(comhandel, &H63)
        ReadFile(comhandel, poll_cx_1, 1, 0, osRead)

        TransmitCommChar(comhandel, &H78)
        ReadFile(comhandel, poll_cx_2, 1, 0, osRead)

        TransmitCommChar(comhandel, &H50)
        ReadFile(comhandel, poll_cx_3, 1, 0, osRead)

        TransmitCommChar(comhandel, &H48)
        ReadFile(comhandel, poll_cx_4, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, poll_cx_5, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4E)
        ReadFile(comhandel, poll_cx_6, 1, 0, osRead)

        TransmitCommChar(comhandel, &H41)
        ReadFile(comhandel, poll_cx_7, 1, 0, osRead)

        TransmitCommChar(comhandel, &H41)
        ReadFile(comhandel, poll_cx_8, 1, 0, osRead)

        TransmitCommChar(comhandel, &H25)
        ReadFile(comhandel, poll_cx_9, 1, 0, osRead)

        TransmitCommChar(comhandel, &H63)
        ReadFile(comhandel, rs_pf_tf_0, 1, 0, osRead)

        TransmitCommChar(comhandel, &H78)
        ReadFile(comhandel, rs_pf_tf_1, 1, 0, osRead)

        TransmitCommChar(comhandel, &H50)
        ReadFile(comhandel, rs_pf_tf_2, 1, 0, osRead)

        TransmitCommChar(comhandel, &H48)
        ReadFile(comhandel, rs_pf_tf_3, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, rs_pf_tf_4, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, rs_pf_tf_5, 1, 0, osRead)

        TransmitCommChar(comhandel, &H35)
        ReadFile(comhandel, rs_pf_tf_6, 1, 0, osRead)

        TransmitCommChar(comhandel, &H35)
        ReadFile(comhandel, rs_pf_tf_7, 1, 0, osRead)

        TransmitCommChar(comhandel, &H25)
        ReadFile(comhandel, rs_pf_tf_8, 1, 0, osRead)

        TransmitCommChar(comhandel, &H63)
        ReadFile(comhandel, rs_pf_tf_9, 1, 0, osRead)

        TransmitCommChar(comhandel, &H78)
        ReadFile(comhandel, rs_pf_tf_10, 1, 0, osRead)

        TransmitCommChar(comhandel, &H50)
        ReadFile(comhandel, rs_pf_tf_11, 1, 0, osRead)

        TransmitCommChar(comhandel, &H48)
        ReadFile(comhandel, rs_pf_tf_12, 1, 0, osRead)

        TransmitCommChar(comhandel, &H4F)
        ReadFile(comhandel, rs_pf_tf_13, 1, 0, osRead)

        TransmitCommChar(comhandel, &H51)
        ReadFile(comhandel, rs_pf_tf_14, 1, 0, osRead)

        TransmitCommChar(comhandel, &H46)
        ReadFile(comhandel, rs_pf_tf_15, 1, 0, osRead)

        ' These three bytes are the only ones that differ from the first two rounds.
        TransmitCommChar(comhandel, &H39)
        ReadFile(comhandel, rs_pf_tf_16, 1, 0, osRead)

        TransmitCommChar(comhandel, &H34)
        ReadFile(comhandel, rs_pf_tf_18, 1, 0, osRead)

        TransmitCommChar(comhandel, &H38)
        ReadFile(comhandel, rs_pf_tf_18, 1, 0, osRead)

        ' Closing the handle frees the port for Serial_Comport. No echo is checked, so the
        ' function returns 0 once the port has opened, whatever the device answered.
        CloseHandle(comhandel)

    End Function

End Module
