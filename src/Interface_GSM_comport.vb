' Drives a serial port through Win32 kernel32 calls to exchange bytes with a microcontroller or
' modem. interface_open_comport obtains a handle, and interface_close_comport releases one.
' interface_communication_mcu_comport and interface_sende_schnell_für_modem reconfigure the line
' on the module handle handlenumber before every transfer, so handlenumber must refer to an open
' port before either is called. Timing and retry limits come from the public *_vorgabe fields. The
' transfer routine keeps the shared progress fields fortschrittsnummer, Countdown,
' data_until_transmission_finished, Anzahl_* and Queuenumber current, so other code can display
' progress while it runs.
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Permissions
Imports System.IO.Ports
Imports System.Runtime.CompilerServices


Module Interface_GSM_comport


    ''' <summary>
    ''' Settings read at the start of every interface_communication_mcu_comport call. The two
    ''' wartezeit values become Win32 read timeouts in milliseconds, and the wiederholungen values
    ''' cap how many reads are tried. For example, an antwortwartezeit of 500 with 20 repetitions
    ''' lets a reply take up to about 10 seconds before the call returns 2.
    ''' </summary>
    Public echowartezeit_vorgabe As Integer
    Public antwortwartezeit_vorgabe As Integer
    Public wiederholungen_warten_auf_echo_vorgabe As Integer
    Public wiederholungen_warten_auf_antwort_vorgabe As Integer

    Public echowartezeit_vorgabe_USB As Integer
    Public antwortwartezeit_vorgabe_USB As Integer
    Public wiederholungen_warten_auf_echo_vorgabe_USB As Integer
    Public wiederholungen_warten_auf_antwort_vorgabe_USB As Integer

    ''' <summary>
    ''' Progress value. Each step increments it, and sending and receiving set it to
    ''' fortschrittsbalken_max_value - Countdown.
    ''' </summary>
    Public fortschrittsnummer As Integer
    ''' <summary>
    ''' Bytes still to move across a whole job, counting both sent and expected reply bytes. The
    ''' caller presets it, and interface_communication_mcu_comport only ever decreases it.
    ''' </summary>
    Public data_until_transmission_finished As Integer
    ''' <summary>
    ''' Copied into the DCB on every transfer call, so a change takes effect with the next call.
    ''' </summary>
    Public baudrate As Integer
    Public Anzahl_gesamt_anzahl As Integer
    Public Anzahl_schon_empfangen As Integer
    ''' <summary>
    ''' Status text rebuilt after each reply read. It becomes "-1" once a full reply has arrived.
    ''' </summary>
    Public Queuenumber As String
    Public fortschrittsbalken_max_value As Integer
    Public Countdown As Integer
    ''' <summary>
    ''' Auto marshaling selects the Unicode or ANSI CreateFile to match the platform.
    ''' </summary>
    Declare Auto Function CreateFile Lib "kernel32.dll" Alias "CreateFile" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr


    Declare Auto Function GetCommState Lib "kernel32.dll" (ByVal nCid As IntPtr, ByRef lpDCB As DCB) As Boolean
    Declare Auto Function SetCommState Lib "kernel32.dll" (ByVal nCid As IntPtr, ByRef lpDCB As DCB) As Boolean
    Declare Auto Function GetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, ByRef lpCommTimeouts As COMMTIMEOUTS) As Boolean
    Declare Auto Function SetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, ByRef lpCommTimeouts As COMMTIMEOUTS) As Boolean
    ''' <summary>
    ''' The handle is opened without the overlapped flag, so WriteFile and ReadFile block until they
    ''' finish or the port timeouts expire.
    ''' </summary>
    Declare Auto Function WriteFile Lib "kernel32.dll" (ByVal hFile As IntPtr, ByVal lpBuffer As Byte(), ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByRef lpOverlapped As OVERLAPPED) As Boolean
    Declare Auto Function ReadFile Lib "kernel32.dll" (ByVal hFile As IntPtr, ByVal lpBuffer As Byte(), ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByRef lpOverlapped As OVERLAPPED) As Boolean


    Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean
    Declare Function TransmitCommChar Lib "kernel32.dll" (ByVal nCid As IntPtr, ByVal zeichen As Byte) As Integer



    ''' <summary>
    ''' Returns 1 without touching handleport when Comporttest gives 1 for the name. Otherwise it
    ''' returns 0 whatever CreateFile yields, so a failed open shows only in handleport.
    ''' </summary>
    Function interface_open_comport(ByVal Portname As String, ByRef handleport As IntPtr)

        Dim fehlerport As Integer


        fortschrittsnummer = fortschrittsnummer + 1
        fehlerport = 0


        ' Comporttest runs first, so CreateFile is never tried for a name that check rejects.
        If Comporttest(Portname) = 1 Then
            fehlerport = 1
        Else
            ' Opens unshared (0), with normal attributes (&H80).
            handleport = CreateFile(Portname, GENERIC_READ Or GENERIC_WRITE, 0, IntPtr.Zero, OPEN_EXISTING, &H80, IntPtr.Zero)


            Debug.WriteLine(" ")
            Debug.WriteLine("#######################################################")
            Debug.WriteLine("Portname: " & Portname)
            Debug.WriteLine("#######################################################")
            Debug.WriteLine(" ")

        End If
        Return fehlerport
    End Function


    ''' <summary>
    ''' Sends write_byte_all one byte at a time, optionally checks each echo, then reads
    ''' number_of_receiving_bytes into read_bytes. Works on handlenumber, not on a passed handle.
    ''' Returns 0 on success, 1 when port state or timeouts cannot be set, 2 when a byte cannot be
    ''' written or an echo or the full reply does not arrive, and 3 when '-' or '.' is echoed for
    ''' another byte.
    ''' </summary>
    Function interface_communication_mcu_comport(ByVal write_byte_all As Byte(), ByVal number_of_sending_bytes As Integer, ByRef echo_byte As Byte(), ByVal with_echo As Boolean, ByRef read_bytes As Byte(), ByVal number_of_receiving_bytes As Integer) As Integer
        Dim i As Integer
        Dim n, n_2 As Integer
        Dim n_gelesen As Integer
        Dim lese_index As Integer
        Dim lese_versuche As Integer
        Dim fehlercomm As Integer
        Dim Dcb As DCB
        Dim puffer As Byte()
        Dim ready As Boolean
        Dim ok_setcomm As Boolean
        Dim puffer_byte As Byte()
        Dim puffer_write As Byte()
        Dim absend_ok As Boolean
        Dim Commto As COMMTIMEOUTS
        Dim ok_com_timeout As Boolean
        Dim os As OVERLAPPED
        Dim os_set As OVERLAPPED
        Dim nn As Integer

        Dim timeout_time_1 As Integer
        Dim timeout_time_2 As Integer
        Dim anzahl_echowiederholung As Integer

        Dim anzahl_empfangswiederhlung As Integer

        fehlercomm = 0
        fortschrittsnummer = fortschrittsnummer + 1
        absend_ok = False
        ready = False
        ok_setcomm = False
        ok_com_timeout = False




        timeout_time_1 = 5000
        timeout_time_2 = 5000
        anzahl_echowiederholung = 2
        anzahl_empfangswiederhlung = 20

        timeout_time_1 = echowartezeit_vorgabe
        timeout_time_2 = antwortwartezeit_vorgabe
        anzahl_echowiederholung = wiederholungen_warten_auf_echo_vorgabe
        anzahl_empfangswiederhlung = wiederholungen_warten_auf_antwort_vorgabe

        'prüft ob Port bereits offen

        ready = GetCommState(handlenumber, Dcb)


        ' GetCommState fails when handlenumber is not an open comm handle. The call then returns 1
        ' before anything is sent.
        If ready = False Then
            fehlercomm = 1

        Else

            ' 28 is the size of the Win32 DCB. The line runs 8 data bits, no parity and one stop
            ' bit.
            Dcb.DCBlength = 28
            Dcb.BaudRate = baudrate
            ' In the Win32 DCB bit layout, &H1011 sets binary mode (bit 0), DTR_CONTROL_ENABLE
            ' (bit 4) and RTS_CONTROL_ENABLE (bit 12). Parity checking, hardware handshaking and
            ' XON/XOFF stay off.
            Dcb.fBitFields = &H1011

            Dcb.wReserved = 0
            ' XonLim, XoffLim, XonChar and XoffChar only take effect with XON/XOFF flow control,
            ' which the bit fields above leave disabled.
            Dcb.XonLim = 2048
            Dcb.XoffLim = 512
            Dcb.ByteSize = 8
            Dcb.Parity = NOPARITY
            Dcb.StopBits = ONESTOPBIT
            Dcb.XonChar = &H11
            Dcb.XoffChar = &H13
            Dcb.ErrorChar = 0
            Dcb.EofChar = 0
            Dcb.EvtChar = 0
            Dcb.wReserved1 = 0


            ok_setcomm = SetCommState(handlenumber, Dcb)
            If ok_setcomm = False Then
                fehlercomm = 1

            Else

                fortschrittsnummer = fortschrittsnummer + 1

                ' Before sending, pending input is drained: up to 100 bytes are read with a 100 ms
                ' total timeout and then discarded. Without this, stale bytes could be taken for
                ' echoes. A call that only receives skips the drain.
                If Not (number_of_sending_bytes = 0) Then


                    Commto.ReadIntervalTimeout = 0
                    Commto.ReadTotalTimeoutConstant = 100
                    Commto.ReadTotalTimeoutMultiplier = 0
                    Commto.WriteTotalTimeoutConstant = 0
                    Commto.WriteTotalTimeoutMultiplier = 0


                    ok_com_timeout = SetCommTimeouts(handlenumber, Commto)

                    If ok_com_timeout = False Then
                        fehlercomm = 1
                        GoTo ende


                    End If


                    ' Indices 0 to 100, enough for the 100-byte drain read. The debug lines print
                    ' only the first ten.
                    ReDim puffer(100)


                    ReadFile(handlenumber, puffer, 100, n, os)

                    Debug.WriteLine("puffer(0): " & puffer(0))
                    Debug.WriteLine("puffer(1): " & puffer(1))
                    Debug.WriteLine("puffer(2): " & puffer(2))
                    Debug.WriteLine("puffer(3): " & puffer(3))
                    Debug.WriteLine("puffer(4): " & puffer(4))
                    Debug.WriteLine("puffer(5): " & puffer(5))
                    Debug.WriteLine("puffer(6): " & puffer(6))
                    Debug.WriteLine("puffer(7): " & puffer(7))
                    Debug.WriteLine("puffer(8): " & puffer(8))
                    Debug.WriteLine("puffer(9): " & puffer(9))

                End If

                ' timeout_time_1 now governs every read, including each echo read, until the reply
                ' timeout replaces it before receiving.
                Commto.ReadIntervalTimeout = 0
                Commto.ReadTotalTimeoutConstant = timeout_time_1
                Commto.ReadTotalTimeoutMultiplier = 0
                Commto.WriteTotalTimeoutConstant = 0
                Commto.WriteTotalTimeoutMultiplier = 0


                ok_com_timeout = SetCommTimeouts(handlenumber, Commto)

                If ok_com_timeout = False Then
                    fehlercomm = 1
                Else

                    'sendet die Bytes
                    ReDim puffer_byte(1)
                    ReDim puffer_write(1)


                    i = 0
                    ' With number_of_sending_bytes = 0 nothing is written and the call goes
                    ' straight to reading the reply.
                    While i <> number_of_sending_bytes

                        puffer_write(0) = write_byte_all(i)


                        ' Bytes go out one per WriteFile so each echo can be matched to the byte
                        ' that caused it.
                        absend_ok = WriteFile(handlenumber, puffer_write, 1, nn, os_set)
                        If absend_ok = False Then
                            fehlercomm = 2
                            GoTo ende
                        End If

                        ' Example: with fortschrittsbalken_max_value 100 and
                        ' data_until_transmission_finished 50, sending one byte makes it 49, so
                        ' Countdown is 49 and fortschrittsnummer is 51.
                        data_until_transmission_finished = data_until_transmission_finished - 1
                        Countdown = data_until_transmission_finished
                        fortschrittsnummer = fortschrittsbalken_max_value - Countdown


                        If (with_echo = False) Then

                        Else

                            Commto.ReadTotalTimeoutConstant = timeout_time_1


                            Dim antwort_length As Integer
                            Dim number_whiletimes As Integer

                            antwort_length = 0
                            number_whiletimes = 0


                            ' puffer_byte(0) still holds the previous echo. Forcing it to differ
                            ' from the byte just sent makes the echo loop read at least once. For
                            ' example, sending 65 after an echo of 65 resets it to 0, and sending
                            ' 0 sets it to 1.
                            If puffer_write(0) = puffer_byte(0) Then

                                puffer_byte(0) = 0

                            End If

                            If puffer_write(0) = 0 Then

                                puffer_byte(0) = 1


                            End If

                            ' Reads up to anzahl_echowiederholung times. Bytes that differ from the
                            ' sent one are dropped until it comes back.
                            While ((puffer_write(0) <> puffer_byte(0)) And (number_whiletimes < anzahl_echowiederholung))

                                ReadFile(handlenumber, puffer_byte, 1, antwort_length, os_set)

                                Debug.WriteLine("echo(0): " & puffer_byte(0))


                                If ((puffer_write(0) <> 45) And (puffer_write(0) <> 46)) And ((puffer_byte(0) = 45) Or (puffer_byte(0) = 46)) Then

                                    fehlercomm = 3
                                    GoTo ende
                                End If

                                number_whiletimes = number_whiletimes + 1


                            End While

                            ' An empty final read, or a last byte that is not the sent one, gives
                            ' 2.
                            If antwort_length < 1 Or puffer_write(0) <> puffer_byte(0) Then
                                fehlercomm = 2
                                GoTo ende

                            End If


                            ' echo_byte must have at least number_of_sending_bytes entries when
                            ' with_echo is set.
                            echo_byte(i) = puffer_byte(0)

                            fortschrittsnummer = fortschrittsnummer + 1
                        End If

                        i = i + 1
                    End While

                    n = 0
                    n_2 = 0

                    ' Each reply read may now wait up to timeout_time_2 ms, and at most
                    ' anzahl_empfangswiederhlung reads are made.
                    Commto.ReadTotalTimeoutConstant = timeout_time_2
                    SetCommTimeouts(handlenumber, Commto)


                    lese_versuche = 0
                    ' Indices 0 to 20001. The copy loop below moves at most 20000 bytes per read,
                    ' and read_bytes must hold number_of_receiving_bytes entries.
                    ReDim puffer(20001)

                    'liest die bytes aus undstopt danach den Bearbeitungsloop
                    While (n_2 <> number_of_receiving_bytes) And lese_versuche <> anzahl_empfangswiederhlung

                        ' Each read asks for the bytes still missing and appends at n_2. The
                        ' loop stops at that count or after anzahl_empfangswiederhlung reads. If
                        ' that limit is 0, nothing is read and any nonzero expected count ends in
                        ' 2.
                        ReadFile(handlenumber, puffer, number_of_receiving_bytes - n_2, n_gelesen, os)

                        lese_index = 0
                        ' Example: expecting 10 bytes, a first read of 4 fills read_bytes(0..3)
                        ' and leaves n_2 = 4. The next read asks for 6 and appends from index 4.
                        While (lese_index <> n_gelesen) And (lese_index <> 20000)

                            read_bytes(n_2 + lese_index) = puffer(lese_index)

                            lese_index = lese_index + 1
                        End While
                        n_2 = n_2 + n_gelesen
                        lese_versuche = lese_versuche + 1

                        Queuenumber = "Queue_zahl: " & n_2 & vbLf & "number_of_receiving_bytes:  " & number_of_receiving_bytes & vbLf & "n_2= " & n & vbLf & "fortschrittsnummer: " & fortschrittsnummer & vbLf & "Data_until_transmission_finished: " & (data_until_transmission_finished - n_2)

                        ' Received bytes are taken off a copy of the remaining count, so the bar
                        ' advances while the reply arrives. For example, remaining 40 with 4
                        ' received gives Countdown 36.
                        Countdown = data_until_transmission_finished - n_2
                        fortschrittsnummer = fortschrittsbalken_max_value - Countdown

                        Anzahl_schon_empfangen = n_2
                        Anzahl_gesamt_anzahl = number_of_receiving_bytes
                    End While

                    ' The whole expected reply length is subtracted here, even when fewer bytes
                    ' arrived and the call is about to return 2.
                    data_until_transmission_finished = data_until_transmission_finished - number_of_receiving_bytes


                    If Not (n_2 = number_of_receiving_bytes) Then
                        fehlercomm = 2

                        GoTo ende

                    End If
                    ' The integer -1 becomes the string "-1" in Queuenumber. Error exits jump past
                    ' this line.
                    Queuenumber = -1
                End If
            End If
        End If
