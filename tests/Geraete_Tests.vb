Imports System.Threading

''' <summary>
''' Starts a device stand-in (stubs/cx_standin) on a port in the working folder, where the
''' program opens its ports, and keeps what it prints.
''' </summary>
Friend Class Geraet
    Implements IDisposable

    Private ReadOnly prozess As Process
    Private ReadOnly zeilen As New List(Of String)
    Private ReadOnly link As String

    Public Sub New(ByVal port As String, ByVal ParamArray optionen() As String)
        link = Path.Combine(Environment.CurrentDirectory, port)
        File.Delete(link)
        Dim programm As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cx_standin.exe")
        Dim info As New ProcessStartInfo("mono", String.Format("""{0}"" --port {1} --dir ""{2}"" {3}", programm, port, Environment.CurrentDirectory, String.Join(" ", optionen)))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        prozess = Process.Start(info)
        ' Lines arrive on a thread-pool thread; a Nothing line marks the end of the output and is
        ' not kept.
        AddHandler prozess.OutputDataReceived, Sub(s, e)
                                                    SyncLock zeilen
                                                        If e.Data IsNot Nothing Then zeilen.Add(e.Data)
                                                    End SyncLock
                                                End Sub
        prozess.BeginOutputReadLine()
        For i = 1 To 100
            If File.Exists(link) Then Exit For
            Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>
    ''' What the stand-in printed, one line per command received.
    ''' </summary>
    Public Function Ausgabe() As List(Of String)
        Thread.Sleep(300)
        SyncLock zeilen
            Return zeilen.ToList()
        End SyncLock
    End Function

    ''' <summary>
    ''' Stops the stand-in: its port stays there, but nothing on it answers any more.
    ''' </summary>
    Public Sub Anhalten()
        ' SIGSTOP suspends the process without closing its pseudo-terminal, so the port stays and
        ' reads on it just time out.
        Process.Start("kill", "-STOP " & prozess.Id).WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill also ends a process suspended by Anhalten; the link is removed only after the
        ' process has exited.
        prozess.Kill()
        prozess.WaitForExit()
        File.Delete(link)
    End Sub
End Class

''' <summary>
''' What the program does with a controller, through the main window as a user works it, on the
''' stand-ins of a CX controller and a GSM modem.
''' </summary>
Public Class Geraete_Tests
    Inherits Mit_Hauptfenster

    Private Function Werte() As String()
        Return fenster.TextBox_Values.Lines
    End Function

    ''' <summary>
    ''' Picks each setting in the drop-down that offers it, sends, and reads with every drop-down
    ''' empty again.
    ''' </summary>
    Private Sub Senden_und_lesen(ByVal ParamArray einstellungen() As String)
        For Each einstellung In einstellungen
            fenster.Setting_Boxes.First(Function(box) box.Items.Contains(einstellung)).Text = einstellung
        Next
        fenster.Button_Send.PerformClick()
        For Each box In fenster.Setting_Boxes
            box.SelectedIndex = 0
        Next
        fenster.Button_Read.PerformClick()
    End Sub

    <Fact>
    Public Sub Search_port_finds_the_controller_and_not_the_modem()
        Using modem As New Geraet("COM2", "--modem"), regler As New Geraet("COM3")
            fenster.TextBox_Comport.Text = ""
            fenster.Button_Search.PerformClick()
            Assert.Equal("COM3", fenster.TextBox_Comport.Text)
        End Using
    End Sub

    <Theory>
    <InlineData(False, "load: 16 Ah/day", "type: 20 A")>
    <InlineData(True, "load current: 0", "type: 40 A")>
    Public Sub Read_over_the_cable_shows_the_controllers_values(ByVal alt As Boolean, ByVal last As String, ByVal typ As String)
        Using regler As New Geraet("COM3", If(alt, "--old", ""))
            fenster.Button_Read.PerformClick()
            Assert.Contains("serial number: 42 - 32 - 5", Werte())
            Assert.Contains("version: 21", Werte())
            Assert.Contains(typ, Werte())
            Assert.Contains("SOC: 65 %", Werte())
            ' The number is joined with the current culture, so the expected decimal separator
            ' follows the culture the test runs in.
            Assert.Contains("battery voltage: " & 12.9 & " V", Werte())
            Assert.Contains(last, Werte())
            ' For the next check: 22 × 20 × 4 / 60 = 29.33, which CInt makes 29.
            Assert.Contains("days logged: 10", Werte())
            ' 10 days logged: day 1 is the logger's day block 3, raw 22 Ah units of a 20 A type.
            If Not alt Then Assert.Equal(CInt(22 * 20 * 4 / 60), final_value_day_1.A_Hin_f)
        End Using
    End Sub

    <Fact>
    Public Sub Send_settings_reach_the_controller_and_show_on_the_next_read()
        Using regler As New Geraet("COM3")
            fenster.Button_Read.PerformClick()
            Senden_und_lesen("set: Low voltage disconnect 11,5V", "LEAD ACID battery", "menue locked", "buzzer off", "load off", "nightlevel 1", "DUSKTODAWN", "eveninghours 7", "morninghours 10", "clear_datalogger")
            Assert.Contains("frame %cxPHOH04", regler.Ausgabe())
            Assert.Contains("menuestate: Tiefentladung fest 11,5, LEAD ACID BATTERY, BUZZEROFF, NIGHTON, NIGHTSPEC_OFF, DUSK2DAWN On", Werte())
            Assert.Contains("menuestate2: normal uart output, menue locked", Werte())
            Assert.Contains("load output: LOADOFF, DAY", Werte())
            Assert.Contains("nightlevel: threshold 1,0/2,0V", Werte())
            Assert.Contains("eveninghours: 7, morninghours: 10", Werte())
            Assert.Contains("days logged: 0", Werte())
            Senden_und_lesen("load on")
            Assert.Contains("load output: LOADON, DAY", Werte())
        End Using
    End Sub

    <Fact>
    Public Sub Serial_1_464_1_sends_the_N_O_Q_sequence_and_ends_when_the_echoes_stop()
        Using regler As New Geraet("COM3", "--serial", "00,01,07,40,01")
            fenster.Button_Read.PerformClick()
            ' Skip(1) drops the first frame printed; the next nine are three rounds of N, O and Q
            ' frames, only the Q frame changing between rounds.
            Assert.Equal({"frame %cxPHONAA", "frame %cxPHOO55", "frame %cxPHOQF760", "frame %cxPHONAA", "frame %cxPHOO55", "frame %cxPHOQF83C", "frame %cxPHONAA", "frame %cxPHOO55", "frame %cxPHOQF948"}, regler.Ausgabe().Skip(1).Take(9))
            ' A silent controller: each of the 87 echo reads ends after its 1 s timeout.
            regler.Anhalten()
            ' The call runs on a task so a hang fails the test instead of blocking; 87 timeouts of
            ' 1 s take about 87 s, inside the 120 s limit.
            Assert.True(Tasks.Task.Run(Function() command_cx_fettproz_pf_tf("COM3")).Wait(120000))
        End Using
    End Sub

    <Fact>
    Public Sub Modem_setup_dial_read_send_and_hang_up()
        Using modem As New Geraet("COM4", "--modem")
            fenster.TextBox_Comport.Text = "COM4"
            fenster.ComboBox_Connection.Text = "MODEM"
            fenster.Button_ModemSetup.PerformClick()
            Assert.Contains("OK", fenster.TextBox_Values.Text)
            ' The number is typed with a space, and the modem log below expects ATD0171234, so the
            ' space is dropped before dialing.
            fenster.TextBox_Phone.Text = "0171 234"
            fenster.Button_Dial.PerformClick()
            Assert.Contains("CONNECT 9600", fenster.TextBox_Values.Text)
            fenster.Button_Read.PerformClick()
            Assert.Contains("version: 21", Werte())
            Senden_und_lesen("eveninghours 6")
            Assert.Contains("eveninghours: 6, morninghours: 2", Werte())
            fenster.Button_HangUp.PerformClick()
            Assert.Equal({"modem ATE1", "modem AT&F", "modem AT+CSNS=4", "modem AT&W", "modem AT^SMSO", "modem ATD0171234", "modem ATH0"}, modem.Ausgabe().Where(Function(z) z.StartsWith("modem")))
        End Using
    End Sub

    <Fact>
    Public Sub Modem_line_counts_the_queue_and_keeps_only_received_logger_bytes()
        Using modem As New Geraet("COM4", "--modem")
            Dim gesendet As String = "", fehler As String = "", text As String = "", logger As String = ""
            function_Comport_open("COM4")
            ' The digits are passed as the numbers 0, 1 and 7; the pause after the dial lets the
            ' echo and reply reach the queue.
            function_dial({0, 1, 7}, gesendet, fehler)
            Thread.Sleep(300)
            function_bytes_in_Queue(text)
            Assert.StartsWith("Bytes in Queue: 16 ", text)
            function_wait_for_connection_modem(text, 0)
            ' Lead byte, 256 hex pairs with separators and the trailing byte: 770 characters.
            function_dataloggerwerte(logger)
            Assert.Equal(770, logger.Length)
            ' With the modem stopped nothing comes back, and the assert below requires that no
            ' partial logger text is kept.
            modem.Anhalten()
            logger = ""
            function_dataloggerwerte(logger)
            function_Comport_close()
            Assert.Equal("", logger)
        End Using
    End Sub

    <Fact>
    Public Sub Other_dial_paths_connect()
        Using modem As New Geraet("COM4", "--modem"), modem_2 As New Geraet("COM5", "--modem")
            Dim antwort As String = "", mistake As Integer = 1
            ' The call runs on a task with a 5 s limit so a hang fails instead of blocking;
            ' mistake starts at 1, so 0 shows the call set it.
            Assert.True(Tasks.Task.Run(Sub() Modem_communicaton("COM4", "0171234", antwort, mistake)).Wait(5000))
            modem_port_schliessen()
            Assert.Equal(0, mistake)
            ' The reply comes back as decimal byte values: 67 79 78 78 69 67 84 is "CONNECT".
            Assert.Contains("67797878696784", antwort)

            ' These globals set the echo and reply waits and their repeat counts used by
            ' maincall_modem_interface.
            echowartezeit_vorgabe = 1000 : antwortwartezeit_vorgabe = 1000
            wiederholungen_warten_auf_echo_vorgabe = 3 : wiederholungen_warten_auf_antwort_vorgabe = 3
            baudrate = 9600
            ' The buffer holds 42 entries; only the first 7, the character codes of "0171234", are
            ' filled, and 7 is passed as the length.
            Dim nummer(41) As Integer
            For i = 0 To 6
                nummer(i) = AscW("0171234"(i))
            Next
            Assert.Equal(0, maincall_modem_interface("COM5", nummer, 7, Nothing, True))
            Assert.Equal("CONNECT 9600", Modemantwort_anwählen)
            ' COM5's own log shows that the dial reached the second modem.
            Assert.Contains("modem ATD0171234", modem_2.Ausgabe())
        End Using
    End Sub

End Class
