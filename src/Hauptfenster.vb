''' <summary>
''' Main window: every control hands its job to the functions of the modules (maincall, the port
''' search, the modem functions, the report and the monitoring file).
''' </summary>
Public Class Hauptfenster

    ''' <summary>
    ''' One drop-down per slot of maincall's setting_array, in slot order. The empty first entry
    ''' leaves the setting as it is; the others are exactly the texts maincall compares.
    ''' </summary>
    Friend Setting_Boxes(9) As ComboBox

    Public Sub New()
        InitializeComponent()

        ' The namen and texte rows must stay in the same slot order as maincall's setting_array,
        ' because the slot index is the only link between a label, its drop-down and the setting
        ' maincall changes.
        Dim namen() As String = {"low voltage disconnect", "battery", "menu lock", "buzzer", "load", "nightlevel", "night mode", "eveninghours", "morninghours", "clear datalogger"}
        ' The numbered rows come from Nummeriert with both ends included, so nightlevel offers 13
        ' entries, "nightlevel 1" to "nightlevel 13", and eveninghours and morninghours offer 11
        ' entries each, 0 to 10.
        Dim texte()() As String = { _
            New String() {"set: low voltage disconnect 11,4-11,9V", "set: low voltage disconnect 11,0-11,75V", "set: adaptiv 11,0 - 12,2V", "set: Low voltage disconnect 11,5V", "set: Low voltage disconnect 11,0V"}, _
            New String() {"GEL battery", "LEAD ACID battery"}, _
            New String() {"menue unlocked", "menue locked"}, _
            New String() {"buzzer on", "buzzer off"}, _
            New String() {"load on", "load off"}, _
            Nummeriert("nightlevel ", 1, 13), _
            New String() {"nightspec", "nightoff", "DUSKTODAWN"}, _
            Nummeriert("eveninghours ", 0, 10), _
            Nummeriert("morninghours ", 0, 10), _
            New String() {"clear_datalogger"}}

        ' Each slot gets one label and one drop-down on a row 28 pixels below the previous one, so
        ' slot 3 sits at y = 19 + 28 * 3 = 103 and slot 9 at 271.
        For slot = 0 To 9
            Dim beschriftung As New Label()
            beschriftung.Text = namen(slot)
            beschriftung.Location = New Point(8, 19 + 28 * slot)
            beschriftung.Size = New Size(120, 27)
            Setting_Boxes(slot) = New ComboBox()
            Setting_Boxes(slot).Name = "ComboBox_Setting_" & slot
            Setting_Boxes(slot).DropDownStyle = ComboBoxStyle.DropDownList
            Setting_Boxes(slot).Location = New Point(130, 19 + 28 * slot)
            Setting_Boxes(slot).Size = New Size(240, 21)
            ' Because of the blank entry at index 0, every text in texte sits one index higher in
            ' the list, and selecting index 0 makes the box's Text the empty string.
            Setting_Boxes(slot).Items.Add("")
            Setting_Boxes(slot).Items.AddRange(texte(slot))
            Setting_Boxes(slot).SelectedIndex = 0
            GroupBox_Settings.Controls.Add(beschriftung)
            GroupBox_Settings.Controls.Add(Setting_Boxes(slot))
        Next

        ' Setting index 0 throws when the designer gave a list no entries, so both selectors need
        ' at least one entry.
        ComboBox_Connection.SelectedIndex = 0
        ComboBox_CX_Type.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The prefix is joined directly to the number, so the prefix must end with its own space; when
    ''' von is greater than bis the array is empty.
    ''' </summary>
    Private Shared Function Nummeriert(ByVal vorne As String, ByVal von As Integer, ByVal bis As Integer) As String()
        Dim liste As New List(Of String)
        For n = von To bis
            liste.Add(vorne & n)
        Next
        Return liste.ToArray()
    End Function

    ''' <summary>
    ''' The selected setting texts, slot 0 to 9, as maincall reads them.
    ''' </summary>
    Friend Function setting_array() As String()
        Dim auswahl(9) As String
        For slot = 0 To 9
            ' In a DropDownList box, Text is the selected item's text, so each slot carries either
            ' a text maincall compares or the empty string.
            auswahl(slot) = Setting_Boxes(slot).Text
        Next
        Return auswahl
    End Function

    ''' <summary>
    ''' Hands the port, the connection and the controller type to the modules before each call.
    ''' </summary>
    Private Sub Auswahl_uebernehmen()
        ' These shared values are read by the modules rather than passed as arguments, so this
        ' must run before each maincall or the last values would be used.
        mainfunction.open_comport = TextBox_Comport.Text
        Structures.connection_with = ComboBox_Connection.Text
        CX_TYPE = ComboBox_CX_Type.Text
    End Sub

    Private Sub Button_Search_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Search.Click
        Dim gefunden As Boolean
        Dim comport As String = TextBox_Comport.Text
        ' When gefunden is True, the comport value after the call is shown and also kept as the
        ' port for later calls.
        funktion_die_nach_comport_sucht(gefunden, comport)
        If gefunden Then
            TextBox_Comport.Text = comport
            TextBox_Values.Text = "CX controller found on " & comport
        Else
            TextBox_Values.Text = "No CX controller found on COM1 to COM20."
        End If
    End Sub

    Private Sub Button_Read_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Read.Click
        Dim mistake As Integer
        Auswahl_uebernehmen()
        ' Only when mistake is 0 is the display rebuilt from the values maincall stored; on an
        ' error the box keeps its old text.
        maincall(setting_array(), "", "", "one_CX", mistake)
        If mistake = 0 Then Werte_anzeigen()
    End Sub

    Private Sub Button_Send_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Send.Click
        Dim mistake As Integer
        Auswahl_uebernehmen()
        maincall(setting_array(), "", "without_reading", "one_CX", mistake)
        ' This message is written whatever mistake holds after the call.
        TextBox_Values.Text = "Settings sent to " & open_comport & " (" & connection_with & ")."
    End Sub

    ''' <summary>
    ''' Writes the converted values of the last read into the values box.
    ''' </summary>
    Friend Sub Werte_anzeigen()
        Dim u As Structures.uartvariables_final = final_value_data
        Dim d As Structures.dataloggervariables_final = final_value_datalogger
        Dim zeilen As New List(Of String)
        zeilen.Add("serial number: " & d.serialnumber_f)
        zeilen.Add("version: " & u.versionsnumber_f)
        zeilen.Add("type: " & u.type_f)
        zeilen.Add("SOC: " & u.soc_gerundet_f & " %")
        zeilen.Add("battery voltage: " & u.voltage_gerundet_f & " V")
        zeilen.Add("end of charge voltage: " & u.ladeend_gerundet_f & " V")
        zeilen.Add("state: " & u.state__1 & " / " & u.state__2)
        ' neuer_Regler picks between daily amp-hour totals and instantaneous currents, so each
        ' read shows only one of the two pairs.
        If Structures.neuer_Regler Then
            zeilen.Add("load: " & u.Load_ah_day_f & " Ah/day")
            zeilen.Add("PV: " & u.PV_ah_day_f & " Ah/day")
        Else
            zeilen.Add("load current: " & u.loadcur_f)
            zeilen.Add("PV current: " & u.current_f)
        End If
        zeilen.Add("load output: " & u.specbits__1 & ", " & u.specbits__2)
        zeilen.Add("temperature internal: " & u.tempint_f & " °C, external: " & u.tempext_f & " °C")
        zeilen.Add("module voltage: " & u.Modulspannung_f & " V")
        zeilen.Add("menuestate: " & d.menuestate__1 & ", " & d.menuestate__2 & ", " & d.menuestate__3 & ", " & d.menuestate__4 & ", " & d.menuestate__5 & ", " & d.menuestate__6)
        zeilen.Add("menuestate2: " & d.menuestate2__1 & ", " & d.menuestate2__2)
        zeilen.Add("nightlevel: " & d.nightlevel_f)
        zeilen.Add("eveninghours: " & d.eveninghours_f & ", morninghours: " & d.morninghours_f)
        zeilen.Add("days logged: " & d.number_of_days_f)
        TextBox_Values.Text = String.Join(vbCrLf, zeilen)
    End Sub

    Private Sub Button_ModemSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_ModemSetup.Click
        Dim antwort As String = ""
        ' Modem setup opens, sends and closes the port within one click, unlike Dial, which leaves
        ' the port open.
        function_Comport_open(TextBox_Comport.Text)
        function_modem_transmit_settings_1(antwort)
        function_Comport_close()
        TextBox_Values.Text = antwort
    End Sub

    ''' <summary>
    ''' Dials the number and waits for the connection. The port stays open, so Read and Send
    ''' settings with connection MODEM go through it until Hang up.
    ''' </summary>
    Private Sub Button_Dial_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Dial.Click
        ' Only digit characters are kept, so "0 12-34" becomes 0, 1, 2, 3, 4; Val turns each digit
        ' character into its number.
        Dim ziffern As New List(Of Integer)
        For Each zeichen As Char In TextBox_Phone.Text
            If Char.IsDigit(zeichen) Then ziffern.Add(Val(zeichen))
        Next
        Dim gesendet As String = ""
        Dim fehler As String = ""
        Dim antwort As String = ""
        function_Comport_open(TextBox_Comport.Text)
        function_dial(ziffern.ToArray(), gesendet, fehler)
        ' The port is not closed here, and the reply is shown together with the dialled text and
        ' the error text.
        function_wait_for_connection_modem(antwort, 0)
        TextBox_Values.Text = gesendet & vbCrLf & fehler & vbCrLf & antwort
    End Sub

    Private Sub Button_HangUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_HangUp.Click
        Dim antwort As String = ""
        ' Command mode is requested before the hang-up, and both calls write to the same antwort,
        ' so the box shows only what the last call left in it.
        function_change_into_command_mode(antwort)
        function_hang_up(antwort)
        function_Comport_close()
        TextBox_Values.Text = antwort
    End Sub

    Private Sub Button_Print_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Print.Click
        PrintPreviewDialog1.ShowDialog()
    End Sub

    Friend Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Datenlogger_ausdrucken(e.Graphics, e.MarginBounds, New Font("Arial", 10), TextBox_Values)
    End Sub

    Private Sub Button_Save_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Save.Click
        ' The path shown afterwards is built here from the same folder and name with ".csv"
        ' appended, and it is shown whether or not the save succeeded.
        Dim ordner As String = actual_path.function_actual_path()
        Controller_monitoring_Daten_abspeichern(ordner, TextBox_Filename.Text, final_value_data)
        TextBox_Values.Text = "Saved to " & IO.Path.Combine(ordner, TextBox_Filename.Text & ".csv")
    End Sub

    Private Sub Button_Version_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Version.Click
        ' Each click opens another non-modal window, so several can be open at once.
        Dim fenster As New Anzeige_Versionsnummer()
        fenster.Show()
    End Sub

End Class
