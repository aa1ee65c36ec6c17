Imports cx_standin

''' <summary>
''' Each test works a new main window, shown as a user sees it.
''' </summary>
Public MustInherit Class Mit_Hauptfenster
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new test class instance for each test, so each test gets its own window and
    ''' no form state carries over between tests.
    ''' </summary>
    Protected ReadOnly fenster As New Hauptfenster()

    Public Sub New()
        fenster.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit calls Dispose after each test, which closes that test's window.
        fenster.Close()
    End Sub
End Class

''' <summary>
''' What the program does without a device: the settings' bit edits, no controller, Print, Save
''' and Version, each through the main window.
''' </summary>
Public Class Fenster_Tests
    Inherits Mit_Hauptfenster

    ''' <summary>
    ''' Puts the controller's replies where the read functions leave them and loads them with
    ''' maincall's data_loading_without_reading.
    ''' </summary>
    Private Function Laden(ByVal regler As CX_Regler) As Integer
        Dim mistake As Integer
        ' maincall reads these Structures fields in its data_loading_without_reading mode, so they
        ' must be set before the call; neuer_Regler is the inverse of the given controller's
        ' alte_Generation.
        Structures.dataloggervalues_area = regler.Datenlogger_Antwort()
        Structures.uartvalues_area = regler.Uart_Antwort()
        Structures.neuer_Regler = Not regler.alte_Generation
        ' maincall reports its error code through mistake, which Laden hands back.
        maincall(fenster.setting_array(), "", "data_loading_without_reading", "", mistake)
        Return mistake
    End Function

    <Fact>
    Public Sub Send_settings_edits_the_menuestate_bits()
        ' No connection: the edits are made and nothing is sent.
        fenster.ComboBox_Connection.SelectedIndex = -1
        ' Each case starts menuestate at vorher, picks four settings and expects nachher after
        ' Send: 228 becomes 122, 91 becomes 164, and 162 becomes 0 when only the first and last
        ' boxes carry a setting.
        Dim faelle = {
            New With {.vorher = 4 + 224, .auswahl = {"set: adaptiv 11,0 - 12,2V", "GEL battery", "buzzer on", "nightspec"}, .nachher = 2 + 8 + 16 + 96},
            New With {.vorher = 3 + 8 + 16 + 64, .auswahl = {"set: Low voltage disconnect 11,0V", "LEAD ACID battery", "buzzer off", "DUSKTODAWN"}, .nachher = 4 + 160},
            New With {.vorher = 2 + 160, .auswahl = {"set: low voltage disconnect 11,4-11,9V", "", "", "nightoff"}, .nachher = 0}}
        For Each fall In faelle
            row_value_datalogger.menuestate = fall.vorher
            fenster.Setting_Boxes(0).Text = fall.auswahl(0)
            fenster.Setting_Boxes(1).Text = fall.auswahl(1)
            fenster.Setting_Boxes(3).Text = fall.auswahl(2)
            fenster.Setting_Boxes(6).Text = fall.auswahl(3)
            fenster.Button_Send.PerformClick()
            Assert.Equal(fall.nachher, row_value_datalogger.menuestate)
        Next
    End Sub

    <Fact>
    Public Sub Read_with_no_controller_gives_mistake_1_and_keeps_the_values()
        Dim mistake As Integer
        ' The default values are loaded first, so the check that soc stays at 65 shows that a
        ' failed read leaves loaded values untouched; no device answers on COM9.
        Laden(New CX_Regler)
        open_comport = "COM9"
        Structures.connection_with = "CXI"
        maincall(fenster.setting_array(), "", "", "", mistake)
        Assert.Equal(1, mistake)
        Assert.Equal(65.0, final_value_data.soc_gerundet_f)
    End Sub

    <Fact>
    Public Sub Modem_dial_reports_a_missing_port()
        Dim mistake As Integer
        Modem_communicaton("COM9", "0171234", "", mistake)
        Assert.Equal(1, mistake)
    End Sub

    <Fact>
    Public Sub Conversion_keeps_the_soc_table_rising_rounds_large_values_and_encodes_long_commands()
        ' Menu state with only bit 2 set.
        Dim regler As New CX_Regler
        regler.Image(13) = 4
        Dim soc As New List(Of Double)
        ' Raw values 46, 47 and 48 in Uart(1) must give SOC 62, 66 and 70, each load starting from
        ' the same image.
        For Each roh In {46, 47, 48}
            regler.Uart(1) = roh
            Laden(regler)
            soc.Add(final_value_data.soc_gerundet_f)
        Next
        Assert.Equal({62.0, 66.0, 70.0}, soc)
        Dim gerundet_wert As Double
        ' With three decimals a value in the millions keeps its fraction: 2500000.1234 becomes
        ' 2500000.123.
        function_runden(2500000.1234, gerundet_wert, 3)
        Assert.Equal(2500000.123, gerundet_wert)
        Dim befehl() As Byte = Nothing
        Ascii_bytes_wandler("AT+CSNS=4&D0&K0&W+IPR=9600", befehl)
        ' The command has 26 characters, so the first byte holds the count 26 and the last
        ' character, "0", lands at index 26 as ASCII 48.
        Assert.Equal({CByte(26), CByte(48)}, {befehl(0), befehl(26)})
    End Sub

    <Fact>
    Public Sub Print_draws_the_frame_and_the_tables()
        Laden(New CX_Regler)
        Using bild As New Bitmap(850, 1169), zeichnung As Graphics = Graphics.FromImage(bild)
            zeichnung.Clear(Color.White)
            ' The page is drawn straight into a bitmap of the page size, with 50 pixel margins on
            ' each side and no sender.
            fenster.PrintDocument1_PrintPage(Nothing, New Printing.PrintPageEventArgs(zeichnung, New Rectangle(50, 50, 750, 1069), New Rectangle(0, 0, 850, 1169), Nothing))
            ' The frame's left edge, and the day 1 cell of "max battery voltage" (drawn after the logo).
            Assert.Equal(Color.Black.ToArgb(), bild.GetPixel(40, 600).ToArgb())
            ' Any pixel darker than half brightness in the 45 by 14 block from (180,140) counts as
            ' drawn.
            Dim dunkel = From x In Enumerable.Range(180, 45), y In Enumerable.Range(140, 14) Where bild.GetPixel(x, y).GetBrightness() < 0.5
            Assert.NotEmpty(dunkel)
        End Using
    End Sub

    <Fact>
    Public Sub Save_appends_numbered_rows_below_the_header()
        Dim datei As String = Path.Combine(actual_path.function_actual_path(), "test_monitoring.csv")
        ' Deleting the file first makes the row numbers start from 1.
        File.Delete(datei)
        Laden(New CX_Regler)
        fenster.TextBox_Filename.Text = "test_monitoring"
        fenster.Button_Save.PerformClick()
        fenster.Button_Save.PerformClick()
        Dim zeilen() As String = File.ReadAllLines(datei)
        Assert.Equal(3, zeilen.Length)
        Assert.StartsWith("zeilennr;Datum;Versionsnumber;Soc;", zeilen(0))
        Assert.StartsWith("1;", zeilen(1))
        Assert.StartsWith("2;", zeilen(2))
        ' After skipping zeilennr and Datum, the next two fields are Versionsnumber 21 and Soc 65
        ' from the default controller.
        Assert.Equal({"21", "65"}, zeilen(2).Split(";"c).Skip(2).Take(2))
    End Sub

    <Fact>
    Public Sub Version_shows_the_version_window()
        fenster.Button_Version.PerformClick()
        ' Single fails when no version window, or more than one, is open.
        Dim fenster_version = Application.OpenForms.OfType(Of Anzeige_Versionsnummer)().Single()
        Assert.Equal("Version 4.2", fenster_version.Label1.Text)
        fenster_version.Close()
    End Sub

End Class
