' Drives a Hayes-style AT modem over a serial port through the interface_* helpers. It dials a
' number and reads the result word, escapes to command mode and hangs up, sends fixed or
' caller-built setup commands, and loads up to twenty commands from a text file into
' MODEM_AT_COMMANDS_STRUCTURE. The dial, hang-up and settings routines take a Comport_open_close
' flag: when True they open the port on interface_GSM_Modem.handlenumber themselves and close it
' before leaving, and when False they neither open nor close it. Most helper calls are wrapped in
' Message_function, which resets the shared field number to 0 and passes the helper result on.
' Where a result is checked, non-zero means failure, and the dial and settings routines return 0
' for success and 1 or 2 otherwise.
Imports System.IO
Imports System.IO.Ports
Module maincall_modem
    ''' <summary>
    ''' Captured once, from the process working directory, when the module's fields are initialized.
    ''' A later change of the current directory does not move it, and the setup file path below is
    ''' built from it.
    ''' </summary>
    Public current_software_path As String = Directory.GetCurrentDirectory()

    ''' <summary>
    ''' Sets b to 0 and returns a, the result of the interface call passed as a, which has already
    ''' run by the time this is entered.
    ''' </summary>
    Function Message_function(ByVal a As Integer, ByRef b As Integer)
        ' Each call site in this module passes the module field number here, so every wrapped
        ' helper call leaves number at 0 whatever the helper returned. The helper result comes
        ' back only through the return value.
        b = 0
        Message_function = a
    End Function
    ''' <summary>
    ''' Public dial result text. maincall_modem_interface clears it and then grows it by the text of
    ''' each reply byte, and callers can read it after that routine returns. maincall_modem_hang_up
    ''' declares a local with the same name, so hang-up replies never land here.
    ''' </summary>
    Public Modemantwort_anwählen As String
    ''' <summary>
    ''' Target for Message_function's ByRef argument; within this module it is only ever set to 0.
    ''' </summary>
    Public number As Integer
    ''' <summary>
    ''' Dials the number and returns 0 only when the accumulated modem reply is exactly "CONNECT
    ''' 9600", otherwise 1. The command goes out in pieces: A, T and D one byte each, then
    ''' Länge_dialnumber digit bytes, then a single carriage return. After that, up to 17 reply
    ''' bytes are read one at a time.
    ''' </summary>
    Function maincall_modem_interface(ByVal ComPort As String, ByVal dialnumber() As Integer, ByVal Länge_dialnumber As Integer, ByRef bytes_received() As Byte, ByVal Comport_open_close As Boolean) As Integer
        ' Result code; it starts at 0, and the checks after Fehler_sprung can only set it to 1.
        Dim Funktionsausfuehrung As Integer = 0

        ' antwort_bytes, sending_bytes and dialnumber_bytes hold 101 bytes each (indexes 0 to 100)
        ' and antwort_echo_byte holds 41. Single reply bytes land in antwort_bytes(0), while
        ' antwort_echo_byte is what the debug lines print after each echoed send.
        Dim antwort_bytes(100) As Byte
        Dim antwort_echo_byte(40) As Byte
        Dim sending_bytes(100) As Byte
        Dim dialnumber_bytes(100) As Byte

        ' The ATD prefix here is not sent as a block. Index 0 is rewritten before each single-byte
        ' send below, and this buffer only ever goes out with a count of 1 or 0.
        sending_bytes(0) = 65  'A
        sending_bytes(1) = 84  'T
        sending_bytes(2) = 68  'D


        ' Copies 42 fixed entries, so dialnumber must have at least 42 elements (indexes 0 to 41),
        ' and each must fit in a Byte (0 to 255) or the conversion fails. Entries 42 to 100 of
        ' dialnumber_bytes stay 0.
        dialnumber_bytes(0) = dialnumber(0)
        dialnumber_bytes(1) = dialnumber(1)
        dialnumber_bytes(2) = dialnumber(2)
        dialnumber_bytes(3) = dialnumber(3)
        dialnumber_bytes(4) = dialnumber(4)
        dialnumber_bytes(5) = dialnumber(5)
        dialnumber_bytes(6) = dialnumber(6)
        dialnumber_bytes(7) = dialnumber(7)
        dialnumber_bytes(8) = dialnumber(8)
        dialnumber_bytes(9) = dialnumber(9)
        dialnumber_bytes(10) = dialnumber(10)
        dialnumber_bytes(11) = dialnumber(11)
        dialnumber_bytes(12) = dialnumber(12)
        dialnumber_bytes(13) = dialnumber(13)
        dialnumber_bytes(14) = dialnumber(14)
        dialnumber_bytes(15) = dialnumber(15)
        dialnumber_bytes(16) = dialnumber(16)
        dialnumber_bytes(17) = dialnumber(17)
        dialnumber_bytes(18) = dialnumber(18)
        dialnumber_bytes(19) = dialnumber(19)
        dialnumber_bytes(20) = dialnumber(20)
        dialnumber_bytes(21) = dialnumber(21)
        dialnumber_bytes(22) = dialnumber(22)
        dialnumber_bytes(23) = dialnumber(23)
        dialnumber_bytes(24) = dialnumber(24)
        dialnumber_bytes(25) = dialnumber(25)
        dialnumber_bytes(26) = dialnumber(26)
        dialnumber_bytes(27) = dialnumber(27)
        dialnumber_bytes(28) = dialnumber(28)
        dialnumber_bytes(29) = dialnumber(29)
        dialnumber_bytes(30) = dialnumber(30)
        dialnumber_bytes(31) = dialnumber(31)
        dialnumber_bytes(32) = dialnumber(32)
        dialnumber_bytes(33) = dialnumber(33)
        dialnumber_bytes(34) = dialnumber(34)
        dialnumber_bytes(35) = dialnumber(35)
        dialnumber_bytes(36) = dialnumber(36)
        dialnumber_bytes(37) = dialnumber(37)
        dialnumber_bytes(38) = dialnumber(38)
        dialnumber_bytes(39) = dialnumber(39)
        dialnumber_bytes(40) = dialnumber(40)
        dialnumber_bytes(41) = dialnumber(41)

        ' Puts a carriage return just past where the digits would follow ATD. Länge_dialnumber
        ' must therefore be 97 or less to stay inside the 101-byte buffer; for example, 10 digits
        ' put 13 at index 13.
        sending_bytes(3 + Länge_dialnumber) = 13 'RETURN

        ' Only with the flag set does this call open the port itself; a failure here jumps
        ' straight to Fehler_sprung without sending anything.
        If Comport_open_close = True Then
            If Message_function(interface_open_comport(ComPort, interface_GSM_Modem.handlenumber), number) <> 0 Then
                GoTo Fehler_sprung
            End If
        End If

        Debug.WriteLine(" ")
        'echo an
        sending_bytes(0) = 65  'A

        ' Adding 100 and testing against 100 is the same as testing the raw result against 0. A
        ' helper return of 0 gives 100 and carries on, while a return of 3 gives 103 and aborts.
        ' The echo flag is True and the reply count is 0.
        If Message_function(interface_communication_mcu_comport(sending_bytes, 1, antwort_echo_byte, True, antwort_bytes, 0) + 100, number) <> 100 Then ' MODEM PC hat nicht geantwortet
            GoTo Fehler_sprung
        End If
        Debug.WriteLine("antwort_echo_byte(0) A: " & antwort_echo_byte(0))
        sending_bytes(0) = 84  'T
        If Message_function(interface_communication_mcu_comport(sending_bytes, 1, antwort_echo_byte, True, antwort_bytes, 0) + 100, number) <> 100 Then ' MODEM PC hat nicht geantwortet
            GoTo Fehler_sprung
        End If
        Debug.WriteLine("antwort_echo_byte(0) T: " & antwort_echo_byte(0))
        ' Unlike A and T, a failed send of D is not acted on: the If body is empty, so dialing
        ' continues.
        sending_bytes(0) = 68  'D
        If Message_function(interface_communication_mcu_comport(sending_bytes, 1, antwort_echo_byte, True, antwort_bytes, 0) + 100, number) <> 100 Then ' MODEM PC hat nicht geantwortet
        End If
        Debug.WriteLine("antwort_echo_byte(0) D: " & antwort_echo_byte(0))
        Debug.WriteLine(" ")
        ' Sends the first Länge_dialnumber bytes of dialnumber_bytes; a length above 42 would also
        ' send the zero entries that follow the copied digits. The helper's result is not acted
        ' on.
        If Message_function(interface_communication_mcu_comport(dialnumber_bytes, Länge_dialnumber, antwort_echo_byte, True, antwort_bytes, 0), number) <> 0 Then
        End If

        Debug.WriteLine("After Dialing")
        ' Logs the first 16 echo bytes after the digits; these indexes lie inside the 41-entry
        ' echo buffer.
        Debug.WriteLine("antwort_echo_byte(0): " & antwort_echo_byte(0))
        Debug.WriteLine("antwort_echo_byte(1): " & antwort_echo_byte(1))
        Debug.WriteLine("antwort_echo_byte(2): " & antwort_echo_byte(2))
        Debug.WriteLine("antwort_echo_byte(3): " & antwort_echo_byte(3))
        Debug.WriteLine("antwort_echo_byte(4): " & antwort_echo_byte(4))
        Debug.WriteLine("antwort_echo_byte(5): " & antwort_echo_byte(5))
        Debug.WriteLine("antwort_echo_byte(6): " & antwort_echo_byte(6))
        Debug.WriteLine("antwort_echo_byte(7): " & antwort_echo_byte(7))
        Debug.WriteLine("antwort_echo_byte(8): " & antwort_echo_byte(8))
        Debug.WriteLine("antwort_echo_byte(9): " & antwort_echo_byte(9))
        Debug.WriteLine("antwort_echo_byte(10): " & antwort_echo_byte(10))
        Debug.WriteLine("antwort_echo_byte(11): " & antwort_echo_byte(11))
        Debug.WriteLine("antwort_echo_byte(12): " & antwort_echo_byte(12))
        Debug.WriteLine("antwort_echo_byte(13): " & antwort_echo_byte(13))
        Debug.WriteLine("antwort_echo_byte(14): " & antwort_echo_byte(14))
        Debug.WriteLine("antwort_echo_byte(15): " & antwort_echo_byte(15))

        ' In the Hayes command set a command line is executed on carriage return, so this byte is
        ' what makes the modem act on ATD plus the digits. Its send result is not acted on.
        sending_bytes(0) = 13 ' RETURN
        If Message_function(interface_communication_mcu_comport(sending_bytes, 1, antwort_echo_byte, True, antwort_bytes, 0) + 100, number) <> 100 Then ' MODEM PC hat nicht geantwortet
        End If

        Debug.WriteLine(" ")

        Debug.WriteLine("Antwort: ")

        ' Cleared here, after the dial line has gone out, so the comparisons below see only this
        ' call's reply.
        Modemantwort_anwählen = ""
        ' First reply read: nothing is sent (count 0), there is no echo, and one byte goes into
        ' antwort_bytes(0). This is the only read whose failure ends the sequence early, leaving
        ' the text empty and therefore the result 1.
        If Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1) + 100, number) <> 100 Then ' MODEM PC hat nicht geantwortet
            'gebe fehler bearbeitung zurück
            GoTo Fehler_sprung
        End If
        ' Appends the text dec_ascii_wandler gives for the byte. If it yields one character per
        ' byte, replies B, U, S, Y make the text "BUSY" after the fourth read, and the matching
        ' check jumps out.
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        ' Each check compares the whole accumulated text for exact equality. A result word
        ' therefore matches only when nothing else has been appended before it.
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung

        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine(" ")

        ' From the second read on, the helper's result is discarded, so even after a failed read
        ' the text for whatever antwort_bytes(0) then holds is appended.
        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)

        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)

        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")
        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")

        ' Seventeenth and last read; whatever the text is after it, control falls through to
        ' Fehler_sprung. "CONNECT 9600" is never tested inside this sequence, so after a connect
        ' the reads continue and keep appending.
        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
        Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
        If Modemantwort_anwählen = "NO CARRIER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "BUSY" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO ANSWER" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "NO DIALTONE" Then GoTo Fehler_sprung
        If Modemantwort_anwählen = "ERROR" Then GoTo Fehler_sprung
        Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
        Debug.WriteLine("Modemantwort_anwählen: " & Modemantwort_anwählen)
        Debug.WriteLine("")


' Reached after a failed first reply read, a matching result word or the 17th read. The port is
' closed only when this call opened it.
Fehler_sprung:

        If Comport_open_close = True Then interface_close_comport(interface_GSM_Modem.handlenumber)

        ' Any text other than exactly "CONNECT 9600" yields 1 through the last check, so the
        ' result words listed here give 1 either way.
        If Modemantwort_anwählen = "NO CARRIER" Then Funktionsausfuehrung = 1
        If Modemantwort_anwählen = "BUSY" Then Funktionsausfuehrung = 1
        If Modemantwort_anwählen = "NO ANSWER" Then Funktionsausfuehrung = 1
        If Modemantwort_anwählen = "ERROR" Then Funktionsausfuehrung = 1
        If Modemantwort_anwählen = "NO DIALTONE" Then Funktionsausfuehrung = 1
        If Modemantwort_anwählen <> "CONNECT 9600" Then Funktionsausfuehrung = 1

        ' 0 means the accumulated text was exactly "CONNECT 9600"; the text itself stays readable
        ' in Modemantwort_anwählen.
        Return Funktionsausfuehrung
    End Function
    ''' <summary>
    ''' Sends the three bytes "+++" with echo off and a reply count of 0, and does not act on the
    ''' helper's result. It always returns 0 because Funktionsausfuehrung is never assigned and an
    ''' Integer starts at 0. Nothing here opens or closes the port.
    ''' </summary>
    Function maincall_modem_change_to_command_mode(ByRef bytes_received() As Byte) As Integer
        Dim antwort_bytes(100) As Byte
        Dim sending_bytes(100) As Byte
        Dim antwort_echo_byte(30) As Byte

        Dim Funktionsausfuehrung As Integer


        '+++

        sending_bytes(0) = 43  'Plus
        ' +++ is the Hayes escape sequence that takes a modem from data mode back to command mode.
        sending_bytes(1) = 43  'Plus
        sending_bytes(2) = 43  'Plus

        If Message_function(interface_communication_mcu_comport(sending_bytes, 3, antwort_echo_byte, False, antwort_bytes, 0), number) <> 0 Then ' MODEM PC hat nicht geantwortet
        End If

        Return Funktionsausfuehrung
    End Function
    ''' <summary>
    ''' Escapes to command mode, drains up to six reply bytes, sends ATH0, and then reads up to six
    ''' more bytes until they spell "OK". It yields 0 on every path, since there is no Return or
    ''' assignment to the function name and an Integer function then gives 0.
    ''' </summary>
    Function maincall_modem_hang_up(ByVal ComPort As String, ByRef bytes_received() As Byte, ByVal Comport_open_close As Boolean) As Integer
        Dim antwort_bytes(100) As Byte
        Dim sending_bytes(100) As Byte
        Dim antwort_echo_byte(30) As Byte

        ' This local hides the module field of the same name. It starts as Nothing, which & treats
        ' as an empty string, so the first append gives just that byte's text.
        Dim Modemantwort_anwählen As String


        If Comport_open_close = True Then
            ' Unlike in the other routines, this open is not wrapped in Message_function, so
            ' number is left as it is. A failure jumps to the end label.
            If interface_open_comport(ComPort, interface_GSM_Modem.handlenumber) <> 0 Then
                GoTo Anrufauflegen_und_Ende
            End If
        End If

        '+++

        sending_bytes(0) = 43  'Plus
        sending_bytes(1) = 43  'Plus
        sending_bytes(2) = 43  'Plus


        ' Two 2000 ms pauses surround interface_sende_schnell_für_modem, giving at least two
        ' seconds of idle line before and after it.
        Threading.Thread.Sleep(2000)
        interface_sende_schnell_für_modem()

        Threading.Thread.Sleep(2000)


        Debug.WriteLine("Antwort: nach +++:  ---------------------")

        ' First drain read after the pause. If it fails, the Else branch, which holds every later
        ' step including ATH0, is skipped.
        If Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number) <> 0 Then ' MODEM PC hat nicht geantwortet
        Else


            Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))

            ' Five more single-byte reads are only logged, not checked for content. A failed one
            ' jumps to Anrufauflegen_und_Ende, so ATH0 is then not sent.
            If Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number) <> 0 Then GoTo Anrufauflegen_und_Ende
            Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))

            If Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number) <> 0 Then GoTo Anrufauflegen_und_Ende
            Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))

            If Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number) <> 0 Then GoTo Anrufauflegen_und_Ende
            Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))

            If Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number) <> 0 Then GoTo Anrufauflegen_und_Ende
            Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))

            If Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number) <> 0 Then GoTo Anrufauflegen_und_Ende
            Debug.WriteLine("antwort_bytes(0): " & antwort_bytes(0))
            Debug.WriteLine(" ")
            ' ATH0 and a carriage return go out one byte at a time with echo on; none of these
            ' five send results is acted on.
            sending_bytes(0) = 65  'A
            If Message_function(interface_communication_mcu_comport(sending_bytes, 1, antwort_echo_byte, True, antwort_bytes, 0), number) <> 0 Then
            End If

            Debug.WriteLine("antwort_echo_byte(0) A: " & antwort_echo_byte(0))
            sending_bytes(0) = 84  'T
            If Message_function(interface_communication_mcu_comport(sending_bytes, 1, antwort_echo_byte, True, antwort_bytes, 0), number) <> 0 Then
            End If

            Debug.WriteLine("antwort_echo_byte(0) T: " & antwort_echo_byte(0))
            sending_bytes(0) = 72  'H
            If Message_function(interface_communication_mcu_comport(sending_bytes, 1, antwort_echo_byte, True, antwort_bytes, 0), number) <> 0 Then
            End If
            Debug.WriteLine("antwort_echo_byte(0) H: " & antwort_echo_byte(0))
            sending_bytes(0) = 48  '0
            If Message_function(interface_communication_mcu_comport(sending_bytes, 1, antwort_echo_byte, True, antwort_bytes, 0), number) <> 0 Then
            End If
            Debug.WriteLine("antwort_echo_byte(0) 0: " & antwort_echo_byte(0))
            ' The carriage return makes the modem execute ATH0, the Hayes hang-up command.
            sending_bytes(0) = 13  'Return
            If Message_function(interface_communication_mcu_comport(sending_bytes, 1, antwort_echo_byte, True, antwort_bytes, 0), number) <> 0 Then
            End If

            Debug.WriteLine("antwort_echo_byte(0) RETURN: " & antwort_echo_byte(0))


            Debug.WriteLine("Antwort: ATH0 +++:  ---------------------")


            ' Up to six reply bytes are read, stopping as soon as the accumulated text equals
            ' "OK". For example, reads giving "O" and then "K" jump after the second one, if
            ' dec_ascii_wandler gives one character per byte. Read failures are ignored here.
            Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)


            Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
            Debug.WriteLine("1: antwort_bytes(0): " & antwort_bytes(0))
            Debug.WriteLine("Modemantwort_text: " & Modemantwort_anwählen)
            If Modemantwort_anwählen = "OK" Then
                GoTo Fehler_sprung
            End If


            Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
            Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
            Debug.WriteLine("2: antwort_bytes(0): " & antwort_bytes(0))
            Debug.WriteLine("Modemantwort_text: " & Modemantwort_anwählen)
            If Modemantwort_anwählen = "OK" Then GoTo Fehler_sprung

            Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
            Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
            Debug.WriteLine("3: antwort_bytes(0): " & antwort_bytes(0))
            Debug.WriteLine("Modemantwort_text: " & Modemantwort_anwählen)
            If Modemantwort_anwählen = "OK" Then GoTo Fehler_sprung

            Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
            Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
            Debug.WriteLine("4: antwort_bytes(0): " & antwort_bytes(0))
            Debug.WriteLine("Modemantwort_text: " & Modemantwort_anwählen)
            If Modemantwort_anwählen = "OK" Then GoTo Fehler_sprung

            Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
            Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
            Debug.WriteLine("5: antwort_bytes(0): " & antwort_bytes(0))
            Debug.WriteLine("Modemantwort_text: " & Modemantwort_anwählen)
            If Modemantwort_anwählen = "OK" Then GoTo Fehler_sprung

            Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 1), number)
            Modemantwort_anwählen = Modemantwort_anwählen & dec_ascii_wandler(antwort_bytes(0))
            Debug.WriteLine("6: antwort_bytes(0): " & antwort_bytes(0))
            Debug.WriteLine("Modemantwort_text: " & Modemantwort_anwählen)
            If Modemantwort_anwählen = "OK" Then GoTo Fehler_sprung
            Debug.WriteLine("Antworten fertig ")
            'keine antwort
Fehler_sprung:


            ' Both the "OK" jump and running out of reads arrive here, and the port is closed only
            ' when this call opened it.
            If Comport_open_close = True Then interface_close_comport(interface_GSM_Modem.handlenumber)
        End If
' An open failure and failed drain reads land here directly; the function then ends and yields 0.
Anrufauflegen_und_Ende:
    End Function
    ''' <summary>
    ''' Twenty command slots, each holding an AT command as bytes in Modem_AT_command_NN and its
    ''' text in Modem_AT_command_text_NN. maincall_textfile_read_Ascii_gib_byte fills slot n and its
    ''' text from the same file line. The arrays are Nothing until filled.
    ''' </summary>
    Public Structure MODEM_AT_COMMANDS_STRUCTURE
        'bytecode and text for every AT Command of the modem
        Dim Modem_AT_command_01() As Byte
        Dim Modem_AT_command_02() As Byte
        Dim Modem_AT_command_03() As Byte
        Dim Modem_AT_command_04() As Byte
        Dim Modem_AT_command_05() As Byte
        Dim Modem_AT_command_06() As Byte
        Dim Modem_AT_command_07() As Byte
        Dim Modem_AT_command_08() As Byte
        Dim Modem_AT_command_09() As Byte
        Dim Modem_AT_command_10() As Byte
        Dim Modem_AT_command_11() As Byte
        Dim Modem_AT_command_12() As Byte
        Dim Modem_AT_command_13() As Byte
        Dim Modem_AT_command_14() As Byte
        Dim Modem_AT_command_15() As Byte
        Dim Modem_AT_command_16() As Byte
        Dim Modem_AT_command_17() As Byte
        Dim Modem_AT_command_18() As Byte
        Dim Modem_AT_command_19() As Byte
        Dim Modem_AT_command_20() As Byte
        'commando text
        Dim Modem_AT_command_text_01 As String
        Dim Modem_AT_command_text_02 As String
        Dim Modem_AT_command_text_03 As String
        Dim Modem_AT_command_text_04 As String
        Dim Modem_AT_command_text_05 As String
        Dim Modem_AT_command_text_06 As String
        Dim Modem_AT_command_text_07 As String
        Dim Modem_AT_command_text_08 As String
        Dim Modem_AT_command_text_09 As String
        Dim Modem_AT_command_text_10 As String
        Dim Modem_AT_command_text_11 As String
        Dim Modem_AT_command_text_12 As String
        Dim Modem_AT_command_text_13 As String
        Dim Modem_AT_command_text_14 As String
        Dim Modem_AT_command_text_15 As String
        Dim Modem_AT_command_text_16 As String
        Dim Modem_AT_command_text_17 As String
        Dim Modem_AT_command_text_18 As String
        Dim Modem_AT_command_text_19 As String
        Dim Modem_AT_command_text_20 As String
    End Structure
    ''' <summary>
    ''' Sends a caller-built command given as a length-prefixed byte array, adding the carriage
    ''' return itself. It returns 0 on success and 1 when the port cannot be opened or the send
    ''' fails. Modemantwort_reintext always receives the text of the first six reply bytes.
    ''' </summary>
    Function maincall_modem_settings_AT_by_byte(ByVal ComPort As String, ByRef sending_bytes() As Byte, ByRef Modemantwort_reintext As String, ByRef bytes_received() As Byte, ByVal Comport_open_close As Boolean) As Integer

        Dim Funktionsausfuehrung As Integer = 0
        Dim i As Integer
        Dim sending_bytes_new(100) As Byte
        Dim antwort_echo_byte(40) As Byte
        Dim antwort_bytes(40) As Byte


        i = 0
        Dim lanbytes As Integer
        ' sending_bytes(0) is the command length, and the command bytes follow it; for example,
        ' {3, 65, 84, 90} gives length 3 and the command "ATZ".
        lanbytes = sending_bytes(0)

        ' Copies bytes 1 to lanbytes down to 0 to lanbytes-1. The i >= 99 cap stops after 99
        ' bytes, so sending_bytes needs lanbytes+1 elements, or 100 when lanbytes is 99 or more.
        ' With lanbytes 0 the loop does not run.
        Do Until i = lanbytes Or i >= 99
            sending_bytes_new(i) = sending_bytes(i + 1)
            i = i + 1
        Loop
        ' The carriage return goes at index lanbytes, so lanbytes must be 100 or less for the
        ' 101-byte buffer; at exactly 100, index 99 stays 0 because of the copy cap. {3, 65, 84,
        ' 90} becomes 65, 84, 90, 13.
        sending_bytes_new(lanbytes) = 13 'Return

        If Comport_open_close = True Then
            ' With the flag set this call opens the port itself. An open failure sets 1 and skips
            ' the send, leaving antwort_bytes all zero for the reply text.
            If Message_function(interface_open_comport(ComPort, interface_GSM_Modem.handlenumber), number) <> 0 Then
                Funktionsausfuehrung = 1
                GoTo fehler_sprung
            End If
        End If

        ' Sends lanbytes + 1 bytes (command plus carriage return) with echo on and a reply count
        ' of 6, which matches the six bytes the reply text is built from.
        If Message_function(interface_communication_mcu_comport(sending_bytes_new, lanbytes + 1, antwort_echo_byte, True, antwort_bytes, 6), number) <> 0 Then
            Funktionsausfuehrung = 1
            GoTo fehler_sprung 'gibt fehler bearbeitung zurück
        End If

' Reached on success and on both failures. The reply text is built even after a failure, from
' whatever antwort_bytes holds.
fehler_sprung:
        If Comport_open_close = True Then interface_close_comport(interface_GSM_Modem.handlenumber)
        Modemantwort_reintext = dec_ascii_wandler(antwort_bytes(0)) & dec_ascii_wandler(antwort_bytes(1)) & dec_ascii_wandler(antwort_bytes(2)) & dec_ascii_wandler(antwort_bytes(3)) & dec_ascii_wandler(antwort_bytes(4)) & dec_ascii_wandler(antwort_bytes(5))
        Return Funktionsausfuehrung

    End Function
    ''' <summary>
    ''' Sends one of nine fixed AT commands chosen by the Commando key and builds
    ''' Modemantwort_reintext from the first six reply bytes. It returns 0 on success or for an
    ''' unknown key, 1 when the port cannot be opened, and 2 when a send or read fails.
    ''' </summary>
    Function maincall_modem_settings(ByVal ComPort As String, ByVal Commando As String, ByRef Modemantwort_reintext As String, ByRef bytes_received() As Byte, ByVal Comport_open_close As Boolean) As Integer

        Dim Funktionsausfuehrung As Integer = 0
        Dim antwort_bytes(100) As Byte
        Dim antwort_echo_byte(40) As Byte
        Dim sending_bytes(100) As Byte

        If Comport_open_close = True Then
            If Message_function(interface_open_comport(ComPort, interface_GSM_Modem.handlenumber), number) <> 0 Then
                Funktionsausfuehrung = 1
                GoTo fehler_sprung
            End If
        End If


        ' A key that matches none of the cases falls to Case Else.
        Select Case Commando
            ' ATE1 turns command echo on. Unlike the other cases, it is sent with the echo flag
            ' False and a reply count of 0, and the reply is fetched by a separate six-byte read.
            Case "Command_Echo"
                sending_bytes(0) = 65  'A
                sending_bytes(1) = 84  'T
                sending_bytes(2) = 69  'E
                sending_bytes(3) = 49  '1
                sending_bytes(4) = 13  'RETURN

                ' A failed send jumps straight to the close with result 2, skipping the reply
                ' read.
                If Message_function(interface_communication_mcu_comport(sending_bytes, 5, antwort_echo_byte, False, antwort_bytes, 0), number) <> 0 Then ' MODEM PC hat nicht geantwortet
                    Funktionsausfuehrung = 2
                    GoTo fehler_sprung
                End If

                ' Reads six reply bytes without sending anything (count 0); on failure the result
                ' is 2 and the "OK" check is skipped.
                If Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 6), number) <> 0 Then ' MODEM PC hat nicht geantwortet
                    'gebe fehler bearbeitung zurück
                    Funktionsausfuehrung = 2
                Else
                    Modemantwort_reintext = dec_ascii_wandler(antwort_bytes(0)) & dec_ascii_wandler(antwort_bytes(1)) & dec_ascii_wandler(antwort_bytes(2)) & dec_ascii_wandler(antwort_bytes(3)) & dec_ascii_wandler(antwort_bytes(4)) & dec_ascii_wandler(antwort_bytes(5))

                    ' The whole six-byte text must equal "OK". Otherwise four more bytes are read
                    ' and the read's result is discarded. The reply text is rebuilt after
                    ' fehler_sprung from antwort_bytes as they then stand, so the text set here
                    ' does not survive.
                    If Modemantwort_reintext <> "OK" Then
                        Message_function(interface_communication_mcu_comport(sending_bytes, 0, antwort_echo_byte, False, antwort_bytes, 4), number)
                    End If

                End If
            ' AT&F restores factory defaults. A failure sets 2 but, unlike Command_Echo, does not
            ' jump; the Select ends and control reaches fehler_sprung anyway.
            Case "Command_Default_setting"
                'default setting
                sending_bytes(0) = 65  'A
                sending_bytes(1) = 84  'T
                sending_bytes(2) = 38  '&
                sending_bytes(3) = 70  'F
                sending_bytes(4) = 13  'RETURN

                ' The send count must include the carriage return: index 4 holds 13, so 5 bytes go
                ' out with echo on and a reply count of 6. A count one lower would not send the
                ' carriage return.
                If Message_function(interface_communication_mcu_comport(sending_bytes, 5, antwort_echo_byte, True, antwort_bytes, 6), number) <> 0 Then ' MODEM PC hat nicht geantwortet
                    Funktionsausfuehrung = 2
                Else

                End If
            ' AT+CSNS=4 sets the GSM single numbering scheme to data; with the carriage return the
            ' count is 10.
            Case "Command_each_datacall"
                'init command for every datacall
                sending_bytes(0) = 65  'A
                sending_bytes(1) = 84  'T
                sending_bytes(2) = 43  '+
                sending_bytes(3) = 67  'C
                sending_bytes(4) = 83  'S
                sending_bytes(5) = 78  'N
                sending_bytes(6) = 83  'S
                sending_bytes(7) = 61  '=
                sending_bytes(8) = 52  '4
                sending_bytes(9) = 13  'RETURN

                If Message_function(interface_communication_mcu_comport(sending_bytes, 10, antwort_echo_byte, True, antwort_bytes, 6), number) <> 0 Then ' MODEM PC hat nicht geantwortet
                    Funktionsausfuehrung = 2
                Else

                End If

            ' The key has a space between "ingnore" and "DTR" and must be passed in exactly this
            ' form. AT&D0 makes the modem ignore the DTR line.
            Case "Command_ingnore DTR"
                'init command for every datacall
                sending_bytes(0) = 65  'A
                sending_bytes(1) = 84  'T
                sending_bytes(2) = 38   '&
                sending_bytes(3) = 68   'D
                sending_bytes(4) = 48   '0
                sending_bytes(5) = 13   'RETURN

                If Message_function(interface_communication_mcu_comport(sending_bytes, 6, antwort_echo_byte, True, antwort_bytes, 6), number) <> 0 Then ' MODEM PC hat nicht geantwortet
                    Funktionsausfuehrung = 2
                Else

                End If
            ' AT&K0 turns flow control off; with the carriage return the count is 6.
            Case "Command_deact_flow_controll"
                'init command for every datacall
                sending_bytes(0) = 65  'A
                sending_bytes(1) = 84  'T
                sending_bytes(2) = 38   '&
                sending_bytes(3) = 75   'K
                sending_bytes(4) = 48   '0
                sending_bytes(5) = 13   'RETURN

                If Message_function(interface_communication_mcu_comport(sending_bytes, 6, antwort_echo_byte, True, antwort_bytes, 6), number) <> 0 Then ' MODEM PC hat nicht geantwortet
                    Funktionsausfuehrung = 2
                Else

                End If
            ' ATS0=2 sets S-register 0, the number of rings before the modem answers by itself, to
            ' 2; the count is 7.
            Case "Command_wait_2_before_call"
                'init command for every datacall
                sending_bytes(0) = 65  'A
                sending_bytes(1) = 84   'T
                sending_bytes(2) = 83   'S
                sending_bytes(3) = 48   '0
                sending_bytes(4) = 61   '=
                sending_bytes(5) = 50   '2
                sending_bytes(6) = 13   'RETURN

                If Message_function(interface_communication_mcu_comport(sending_bytes, 7, antwort_echo_byte, True, antwort_bytes, 6), number) <> 0 Then ' MODEM PC hat nicht geantwortet
                    Funktionsausfuehrung = 2
                Else

                End If
            ' AT+IPR=9600 fixes the modem's serial rate at 9600 bit/s; 11 characters plus the
            ' carriage return make the count 12.
            Case "Command_baudrate_9600"
                'init command for every datacall
                sending_bytes(0) = 65  'A
                sending_bytes(1) = 84   'T
                sending_bytes(2) = 43  '+
                sending_bytes(3) = 73    'I
                sending_bytes(4) = 80    'P
                sending_bytes(5) = 82     'R
                sending_bytes(6) = 61   '=
                sending_bytes(7) = 57   '9
                sending_bytes(8) = 54   '6
                sending_bytes(9) = 48   '0
                sending_bytes(10) = 48   '0
                sending_bytes(11) = 13   'RETURN

                If Message_function(interface_communication_mcu_comport(sending_bytes, 12, antwort_echo_byte, True, antwort_bytes, 6), number) <> 0 Then ' MODEM PC hat nicht geantwortet
                    Funktionsausfuehrung = 2
                Else

                End If
            ' Same command with 19200; the extra digit makes the count 13.
            Case "Command_baudrate_19200"
                'init command for every datacall
                sending_bytes(0) = 65  'A
                sending_bytes(1) = 84   'T
                sending_bytes(2) = 43  '+
                sending_bytes(3) = 73    'I
                sending_bytes(4) = 80    'P
                sending_bytes(5) = 82     'R
                sending_bytes(6) = 61   '=
                sending_bytes(7) = 49   '1
                sending_bytes(8) = 57   '9
                sending_bytes(9) = 50   '2
                sending_bytes(10) = 48   '0
                sending_bytes(11) = 48   '0
                sending_bytes(12) = 13   'RETURN

                If Message_function(interface_communication_mcu_comport(sending_bytes, 13, antwort_echo_byte, True, antwort_bytes, 6), number) <> 0 Then ' MODEM PC hat nicht geantwortet
                    Funktionsausfuehrung = 2
                Else

                End If

            ' AT&W stores the current settings in the modem's stored profile, so they are kept
            ' across a reset.
            Case "Command_save"

                'save all parameter
                sending_bytes(0) = 65   'A
                sending_bytes(1) = 84   'T
                sending_bytes(2) = 38   '&
                sending_bytes(3) = 87   'W
                sending_bytes(4) = 13   'RETURN

                If Message_function(interface_communication_mcu_comport(sending_bytes, 5, antwort_echo_byte, True, antwort_bytes, 6), number) <> 0 Then ' MODEM PC hat nicht geantwortet
                    Funktionsausfuehrung = 2
                Else

                End If
            ' An unknown key sends nothing and returns 0, with a reply text built from
            ' antwort_bytes that are still all zero.
            Case Else
        End Select