' Every error path lands here with its code. The port stays open and keeps the DCB and timeouts
' already applied.
ende:

        Return fehlercomm
    End Function


    ''' <summary>
    ''' Closes the given handle and ignores the CloseHandle result. The handle must not be used
    ''' afterwards.
    ''' </summary>
    Function interface_close_comport(ByVal handle As IntPtr)


        fortschrittsnummer = fortschrittsnummer + 1


        CloseHandle(handle)

    End Function

    ''' <summary>
    ''' Writes three ASCII '+' (43) in one WriteFile call on handlenumber, with no echo check and no
    ''' read. Returns 1 when port state or timeouts cannot be set, and 2 when the write fails.
    ''' </summary>
    Function interface_sende_schnell_für_modem() As Integer


        Dim fehlernumber As Integer
        Dim test As Boolean

        Dim n As Int32

        Dim puffer As Byte()
        Dim ready As Boolean
        Dim absend_ok As Boolean

        Dim Dcb As DCB
        Dim Commto As COMMTIMEOUTS

        Dim receiving_timeout As Integer

        Dim os As OVERLAPPED

        Dim nn As Integer


        absend_ok = False
        ready = False
        ready = False

        ' A read timeout of 0 is set, but this routine never reads, so only the write matters.
        receiving_timeout = 0

        fortschrittsnummer = fortschrittsnummer + 1

        ready = GetCommState(handlenumber, Dcb)


        If Not (ready) Then
            fehlernumber = 1
            GoTo ende


        End If


        ' Same line settings as the transfer routine: 4113 equals &H1011, with 8 data bits, no
        ' parity and one stop bit.
        Dcb.DCBlength = 28
        Dcb.BaudRate = baudrate
        Dcb.fBitFields = 4113

        Dcb.wReserved = 0
        Dcb.XonLim = 2048
        Dcb.XoffLim = 512
        Dcb.ByteSize = 8
        Dcb.Parity = NOPARITY
        Dcb.StopBits = ONESTOPBIT
        Dcb.XonChar = &H11
        Dcb.XoffChar = &H13
        Dcb.ErrorChar = 0
        Dcb.EofChar = 0
        Dcb.EvtChar = 0
        Dcb.wReserved1 = 0


        test = SetCommState(handlenumber, Dcb)

        'wenn die DCB-Parametrierung nicht klappt, dann Returncode 1

        If Not (test) Then


            fehlernumber = 1
            GoTo ende


        End If


        fortschrittsnummer = fortschrittsnummer + 1


        Commto.ReadIntervalTimeout = 0
        Commto.ReadTotalTimeoutConstant = receiving_timeout
        Commto.ReadTotalTimeoutMultiplier = 0
        Commto.WriteTotalTimeoutConstant = 0
        Commto.WriteTotalTimeoutMultiplier = 0


        test = SetCommTimeouts(handlenumber, Commto)

        If Not (test) Then

            fehlernumber = 1
            GoTo ende


        End If

        ' Only the first three of the 102 bytes are written.
        ReDim puffer(101)


        n = 0

        While (n <> 3)

            puffer(n) = 43

            n = n + 1
        End While


        ' A single WriteFile sends the three '+' back to back with no gap between them.
        absend_ok = WriteFile(handlenumber, puffer, 3, nn, os)
        If Not absend_ok Then fehlernumber = 2

ende:

        ' fehlernumber starts at 0 as a local, so a successful write returns 0.
        Return fehlernumber


    End Function


End Module
