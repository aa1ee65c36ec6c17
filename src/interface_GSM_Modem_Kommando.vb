' Drives a serial-attached device by sending a named command as a string of single characters over
' the module-level handlenumber, reading back one byte after each character before sending the
' next. The only function first rewrites the port's framing and read timeouts and refills two
' shared byte areas in Structures. It then picks a character sequence by the command string. The
' menu commands turn value_old and value_new into two hex characters through dez_hex_converter,
' the hours commands resend on a "?" echo, and the rest send fixed tails or tails chosen by
' value_new. The handle must be opened elsewhere before any call.
Partial Module interface_GSM_Modem

    ''' <summary>
    ''' Sends one named command to the device as a fixed sequence of single characters, waiting
    ''' after each one for the device to echo it. Relies on handlenumber already holding an open
    ''' port handle; nothing here opens or closes it. Every call rewrites the port's line settings
    ''' and timeouts before sending. Any settings made earlier on the same handle are replaced. A
    ''' command_to_send that matches no branch sends nothing. mistake becomes 1 when the port
    ''' settings cannot be applied, and 2 when the device keeps answering "?".
    ''' </summary>
    Public Function function_Commando_senden(ByVal comportname As String, ByVal command_to_send As String, ByVal value_old As Integer, ByVal value_new As Integer, ByVal switch As String, ByRef mistake As Integer) As Integer
        'programstart of serial port communication
        Dim nBytes As Integer 'nBytes is the length in Byte (not always equal to number of characters)
        ' DCB is first read from the port, so the structure starts from the port's current values;
        ' the assignments below then replace it field by field before SetCommState writes it back.
        Dim DCB As Structures.DCB
        ' osread is not set anywhere in this function; it is handed as is to every ReadFile call
        ' below.
        Dim osread As Structures.OVERLAPPED
        ' All five TimeOuts fields are assigned below before SetCommTimeouts writes them, so no
        ' earlier timeout survives into this call.
        Dim TimeOuts As Structures.COMMTIMEOUTS
        ' Funktionsausfuehrung is not assigned anywhere here, so as an Integer it stays 0, and 0
        ' is what every path returns except the early Return 2 of the hours branches.
        Dim Funktionsausfuehrung As Integer
        ' Code page 1252 maps each "a" to the single byte 97, so the arrays built below have
        ' exactly as many elements as their source strings have characters.
        Dim Windows1252 As Text.Encoding = Text.Encoding.GetEncoding(1252)
        ' Every call replaces this shared area with a new array of 97 bytes; nothing in this
        ' function reads it afterwards, so other users of Structures.uartvalues_area see the
        ' refilled content after any command is sent.
        Structures.uartvalues_area = Windows1252.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")
        ' The same refill goes to Structures.dataloggervalues_area from a longer run of "a". It
        ' happens before the port settings are written, so it also takes place when SetCommState
        ' fails.
        Structures.dataloggervalues_area = Windows1252.GetBytes("aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa")
        'device control block and timeouts
        GetCommState(handlenumber, DCB)
        'Fill in some DCB values, especially set no RTS CTS
        DCB.DCBlength = 28 'this is essential for GetCommState
        ' The line runs at 9600 baud with 8 data bits, no parity and one stop bit. The device must
        ' use the same framing, or its echoes will not match.
        DCB.BaudRate = 9600
        ' fBitFields packs all DCB flag bits into one number, so changing a single flag means
        ' recomputing this whole value.
        DCB.fBitFields = 4113
        DCB.wReserved = 0
        ' XonLim and XoffLim are the input buffer levels for software flow control; the port acts
        ' on them only when the flag bits in fBitFields enable that control.
        DCB.XonLim = 2048
        DCB.XoffLim = 512
        DCB.ByteSize = 8
        DCB.Parity = NOPARITY
        DCB.StopBits = ONESTOPBIT
        ' 17 and 19 are the standard DC1 and DC3 control codes, used here as the XON and XOFF
        ' characters.
        DCB.XonChar = 17
        DCB.XoffChar = 19
        ' With ErrorChar, EofChar and EvtChar at 0, all three special characters are the NUL byte.
        DCB.ErrorChar = 0
        DCB.EofChar = 0
        DCB.EvtChar = 0
        ' Both reserved fields are written as 0 so the structure passed to SetCommState carries no
        ' leftover values from GetCommState in them.
        DCB.wReserved1 = 0
        'now again setting DCB settings
        Dim writeDCB As Boolean = SetCommState(handlenumber, DCB)
        ' Fails when handlenumber holds no open port; every send and echo wait below then fails
        ' too.
        If Not writeDCB Then mistake = 1
        ' With ReadIntervalTimeout and ReadTotalTimeoutMultiplier at 0, a read's total limit is
        ' only the 5000 ms constant, so a one-byte ReadFile that gets no data returns after about
        ' five seconds with nBytes 0.
        TimeOuts.ReadIntervalTimeout = 0 'original 250
        TimeOuts.ReadTotalTimeoutConstant = 5000 'original 5000
        TimeOuts.ReadTotalTimeoutMultiplier = 0 'original10
        ' Both write fields at 0 mean writes get no total timeout.
        TimeOuts.WriteTotalTimeoutConstant = 0
        TimeOuts.WriteTotalTimeoutMultiplier = 0
        ' The result of SetCommTimeouts is not checked, so mistake only reflects whether
        ' SetCommState succeeded.
        SetCommTimeouts(handlenumber, TimeOuts)
        'end of serial port open communication programming
        Dim k As Integer = 0
        ' sendungen counts how many times an hours sequence has been started in this call. It is
        ' not reset inside the function, so the limit covers all restarts of one call together.
        Dim sendungen As Integer = 0
        ' Each buffer has an upper bound of 1, so it holds two bytes, and every read fills only
        ' element 0. The buffers are not cleared between characters; only the hours branches
        ' clear them when they start or restart. After a read that returns nothing, element 0
        ' still holds its earlier content: 0 on a first pass, or the byte stored before.
        Dim b_0(1), c_0(1), x_0(1), p_0(1), h_0(1), y_0(1), s_0(1), z_0(1), v_0(1) As Byte
        ' k counts ReadFile attempts for the current character. It and nBytes must both be 0
        ' before every wait loop, which is why every loop below is followed by resetting them.
        k = 0
        '################### begin code ##################################
        If command_to_send = "menuestate" Then
            ' zweiteziffer receives the two characters from dez_hex_converter. If switch is
            ' neither "on" nor "off", both stay Nothing, none of the sixteen tests below match,
            ' and only the seven fixed characters are sent.
            Dim zweiteziffer(1) As String
            ' "on" converts the sum and "off" the difference: with value_old 3 and value_new 2 the
            ' converter gets 5 for "on" and 1 for "off".
            If switch = "on" Then
                dez_hex_converter((value_old + value_new), zweiteziffer(0), zweiteziffer(1))
            End If
            If switch = "off" Then
                dez_hex_converter((value_old - value_new), zweiteziffer(0), zweiteziffer(1))
            End If
            ' This branch starts with the same six characters "%", "c", "x", "P", "H", "O" that
            ' every branch sends; only the seventh character, here "G", and the value characters
            ' after it differ.
            TransmitCommChar(handlenumber, Asc("%"))
            ' The loop ends as soon as one read returns at least one byte, whatever that byte is,
            ' or after 30 reads. With the 5000 ms read limit, a silent device can hold one
            ' character for up to 30 such waits.
            Do Until nBytes > 0 Or k = 30
                ' In every branch each buffer takes the echo of the same position: b_0 for "%",
                ' c_0 for "c", x_0 for "x", p_0 for "P", h_0 for "H", y_0 for "O", s_0 for the
                ' seventh character, z_0 for the eighth and v_0 for the ninth.
                ReadFile(handlenumber, b_0, 1, nBytes, osread)
                k += 1
            Loop
            ' The log shows the echoed byte as a decimal number and k as the count of reads used.
            ' A "%" echoed on the first read prints 37 and i= 1.
            Debug.WriteLine("meneuestate echo_0(0)  " & b_0(0) & "  i= " & k)
            ' Clearing nBytes lets the next loop wait again. Left at 1, the next Do Until would
            ' test true before any read and skip the wait entirely.
            nBytes = 0
            k = 0
            ' The menu branches never look at the echoed bytes. A "?" or a wrong echo shows only
            ' in the debug output and does not stop or restart the sequence.
            TransmitCommChar(handlenumber, Asc("c"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, c_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("menuestate echo_1(0)  " & c_0(0) & "  i= " & k)
            nBytes = 0
            k = 0
            '443 x=x position
            TransmitCommChar(handlenumber, Asc("x"))
            ' The echo of "x" lands in x_0; as with the other fixed characters, the loop gives up
            ' after 30 reads and the sequence goes on regardless.
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, x_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("menuestate echo_2(0)  " & x_0(0) & "  i= " & k)
            nBytes = 0
            k = 0
            'P
            TransmitCommChar(handlenumber, Asc("P"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, p_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("menuestate echo_3(0)  " & p_0(0) & "  i= " & k)
            nBytes = 0
            k = 0
            'H
            TransmitCommChar(handlenumber, Asc("H"))
            ' The "H" echo lands in h_0. Its debug label echo_4 counts positions from 0, so it
            ' marks the fifth character sent.
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, h_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("menuestate echo_4(0)  " & h_0(0) & "  i= " & k)
            nBytes = 0
            k = 0
            'O
            TransmitCommChar(handlenumber, Asc("O"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, y_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("menuestate echo_5(0)  " & y_0(0) & "  i= " & k)
            nBytes = 0
            k = 0
            'G
            TransmitCommChar(handlenumber, Asc("G"))
            ' The seventh character "G" is what marks this as the menuestate sequence; its echo
            ' goes to s_0.
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, s_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("menuestate echo_6(0)  " & s_0(0) & "  i= " & k)
            nBytes = 0
            k = 0
            'zweiteziffer
            If zweiteziffer(1) = "0" Then
                TransmitCommChar(handlenumber, Asc("0"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                ' All sixteen blocks log under the same label echo_7, so the log shows the echo
                ' but not which test matched.
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            ' Each matching test waits for its echo in z_0 just as the fixed characters do; the
            ' sixteen blocks differ only in the character they send.
            If zweiteziffer(1) = "1" Then
                TransmitCommChar(handlenumber, Asc("1"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "2" Then
                TransmitCommChar(handlenumber, Asc("2"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "3" Then
                TransmitCommChar(handlenumber, Asc("3"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "4" Then
                TransmitCommChar(handlenumber, Asc("4"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "5" Then
                TransmitCommChar(handlenumber, Asc("5"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "6" Then
                TransmitCommChar(handlenumber, Asc("6"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "7" Then
                TransmitCommChar(handlenumber, Asc("7"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "8" Then
                TransmitCommChar(handlenumber, Asc("8"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            ' From here the tests cover the letters "A" to "F", so zweiteziffer(1) can be any
            ' single uppercase hex digit from "0" to "F".
            If zweiteziffer(1) = "9" Then
                TransmitCommChar(handlenumber, Asc("9"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "A" Then
                TransmitCommChar(handlenumber, Asc("A"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "B" Then
                TransmitCommChar(handlenumber, Asc("B"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "C" Then
                TransmitCommChar(handlenumber, Asc("C"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "D" Then
                TransmitCommChar(handlenumber, Asc("D"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "E" Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(1) = "F" Then
                TransmitCommChar(handlenumber, Asc("F"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_7(0)  " & z_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            'diez
            If zweiteziffer(0) = "0" Then
                TransmitCommChar(handlenumber, Asc("0"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                ' All blocks of this second group log under echo_8, the ninth position.
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "1" Then
                TransmitCommChar(handlenumber, Asc("1"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "2" Then
                TransmitCommChar(handlenumber, Asc("2"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "3" Then
                TransmitCommChar(handlenumber, Asc("3"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "4" Then
                TransmitCommChar(handlenumber, Asc("4"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "5" Then
                TransmitCommChar(handlenumber, Asc("5"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "6" Then
                TransmitCommChar(handlenumber, Asc("6"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "7" Then
                TransmitCommChar(handlenumber, Asc("7"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "8" Then
                TransmitCommChar(handlenumber, Asc("8"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "9" Then
                TransmitCommChar(handlenumber, Asc("9"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "A" Then
                TransmitCommChar(handlenumber, Asc("A"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "B" Then
                TransmitCommChar(handlenumber, Asc("B"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "C" Then
                TransmitCommChar(handlenumber, Asc("C"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "D" Then
                TransmitCommChar(handlenumber, Asc("D"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            If zweiteziffer(0) = "E" Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
            ' After this last test the branch ends, having sent nine characters at most: seven
            ' fixed ones and two from the converter.
            If zweiteziffer(0) = "F" Then
                TransmitCommChar(handlenumber, Asc("F"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("menuestate echo_8(0)  " & v_0(0) & "  i= " & k)
                nBytes = 0
                k = 0
            End If
        ElseIf command_to_send = "menustate2" Then
            ' menustate2 computes the two value characters the same way as menuestate but sends
            ' "H" as its seventh character and writes no debug output.
            Dim zweiteziffer(1) As String
            'zweiteziffer setzen
            If switch = "on" Then
                dez_hex_converter((value_old + value_new), zweiteziffer(0), zweiteziffer(1))
            End If
            ' With switch "off" and value_new larger than value_old the difference passed on is
            ' negative; what characters that yields is decided by dez_hex_converter.
            If switch = "off" Then
                dez_hex_converter((value_old - value_new), zweiteziffer(0), zweiteziffer(1))
            End If
            ' Every wait in this branch follows the same loop as above, but none of the echoes is
            ' logged or checked.
            TransmitCommChar(handlenumber, Asc("%"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, b_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            TransmitCommChar(handlenumber, Asc("c"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, c_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            '443 x=x position
            TransmitCommChar(handlenumber, Asc("x"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, x_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'P
            TransmitCommChar(handlenumber, Asc("P"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, p_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'H
            TransmitCommChar(handlenumber, Asc("H"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, h_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'O
            TransmitCommChar(handlenumber, Asc("O"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, y_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'H
            TransmitCommChar(handlenumber, Asc("H"))
            ' The seventh character here is "H", the same character as the fifth; its echo goes to
            ' s_0.
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, s_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'zweiteziffer
            If zweiteziffer(1) = "0" Then TransmitCommChar(handlenumber, Asc("0"))
            If zweiteziffer(1) = "1" Then TransmitCommChar(handlenumber, Asc("1"))
            If zweiteziffer(1) = "2" Then TransmitCommChar(handlenumber, Asc("2"))
            If zweiteziffer(1) = "3" Then TransmitCommChar(handlenumber, Asc("3"))
            If zweiteziffer(1) = "4" Then TransmitCommChar(handlenumber, Asc("4"))
            If zweiteziffer(1) = "5" Then TransmitCommChar(handlenumber, Asc("5"))
            If zweiteziffer(1) = "6" Then TransmitCommChar(handlenumber, Asc("6"))
            If zweiteziffer(1) = "7" Then TransmitCommChar(handlenumber, Asc("7"))
            If zweiteziffer(1) = "8" Then TransmitCommChar(handlenumber, Asc("8"))
            If zweiteziffer(1) = "9" Then TransmitCommChar(handlenumber, Asc("9"))
            If zweiteziffer(1) = "A" Then TransmitCommChar(handlenumber, Asc("A"))
            If zweiteziffer(1) = "B" Then TransmitCommChar(handlenumber, Asc("B"))
            If zweiteziffer(1) = "C" Then TransmitCommChar(handlenumber, Asc("C"))
            If zweiteziffer(1) = "D" Then TransmitCommChar(handlenumber, Asc("D"))
            If zweiteziffer(1) = "E" Then TransmitCommChar(handlenumber, Asc("E"))
            If zweiteziffer(1) = "F" Then TransmitCommChar(handlenumber, Asc("F"))
            ' If no test matched, this loop still reads and waits out its limits unless a stray
            ' byte arrives.
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, z_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'dieziffer
            If zweiteziffer(0) = "0" Then TransmitCommChar(handlenumber, Asc("0"))
            If zweiteziffer(0) = "1" Then TransmitCommChar(handlenumber, Asc("1"))
            If zweiteziffer(0) = "2" Then TransmitCommChar(handlenumber, Asc("2"))
            If zweiteziffer(0) = "3" Then TransmitCommChar(handlenumber, Asc("3"))
            If zweiteziffer(0) = "4" Then TransmitCommChar(handlenumber, Asc("4"))
            If zweiteziffer(0) = "5" Then TransmitCommChar(handlenumber, Asc("5"))
            If zweiteziffer(0) = "6" Then TransmitCommChar(handlenumber, Asc("6"))
            If zweiteziffer(0) = "7" Then TransmitCommChar(handlenumber, Asc("7"))
            If zweiteziffer(0) = "8" Then TransmitCommChar(handlenumber, Asc("8"))
            If zweiteziffer(0) = "9" Then TransmitCommChar(handlenumber, Asc("9"))
            If zweiteziffer(0) = "A" Then TransmitCommChar(handlenumber, Asc("A"))
            If zweiteziffer(0) = "B" Then TransmitCommChar(handlenumber, Asc("B"))
            If zweiteziffer(0) = "C" Then TransmitCommChar(handlenumber, Asc("C"))
            If zweiteziffer(0) = "D" Then TransmitCommChar(handlenumber, Asc("D"))
            If zweiteziffer(0) = "E" Then TransmitCommChar(handlenumber, Asc("E"))
            If zweiteziffer(0) = "F" Then TransmitCommChar(handlenumber, Asc("F"))
            ' This is the last read of menustate2; after it the branch falls through to the
            ' Return.
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, v_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
        ElseIf command_to_send = "eveninghours" Then 'Status of LCD Dispaly(call cregister and check answer)
' Restart point for eveninghours. An echo of "?" after any character jumps back here and resends
' the whole sequence from "%". nBytes and k are already 0 at every jump, so each restart begins
' with fresh waits, and the echo buffers are cleared, so a "?" left in one cannot restart the
' sequence again after a read that times out. While the device keeps answering "?", the sequence
' is sent at most four times; then mistake is 2 and the function returns 2.
retransmit_evening:
            ' ReDim without Preserve makes new zero-filled arrays for all nine buffers, so every
            ' echo test on this pass compares only bytes read during this pass.
            ReDim b_0(1), c_0(1), x_0(1), p_0(1), h_0(1), y_0(1), s_0(1), z_0(1), v_0(1)
            ' The count rises before the limit test, so the first pass makes sendungen 1. A "?" on
            ' passes 1 to 4 pushes it to 5, and that fifth start returns instead of sending.
            sendungen += 1
            ' In a single-line If, both statements after Then belong to the condition, so mistake
            ' becomes 2 only together with the early return.
            If sendungen > 4 Then mistake = 2 : Return 2
            ' The evening sequence is "%", "c", "x", "P", "H", "O", "I", "0", then one character
            ' chosen by value_new, each checked for a "?" echo.
            TransmitCommChar(handlenumber, Asc("%"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, b_0, 1, nBytes, osread)
                k += 1
            Loop
            ' The 37 in the text is the decimal code of "%", printed beside the echoed value for
            ' comparison.
            Debug.WriteLine("eveninghours echo_0(0) :37 :  " & b_0(0))
            nBytes = 0
            k = 0
            '63? and if the answer is ? = error then retransmit first char and start from beginning
            If b_0(0) = Asc("?") Then GoTo retransmit_evening
            'Selection of register 0 body 0
            TransmitCommChar(handlenumber, Asc("c"))
            '99?
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, c_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("eveninghours echo_1(0) :99 :   " & c_0(0))
            nBytes = 0
            k = 0
            ' If the device answers "c" with "?" (63), control jumps back and sendungen goes up by
            ' one. A missing echo leaves c_0(0) at 0 and lets the sequence continue with "x".
            If c_0(0) = Asc("?") Then GoTo retransmit_evening
            'Demand value:120
            TransmitCommChar(handlenumber, Asc("x"))
            '=120 corresponds to 7,5C
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, x_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("eveninghours echo_2(0) :120 :  " & x_0(0))
            nBytes = 0
            k = 0
            ' As after every character in this branch, a rejection of "x" restarts the whole
            ' sequence from "%", not only the rejected character.
            If x_0(0) = Asc("?") Then GoTo retransmit_evening
            'P
            TransmitCommChar(handlenumber, Asc("P"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, p_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("eveninghours echo_3(0) :80 :  " & p_0(0))
            nBytes = 0
            k = 0
            If p_0(0) = Asc("?") Then GoTo retransmit_evening
            'H
            TransmitCommChar(handlenumber, Asc("H"))
            '72?
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, h_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("eveninghours echo_4(0) :72 :  " & h_0(0))
            nBytes = 0
            k = 0
            If h_0(0) = Asc("?") Then GoTo retransmit_evening
            'O
            TransmitCommChar(handlenumber, Asc("O"))
            '79?
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, y_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("eveninghours echo_5(0) :72 :  " & y_0(0))
            nBytes = 0
            k = 0
            ' The "O" echo in y_0 is checked the same way before the branch-specific seventh
            ' character goes out.
            If y_0(0) = Asc("?") Then GoTo retransmit_evening
            'Demand value "Range":73
            TransmitCommChar(handlenumber, Asc("I"))
            '=73 corresponds to 17,3C
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, s_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("eveninghours echo_6(0) :73 :  " & s_0(0))
            nBytes = 0
            k = 0
            ' The "I" sent just before this check is the only character in which this sequence
            ' differs from morninghours, which sends "J" in this position.
            If s_0(0) = Asc("?") Then GoTo retransmit_evening
            ' The fixed "0" before the value character has its echo in z_0 and is checked for "?"
            ' like the others.
            TransmitCommChar(handlenumber, Asc("0"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, z_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("eveninghours echo_7(0) :48 :  " & z_0(0))
            nBytes = 0
            k = 0
            If z_0(0) = Asc("?") Then GoTo retransmit_evening
            ' value_new picks the final character: 0 to 9 send "0" to "9", and 10 sends "A". Any
            ' other value sends no final character. The "?" test at the end then looks at whatever
            ' v_0 already held.
            If value_new = 0 Then
                TransmitCommChar(handlenumber, Asc("0"))
                '48 Retransmit-Routine einfügen
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("eveninghours echo_8(0) :48 :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 1 Then
                TransmitCommChar(handlenumber, Asc("1"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("eveninghours echo_8(0) :49 :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 2 Then
                TransmitCommChar(handlenumber, Asc("2"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("eveninghours echo_8(0) :50 :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 3 Then
                TransmitCommChar(handlenumber, Asc("3"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("eveninghours echo_8(0) :51 :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 4 Then
                TransmitCommChar(handlenumber, Asc("4"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("eveninghours echo_8(0) :52 :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 5 Then
                TransmitCommChar(handlenumber, Asc("5"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("eveninghours echo_8(0) :53 :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 6 Then
                TransmitCommChar(handlenumber, Asc("6"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("eveninghours echo_8(0) :54 :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 7 Then
                TransmitCommChar(handlenumber, Asc("7"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("eveninghours echo_8(0) :55 :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 8 Then
                TransmitCommChar(handlenumber, Asc("8"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("eveninghours echo_8(0) :56 :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 9 Then
                TransmitCommChar(handlenumber, Asc("9"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("eveninghours echo_8(0) :57 :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            ' 10 is the only value above 9 handled here and maps to "A"; 11 and higher fall
            ' through without a final character.
            If value_new = 10 Then
                TransmitCommChar(handlenumber, Asc("A"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("eveninghours echo_8(0) :65 :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            ' This test runs after whichever value block ran. Only an echoed "?" for the final
            ' character restarts; a pass without one leaves the If chain and goes to the Return.
            If v_0(0) = Asc("?") Then GoTo retransmit_evening
        ElseIf command_to_send = "morninghours" Then 'Status of LCD Dispaly(call cregister and check answer)
' Restart target for morninghours, following the same rules as the evening label: buffers renewed,
' sendungen counted against the same limit, and a "?" echo at any step jumps back here.
retransmit_morning:
            ReDim b_0(1), c_0(1), x_0(1), p_0(1), h_0(1), y_0(1), s_0(1), z_0(1), v_0(1)
            sendungen += 1
            ' sendungen is shared with the evening label, but only one branch runs per call, so
            ' either hours command gets up to four starts of its own.
            If sendungen > 4 Then mistake = 2 : Return 2
            TransmitCommChar(handlenumber, Asc("%"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, b_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("morninghours echo_0(0) :  " & b_0(0))
            nBytes = 0
            k = 0
            '63? and if the answer is ? = error then retransmit first char and start from beginning
            If b_0(0) = Asc("?") Then GoTo retransmit_morning
            'Selection of register 0 body 0
            TransmitCommChar(handlenumber, Asc("c"))
            '99?
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, c_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("morninghours echo_1(0) :  " & c_0(0))
            nBytes = 0
            k = 0
            ' As in the evening branch, only an echoed "?" restarts; an empty read leaves the
            ' renewed buffer at 0 and the sequence goes on.
            If c_0(0) = Asc("?") Then GoTo retransmit_morning
            'Demand value:120
            TransmitCommChar(handlenumber, Asc("x"))
            '=120 corresponds to 7,5C
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, x_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("morninghours echo_2(0) :  " & x_0(0))
            nBytes = 0
            k = 0
            If x_0(0) = Asc("?") Then GoTo retransmit_morning
            'P
            TransmitCommChar(handlenumber, Asc("P"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, p_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("morninghours echo_3(0) :  " & p_0(0))
            nBytes = 0
            k = 0
            If p_0(0) = Asc("?") Then GoTo retransmit_morning
            'H
            TransmitCommChar(handlenumber, Asc("H"))
            '72?
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, h_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("morninghours echo_4(0) :  " & h_0(0))
            nBytes = 0
            k = 0
            If h_0(0) = Asc("?") Then GoTo retransmit_morning
            'O
            TransmitCommChar(handlenumber, Asc("O"))
            '79?
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, y_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("morninghours echo_5(0) :  " & y_0(0))
            nBytes = 0
            k = 0
            If y_0(0) = Asc("?") Then GoTo retransmit_morning
            'J
            TransmitCommChar(handlenumber, Asc("J"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, s_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("morninghours echo_6(0) :  " & s_0(0))
            nBytes = 0
            k = 0
            ' "J" in this position is what separates this sequence from eveninghours; everything
            ' else, including the 0 to 10 mapping of value_new, is the same.
            If s_0(0) = Asc("?") Then GoTo retransmit_morning
            ' The fixed "0" before the value character is checked like every other character of
            ' this sequence.
            TransmitCommChar(handlenumber, Asc("0"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, z_0, 1, nBytes, osread)
                k += 1
            Loop
            Debug.WriteLine("morninghours echo_7(0) :  " & z_0(0))
            nBytes = 0
            k = 0
            If z_0(0) = Asc("?") Then GoTo retransmit_morning
            ' Values 0 to 9 each send their own digit, so value_new 3 sends "3" and reads its echo
            ' into v_0.
            If value_new = 0 Then
                TransmitCommChar(handlenumber, Asc("0"))
                '48 Retransmit-Routine einfügen
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("morninghours echo_8(0) :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 1 Then
                TransmitCommChar(handlenumber, Asc("1"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("morninghours echo_8(0) :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 2 Then
                TransmitCommChar(handlenumber, Asc("2"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("morninghours echo_8(0) :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 3 Then
                TransmitCommChar(handlenumber, Asc("3"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("morninghours echo_8(0) :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 4 Then
                TransmitCommChar(handlenumber, Asc("4"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("morninghours echo_8(0) :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 5 Then
                TransmitCommChar(handlenumber, Asc("5"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("morninghours echo_8(0) :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 6 Then
                TransmitCommChar(handlenumber, Asc("6"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("morninghours echo_8(0) :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 7 Then
                TransmitCommChar(handlenumber, Asc("7"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("morninghours echo_8(0) :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 8 Then
                TransmitCommChar(handlenumber, Asc("8"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("morninghours echo_8(0) :  " & v_0(0))
                nBytes = 0
                k = 0
            End If
            If value_new = 9 Then
                TransmitCommChar(handlenumber, Asc("9"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("morninghours echo_8(0) :  " & v_0(0))
                nBytes = 0
                k = 0
            End If

            ' value_new 10 sends "A". Values outside 0 to 10 send no final character and leave
            ' v_0(0) at 0 from the ReDim, so the check below does not restart.
            If value_new = 10 Then
                TransmitCommChar(handlenumber, Asc("A"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                Debug.WriteLine("morninghours echo_8(0) :  " & v_0(0))
                nBytes = 0
                k = 0
            End If

            ' After a pass with no "?" echo, control leaves the branch and the function returns 0
            ' through Funktionsausfuehrung.
            If v_0(0) = Asc("?") Then GoTo retransmit_morning
        ElseIf command_to_send = "clear_datalogger" Then
            ' clear_datalogger takes none of the parameters into account. It sends the same nine
            ' characters on every call: the shared lead-in, "L", and "A" twice.
            TransmitCommChar(handlenumber, Asc("%"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, b_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            ' No echo is checked in this branch; a missing echo only costs the wait limit before
            ' the next character goes out.
            TransmitCommChar(handlenumber, Asc("c"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, c_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'Cregister
            TransmitCommChar(handlenumber, Asc("x"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, x_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'P
            TransmitCommChar(handlenumber, Asc("P"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, p_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'H
            TransmitCommChar(handlenumber, Asc("H"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, h_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'O
            TransmitCommChar(handlenumber, Asc("O"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, y_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'L
            TransmitCommChar(handlenumber, Asc("L"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, s_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'A
            TransmitCommChar(handlenumber, Asc("A"))
            ' The two "A" characters are echoed into z_0 and then v_0, the slots the value
            ' characters use in the other branches.
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, z_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'A
            TransmitCommChar(handlenumber, Asc("A"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, v_0, 1, nBytes, osread)
                k += 1
            Loop
            ' The counters are cleared after the last read even though nothing reads them before
            ' the function returns.
            nBytes = 0
            k = 0

        ElseIf command_to_send = "nightlevel" Then 'Status of LCD Dispaly(call cregister and check answer)
            ' nightlevel sends the lead-in and "M", then, for value_new 1 to 13, one hex character
            ' for the value followed by "E". Value 0, negative values and values above 13 send
            ' only the first seven characters.
            TransmitCommChar(handlenumber, Asc("%"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, b_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'Selection of register 0 body 0
            TransmitCommChar(handlenumber, Asc("c"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, c_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'Demand value:120
            TransmitCommChar(handlenumber, Asc("x"))
            '=120 corresponds to 7,5C
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, x_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'P
            TransmitCommChar(handlenumber, Asc("P"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, p_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'H
            TransmitCommChar(handlenumber, Asc("H"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, h_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'O
            TransmitCommChar(handlenumber, Asc("O"))
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, y_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            'M
            TransmitCommChar(handlenumber, Asc("M"))
            ' The echo of "M" goes to s_0 and is not examined; the branch goes straight on to the
            ' value character.
            Do Until nBytes > 0 Or k = 30
                ReadFile(handlenumber, s_0, 1, nBytes, osread)
                k += 1
            Loop
            nBytes = 0
            k = 0
            ' The value character and the closing "E" sit in two separate Ifs with the same test,
            ' so both run in order: value_new 4 sends "4" and then "E".
            If value_new = 1 Then
                TransmitCommChar(handlenumber, Asc("1"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            ' The closing "E" is echoed into v_0, the ninth position, matching where the other
            ' branches put their last character.
            If value_new = 1 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 2 Then
                TransmitCommChar(handlenumber, Asc("2"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            ' For value_new 2 the pair sent is "2" then "E"; the same pattern continues up to 9.
            If value_new = 2 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 3 Then
                TransmitCommChar(handlenumber, Asc("3"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 3 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 4 Then
                TransmitCommChar(handlenumber, Asc("4"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 4 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 5 Then
                TransmitCommChar(handlenumber, Asc("5"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 5 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 6 Then
                TransmitCommChar(handlenumber, Asc("6"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 6 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 7 Then
                TransmitCommChar(handlenumber, Asc("7"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 7 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 8 Then
                TransmitCommChar(handlenumber, Asc("8"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 8 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 9 Then
                TransmitCommChar(handlenumber, Asc("9"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 9 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            ' From 10 up the value character is a letter: 10 sends "A", 11 "B", 12 "C", 13 "D",
            ' each still followed by "E".
            If value_new = 10 Then
                TransmitCommChar(handlenumber, Asc("A"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 10 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 11 Then
                TransmitCommChar(handlenumber, Asc("B"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 11 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 12 Then
                TransmitCommChar(handlenumber, Asc("C"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 12 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            ' 13 is the highest value handled; its "D" and "E" are the last pair this branch can
            ' send.
            If value_new = 13 Then
                TransmitCommChar(handlenumber, Asc("D"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, z_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If
            If value_new = 13 Then
                TransmitCommChar(handlenumber, Asc("E"))
                Do Until nBytes > 0 Or k = 30
                    ReadFile(handlenumber, v_0, 1, nBytes, osread)
                    k += 1
                Loop
                nBytes = 0
                k = 0
            End If

        ElseIf command_to_send = "load on" Then 'load the LCD Dispaly(call cregister and check answer)
            ' The load commands use one ReadFile per character and no retry loop, so each echo
            ' gets a single read bounded by the 5000 ms limit, and nBytes is not examined.
            TransmitCommChar(handlenumber, Asc("%"))
            ' Whatever this read returns, the next character goes out right after it; a late echo
            ' can then be picked up by the following read instead of the one meant for it.
            ReadFile(handlenumber, b_0, 1, nBytes, osread)
            'Selection of register 0 body 0
            TransmitCommChar(handlenumber, Asc("c"))
            ReadFile(handlenumber, c_0, 1, nBytes, osread)
            'Demand value:120
            TransmitCommChar(handlenumber, Asc("x"))
            '=120 corresponds to 7,5C
            ReadFile(handlenumber, x_0, 1, nBytes, osread)
            'P
            TransmitCommChar(handlenumber, Asc("P"))
            ReadFile(handlenumber, p_0, 1, nBytes, osread)
            'H
            TransmitCommChar(handlenumber, Asc("H"))
            ReadFile(handlenumber, h_0, 1, nBytes, osread)
            'O
            TransmitCommChar(handlenumber, Asc("O"))
            ReadFile(handlenumber, y_0, 1, nBytes, osread)
            'R
            TransmitCommChar(handlenumber, Asc("R"))
            ' The seventh character "R" is shared by both load commands; the two characters after
            ' it set their tail.
            ReadFile(handlenumber, s_0, 1, nBytes, osread)
            ' The eighth character "0" is the same in load on and load off.
            TransmitCommChar(handlenumber, Asc("0"))
            ReadFile(handlenumber, z_0, 1, nBytes, osread)
            ' The last character is what separates the two load commands: "1" here, "0" in load
            ' off.
            TransmitCommChar(handlenumber, Asc("1"))
            ' This read ends the branch; it is not checked and the function goes on to return 0.
            ReadFile(handlenumber, v_0, 1, nBytes, osread)


        ElseIf command_to_send = "load off" Then 'load the LCD Dispaly(call cregister and check answer)
            ' load off repeats load on character for character except for the final one.
            TransmitCommChar(handlenumber, Asc("%"))
            ReadFile(handlenumber, b_0, 1, nBytes, osread)
            'Selection of register 0 body 0
            TransmitCommChar(handlenumber, Asc("c"))
            ReadFile(handlenumber, c_0, 1, nBytes, osread)
            'Demand value:120
            TransmitCommChar(handlenumber, Asc("x"))
            '=120 corresponds to 7,5C
            ReadFile(handlenumber, x_0, 1, nBytes, osread)
            'P
            TransmitCommChar(handlenumber, Asc("P"))
            ReadFile(handlenumber, p_0, 1, nBytes, osread)
            'H
            TransmitCommChar(handlenumber, Asc("H"))
            ReadFile(handlenumber, h_0, 1, nBytes, osread)
            'O
            TransmitCommChar(handlenumber, Asc("O"))
            ReadFile(handlenumber, y_0, 1, nBytes, osread)
            'R
            TransmitCommChar(handlenumber, Asc("R"))
            ReadFile(handlenumber, s_0, 1, nBytes, osread)
            ' As in load on, the eighth character is "0" and its echo goes to z_0.
            TransmitCommChar(handlenumber, Asc("0"))
            ReadFile(handlenumber, z_0, 1, nBytes, osread)
            ' This "0" in the last position is the only difference from the "1" that load on
            ' sends.
            TransmitCommChar(handlenumber, Asc("0"))
            ' Like every read in the load branches, this one is taken once and its result is not
            ' checked.
            ReadFile(handlenumber, v_0, 1, nBytes, osread)
        End If
        ' Reached by every path except the early Return 2, so the caller gets 0 here and must look
        ' at mistake to learn of a settings failure. mistake is only ever raised in this function,
        ' never reset, so a value passed in stays unchanged when nothing fails.
        Return Funktionsausfuehrung
    End Function
End Module
