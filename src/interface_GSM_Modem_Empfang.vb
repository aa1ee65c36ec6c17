' Reads fixed-size frames from a serial port whose Win32 handle is held in the module-level
' handlenumber, and reports how many received bytes wait in the port's input queue. Each receive
' function first reapplies the same line settings and a fresh read timeout through SetCommState
' and SetCommTimeouts, then calls ReadFile once and builds a string byte by byte with
' Ascii_string_converter. Buffers are prefilled with a filler character, so positions a read does
' not reach show that filler in the result. The handle must already be open before any of these
' functions runs, since nothing here opens or closes it. function_Uartwerte also needs
' dataloggervalues_area filled beforehand, and it leaves neuer_Regler and uartvalues_area set for
' later code.
Imports System.Text


Partial Module interface_GSM_Modem




    '------------------------- Function Receive a frame from modem  Network Wait ------------------

    Public Function function_wait_for_connection_modem(ByRef string_from_modem As String, ByRef Number_of_bytes_gelesen As Int32)
        ' Results come back only through the two ByRef parameters, since no return value is
        ' assigned. string_from_modem always receives 97 converted bytes, whatever arrived, and
        ' Number_of_bytes_gelesen tells how many of the leading ones came from the port.
        Dim ascii_array_inquiry_modem() As Byte
        Dim encoding_obj_mod As System.Text.Encoding
        ' Code page 1252 maps each filler character below to exactly one byte, so the buffer's
        ' length equals the filler string's length.
        encoding_obj_mod = Encoding.GetEncoding(1252)


        Dim dcbCommPort As Structures.DCB
        ' The port's current state is read first, and the fields below overwrite it before
        ' SetCommState writes it back.
        GetCommState(handlenumber, dcbCommPort)
        dcbCommPort.DCBlength = 28          ''' Length of DCB
        dcbCommPort.BaudRate = 9600         ''' Baudrate for COM-Port
        ' In the Win32 DCB bit layout, &H1011 sets bit 0 (binary mode), bit 4 (DTR enabled) and
        ' bit 12 (RTS enabled). Parity checking, CTS/DSR handshaking and XON/XOFF flow control
        ' stay off.
        dcbCommPort.fBitFields = &H1011
        dcbCommPort.wReserved = 0
        dcbCommPort.XonLim = 2048
        dcbCommPort.XoffLim = 512
        dcbCommPort.ByteSize = 8
        dcbCommPort.Parity = NOPARITY
        ' The line runs at 9600 baud, 8 data bits, no parity and one stop bit.
        dcbCommPort.StopBits = ONESTOPBIT
        ' DC1 and DC3 are set as the XON and XOFF characters, but they only act when bit 8 or 9 of
        ' fBitFields is set, and &H1011 leaves both clear.
        dcbCommPort.XonChar = &H11
        dcbCommPort.XoffChar = &H13
        dcbCommPort.ErrorChar = 0
        dcbCommPort.EofChar = 0
        dcbCommPort.EvtChar = 0
        dcbCommPort.wReserved1 = 0



        Dim overl As Structures.OVERLAPPED
        ' Because the settings are applied on every call, each receive runs at these line settings
        ' even if the port was changed in between.
        SetCommState(handlenumber, dcbCommPort)


        Dim newTimeout As Structures.COMMTIMEOUTS
        newTimeout.ReadIntervalTimeout = 0
        ' With the interval timeout and the multiplier at 0, the total read timeout is 0 × 96 +
        ' 4000 = 4000 ms. ReadFile returns when 96 bytes have arrived or 4 s have passed,
        ' whichever comes first.
        newTimeout.ReadTotalTimeoutConstant = 4000
        newTimeout.ReadTotalTimeoutMultiplier = 0
        ' A zero write constant and multiplier mean that writes on this handle use no total
        ' timeout.
        newTimeout.WriteTotalTimeoutConstant = 0
        newTimeout.WriteTotalTimeoutMultiplier = 0
        SetCommTimeouts(handlenumber, newTimeout)

        ReDim ascii_array_inquiry_modem(100)


        ' GetBytes returns a new array that replaces the one just dimensioned. The buffer length
        ' is therefore the filler string's length, which must exceed 96 for the indexing below.
        ' Positions that ReadFile does not fill keep the "$" filler.
        ascii_array_inquiry_modem = encoding_obj_mod.GetBytes("$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$")


        ' The count is cleared before the call so that it starts at 0 even if the read delivers
        ' nothing.
        Number_of_bytes_gelesen = 0
        ' At most 64 + 32 = 96 bytes are requested, landing in indexes 0 to 95.
        ReadFile(handlenumber, ascii_array_inquiry_modem, 64 + 32, Number_of_bytes_gelesen, overl)
        ' Indexes 0 to 96 are converted in order, 97 in all. Index 96 lies past the 96-byte read,
        ' so it always holds filler. For example, if 20 bytes arrive, the string holds those 20
        ' followed by 77 filler conversions.
        string_from_modem = _
            Ascii_string_converter(ascii_array_inquiry_modem(0)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(1)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(2)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(3)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(4)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(5)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(6)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(7)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(8)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(9)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(10)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(11)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(12)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(13)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(14)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(15)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(16)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(17)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(18)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(19)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(20)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(21)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(22)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(23)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(24)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(25)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(26)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(27)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(28)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(29)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(30)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(31)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(32)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(33)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(34)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(35)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(36)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(37)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(38)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(39)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(40)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(41)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(42)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(43)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(44)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(45)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(46)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(47)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(48)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(49)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(50)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(51)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(52)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(53)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(54)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(55)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(56)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(57)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(58)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(59)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(60)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(61)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(62)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(63)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(64)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(65)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(66)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(67)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(68)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(69)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(70)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(71)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(72)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(73)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(74)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(75)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(76)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(77)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(78)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(79)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(80)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(81)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(82)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(83)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(84)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(85)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(86)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(87)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(88)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(89)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(90)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(91)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(92)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(93)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(94)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(95)) & _
            Ascii_string_converter(ascii_array_inquiry_modem(96))
    End Function

    '------------- Function checking Bytes in Queue----------------------------------------
    Public Function function_bytes_in_Queue(ByRef number_bytes_in_Queue As String)
        ' The queue length is reported through the ByRef string, and no return value is assigned.
        ' ClearCommError also clears any pending communication error on the port. Reads on the
        ' port stay blocked after an error until that error is cleared.
        Dim ergebnis_ClearCommError As Int32
        Dim bytes_in_Queue As Int32
        ' Three Int32 slots, indexes 0 to 2, matching COMSTAT's three 32-bit fields: the status
        ' bits, the input queue count and the output queue count.
        Dim comstat(2) As Int32
        ' The byte count is the second field of the port's COMSTAT, and the call's return value is
        ' kept separately.
        ergebnis_ClearCommError = ClearCommError(handlenumber, 0, comstat)
        ' For example, with 12 bytes waiting and a successful call, the report reads "Bytes in
        ' Queue: 12  Mistakenumber: " followed by a nonzero value. A 0 there means the call
        ' failed, and the count is not meaningful.
        bytes_in_Queue = comstat(1)
        ' The report holds two numbers: the byte count, then the raw return value of
        ' ClearCommError.
        number_bytes_in_Queue = "Bytes in Queue: " & bytes_in_Queue & "  Mistakenumber: " & ergebnis_ClearCommError
    End Function
    '------------------------- Function Receive a frame from the controller's uart ---------

    Public Function function_Uartwerte(ByRef uart_string As String)

        ' Sends one byte, then reads a 63- or 79-byte frame chosen by dataloggervalues_area(55),
        ' and appends the first 64 converted bytes to uart_string. Results leave through
        ' uart_string and the module-level uartvalues_area and neuer_Regler, since no return value
        ' is assigned.
        Dim encoding_obj As System.Text.Encoding
        encoding_obj = Encoding.GetEncoding(1252)


        ' uartvalues_area is module-level, so each call replaces the previous frame. Positions the
        ' read does not reach keep the "a" filler, and the filler must be at least 80 bytes long
        ' for the 79-byte read.
        uartvalues_area = encoding_obj.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")

        Dim dcbCommPort As Structures.DCB
        ' These are the same port settings as in function_wait_for_connection_modem. Reapplying
        ' them here means this read does not depend on what an earlier call left on the port.
        GetCommState(handlenumber, dcbCommPort)
        dcbCommPort.DCBlength = 28          ''' Length of DCB
        dcbCommPort.BaudRate = 9600         ''' Baudrate for COM-Port
        dcbCommPort.fBitFields = &H1011
        dcbCommPort.wReserved = 0
        dcbCommPort.XonLim = 2048
        dcbCommPort.XoffLim = 512
        dcbCommPort.ByteSize = 8
        dcbCommPort.Parity = NOPARITY
        dcbCommPort.StopBits = ONESTOPBIT
        dcbCommPort.XonChar = &H11
        dcbCommPort.XoffChar = &H13
        dcbCommPort.ErrorChar = 0
        dcbCommPort.EofChar = 0
        dcbCommPort.EvtChar = 0
        dcbCommPort.wReserved1 = 0

        Dim overl As Structures.OVERLAPPED
        SetCommState(handlenumber, dcbCommPort)

        Dim newTimeout As Structures.COMMTIMEOUTS

        newTimeout.ReadIntervalTimeout = 0
        ' The total read timeout is 0 × bytes + 5000 = 5000 ms, so a controller that never answers
        ' makes the call wait 5 s before returning.
        newTimeout.ReadTotalTimeoutConstant = 5000
        newTimeout.ReadTotalTimeoutMultiplier = 0
        newTimeout.WriteTotalTimeoutConstant = 0
        newTimeout.WriteTotalTimeoutMultiplier = 0


        SetCommTimeouts(handlenumber, newTimeout)


        ' TransmitCommChar sends the single byte &H20 ahead of any data pending in the output
        ' buffer, and the frame is read only after it.
        TransmitCommChar(handlenumber, &H20)
        Dim Read_bytes_from_queue As Int32

        ' dataloggervalues_area must already be filled, since its byte 55 selects the frame
        ' length. A value of &H46 gives the 63-byte frame, and any other value gives the 79-byte
        ' one.
        If dataloggervalues_area(55) = &H46 Then
            Read_bytes_from_queue = 0
            ' neuer_Regler is module-level and records which frame length was chosen, for use by
            ' later code.
            ReadFile(handlenumber, uartvalues_area, 63, Read_bytes_from_queue, overl)
            neuer_Regler = False
        Else
            Read_bytes_from_queue = 0
            ' Read_bytes_from_queue stays local in both branches. A short or timed-out read is
            ' therefore visible to callers only as filler in the result.
            ReadFile(handlenumber, uartvalues_area, 79, Read_bytes_from_queue, overl)
            neuer_Regler = True
        End If

        ' uart_string is appended to rather than reset, so any earlier content stays in front. A
        ' caller must pass an empty string to get only this frame.
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(0))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(1))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(2))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(3))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(4))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(5))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(6))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(7))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(8))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(9))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(10))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(11))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(12))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(13))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(14))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(15))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(16))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(17))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(18))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(19))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(20))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(21))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(22))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(23))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(24))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(25))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(26))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(27))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(28))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(29))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(30))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(31))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(32))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(33))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(34))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(35))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(36))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(37))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(38))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(39))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(40))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(41))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(42))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(43))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(44))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(45))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(46))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(47))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(48))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(49))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(50))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(51))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(52))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(53))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(54))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(55))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(56))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(57))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(58))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(59))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(60))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(61))
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(62))
        ' Only indexes 0 to 63 are added, 64 conversions in all. In the 63-byte case index 63 is
        ' never read and adds filler. In the 79-byte case bytes 64 to 78 are read but stay only in
        ' uartvalues_area.
        uart_string = uart_string + Ascii_string_converter(uartvalues_area(63))

    End Function


End Module