fehler_sprung:
        If Comport_open_close = True Then
            interface_close_comport(interface_GSM_Modem.handlenumber)
        End If
        ' Rebuilt from antwort_bytes(0) to antwort_bytes(5) on every path, overwriting any text
        ' set inside a case; dec_ascii_wandler is called once per byte.
        Modemantwort_reintext = dec_ascii_wandler(antwort_bytes(0)) & dec_ascii_wandler(antwort_bytes(1)) & dec_ascii_wandler(antwort_bytes(2)) & dec_ascii_wandler(antwort_bytes(3)) & dec_ascii_wandler(antwort_bytes(4)) & dec_ascii_wandler(antwort_bytes(5))
        Return Funktionsausfuehrung

    End Function

    ''' <summary>
    ''' Loads twenty AT commands from setup_files\modem_setup\&lt;modem_file&gt;.txt under
    ''' current_software_path into the caller's structure; a missing file leaves the structure
    ''' unchanged. The structure is a value type, so ByRef is what lets the filled fields reach the
    ''' caller. Nothing is assigned to the function's result.
    ''' </summary>
    Function maincall_textfile_read_Ascii_gib_byte(ByVal modem_file As String, ByRef Modem_AT_commands As MODEM_AT_COMMANDS_STRUCTURE)
        Dim MyReader As StreamReader
        Dim SourceFile As FileStream
        If File.Exists(current_software_path & "\setup_files\modem_setup\" & modem_file & ".txt") = True Then
            SourceFile = New FileStream(current_software_path & "\setup_files\modem_setup\" & modem_file & ".txt", FileMode.Open, FileAccess.Read)
            MyReader = New StreamReader(SourceFile)

            MyReader.ReadLine()
            ' Each line is passed to Ascii_bytes_wandler together with the matching byte array,
            ' and its return value is stored as that slot's text.
            Modem_AT_commands.Modem_AT_command_text_01 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_01)
            Modem_AT_commands.Modem_AT_command_text_02 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_02)
            Modem_AT_commands.Modem_AT_command_text_03 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_03)
            Modem_AT_commands.Modem_AT_command_text_04 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_04)
            Modem_AT_commands.Modem_AT_command_text_05 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_05)
            Modem_AT_commands.Modem_AT_command_text_06 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_06)
            Modem_AT_commands.Modem_AT_command_text_07 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_07)
            Modem_AT_commands.Modem_AT_command_text_08 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_08)
            Modem_AT_commands.Modem_AT_command_text_09 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_09)
            Modem_AT_commands.Modem_AT_command_text_10 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_10)
            Modem_AT_commands.Modem_AT_command_text_11 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_11)
            Modem_AT_commands.Modem_AT_command_text_12 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_12)
            Modem_AT_commands.Modem_AT_command_text_13 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_13)
            Modem_AT_commands.Modem_AT_command_text_14 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_14)
            Modem_AT_commands.Modem_AT_command_text_15 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_15)
            Modem_AT_commands.Modem_AT_command_text_16 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_16)
            Modem_AT_commands.Modem_AT_command_text_17 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_17)
            Modem_AT_commands.Modem_AT_command_text_18 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_18)
            Modem_AT_commands.Modem_AT_command_text_19 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_19)
            ' In a file with fewer than 21 lines, ReadLine returns Nothing once the end is
            ' reached, and Nothing is what Ascii_bytes_wandler then receives.
            Modem_AT_commands.Modem_AT_command_text_20 = Ascii_bytes_wandler(MyReader.ReadLine(), Modem_AT_commands.Modem_AT_command_20)
            ' Closing the StreamReader also closes the FileStream it wraps.
            MyReader.Close()
        End If
    End Function
End Module
