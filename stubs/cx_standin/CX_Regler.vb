''' <summary>
''' Stand-in for a CX/CXN solar charge controller: it holds the 256-byte data logger image and
''' the uart values, answers "!" and " " from them and applies every command frame to them, so
''' that the next read shows what was sent.
''' </summary>
Public Class CX_Regler

    ''' <summary>
    ''' The data logger image; multi-byte fields stand high byte first.
    ''' </summary>
    Public Image(255) As Byte
    ''' <summary>
    ''' The twelve three-digit uart fields: versionsnumber, Soc, disconadj, voltage, ladeend,
    ''' state, Load_ah_day (loadcur), v_volt8_ampdig, anzeit, nighthours, nightlenght, specbits.
    ''' </summary>
    Public Uart() As Integer = {21, 20, 100, 122, 170, 0, 12, 0, 204, 0, 0, 0}
    ''' <summary>
    ''' Temperatures as offsets from 25 degrees, then PV_ah_day (current), ccurnorm, Lcurnorm
    ''' and modullow_high.
    ''' </summary>
    Public tempint As Integer = 3, tempext As Integer = -5, PV_ah_day As Integer = 30
    Public ccurnorm As Integer = 1200, Lcurnorm As Integer = 800, modullow_high As Integer = 1750
    ''' <summary>
    ''' The older generation marks image byte 18 with a high digit F and sends 63 uart bytes.
    ''' </summary>
    Public alte_Generation As Boolean
    ''' <summary>
    ''' Every command frame received, as text, in order.
    ''' </summary>
    Public Empfangene_Befehle As New List(Of String)

    Private Befehl As New List(Of Byte)

    Public Sub New()
        Image(11) = 3           ' eveninghours
        Image(12) = 2           ' morninghours
        Image(13) = &H18        ' menuestate: GEL battery, buzzer on
        Image(14) = 5 * 16 + 14 ' nightlevel 5
        Image(18) = 20          ' type 20 A
        Image(19) = 21          ' versionsnumber, the same as the uart's
        Image(33) = 10          ' number_of_days
        For b = 0 To 22
            Dim werte() As Byte = {180, 150, 20 + b, 10 + b, 40, 2, 60, 200, 0}
            For f = 0 To 8
                Image(34 + 9 * b + f) = werte(f)
            Next
        Next
        Seriennummer(New Byte() {0, 42, 0, 128, 5})
    End Sub

    Public Sub Seriennummer(ByVal bytes() As Byte)
        Array.Copy(bytes, 0, Image, 251, 5)
    End Sub

    ''' <summary>
    ''' Reply to "!": a lead byte, every image byte as two hex digits and a separator, and a
    ''' trailing byte, 770 bytes.
    ''' </summary>
    Public Function Datenlogger_Antwort() As Byte()
        If alte_Generation Then Image(18) = Image(18) Or &HF0
        Dim antwort As New Text.StringBuilder(vbCr)
        For k = 0 To 255
            antwort.Append(Image(k).ToString("X2")).Append(" ")
        Next
        Return Text.Encoding.ASCII.GetBytes(antwort.Append(vbCr).ToString())
    End Function

    ''' <summary>
    ''' Reply to " ": decimal fields each followed by a separator, 79 bytes, or 63 for the older
    ''' generation.
    ''' </summary>
    Public Function Uart_Antwort() As Byte()
        Dim antwort As New Text.StringBuilder(vbCr)
        For Each wert In Uart
            antwort.Append(wert.ToString("000")).Append(" ")
        Next
        For Each temperatur In {tempint, tempext}
            antwort.Append(If(temperatur < 0, "-", "+")).Append(Math.Abs(temperatur).ToString("000")).Append(" ")
        Next
        antwort.Append(PV_ah_day.ToString("000")).Append(" ")
        If Not alte_Generation Then
            For Each wert In {ccurnorm, Lcurnorm, modullow_high}
                antwort.Append(wert.ToString("0000")).Append(" ")
            Next
            antwort.Append(vbCr)
        End If
        Return Text.Encoding.ASCII.GetBytes(antwort.ToString())
    End Function

    ''' <summary>
    ''' Takes one byte from the line and returns what the controller sends back: the replies to
    ''' "!" and " ", or the echo of a command byte. A complete frame is applied to the state.
    ''' </summary>
    Public Function Empfangen(ByVal zeichen As Byte) As Byte()
        If Befehl.Count = 0 And zeichen <> Asc("%") Then
            If zeichen = Asc("!") Then Return Datenlogger_Antwort()
            If zeichen = Asc(" ") Then Return Uart_Antwort()
            Return New Byte() {}
        End If
        Befehl.Add(zeichen)
        Dim laenge As Integer = If(Befehl.Count > 6 AndAlso Befehl(6) = Asc("Q"), 11, 9)
        If Befehl.Count = laenge Then
            Anwenden(Text.Encoding.ASCII.GetString(Befehl.ToArray()))
            Befehl.Clear()
        End If
        Return New Byte() {zeichen}
    End Function

    Private Sub Anwenden(ByVal frame As String)
        Empfangene_Befehle.Add(frame)
        Dim wert As String = frame.Substring(7)
        Select Case frame(6)
            Case "G"c : Image(13) = Convert.ToByte(wert, 16)
            Case "H"c : Image(10) = Convert.ToByte(wert, 16)
            Case "I"c : Image(11) = Convert.ToByte(wert.Substring(1), 16)
            Case "J"c : Image(12) = Convert.ToByte(wert.Substring(1), 16)
            Case "M"c : Image(14) = Convert.ToByte(wert.Substring(0, 1), 16) * 16 + 14
            Case "L"c : Array.Clear(Image, 20, 231)
            Case "R"c : Uart(11) = If(wert = "01", Uart(11) And Not 4, Uart(11) Or 4)
        End Select
    End Sub

End Class
