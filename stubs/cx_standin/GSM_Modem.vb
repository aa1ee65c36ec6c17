''' <summary>
''' Stand-in for the GSM modem in front of a CX controller. In command mode it echoes every byte
''' and answers each AT command line; ATD connects it, and then it passes every byte through to
''' the controller until "+++" returns it to command mode.
''' </summary>
Public Class GSM_Modem

    Public Regler As New CX_Regler
    ''' <summary>
    ''' Every AT command line received, in order.
    ''' </summary>
    Public Empfangene_Befehle As New List(Of String)

    Private Zeile As New Text.StringBuilder
    Private Datenmodus As Boolean
    Private plus_Zeichen As Integer

    Public Function Empfangen(ByVal zeichen As Byte) As Byte()
        If Datenmodus Then
            If zeichen <> Asc("+") Then
                plus_Zeichen = 0
                Return Regler.Empfangen(zeichen)
            End If
            plus_Zeichen += 1
            If plus_Zeichen < 3 Then Return New Byte() {}
            Datenmodus = False
            Return Text.Encoding.ASCII.GetBytes(vbCrLf & "OK" & vbCrLf)
        End If

        Dim antwort As String = Chr(zeichen)
        If zeichen <> 13 Then
            Zeile.Append(Chr(zeichen))
            Return New Byte() {zeichen}
        End If
        ' Bytes before "AT" on the line (what a port search sent) are not part of the command.
        Dim befehl As String = Zeile.ToString().ToUpperInvariant()
        Zeile.Clear()
        If befehl.LastIndexOf("AT") < 0 Then Return New Byte() {zeichen}
        befehl = befehl.Substring(befehl.LastIndexOf("AT"))
        Empfangene_Befehle.Add(befehl)
        If befehl.StartsWith("ATD") Then
            Datenmodus = True
            antwort &= vbCrLf & "CONNECT 9600" & vbCrLf
        ElseIf befehl = "AT^SMSO" Then
            antwort &= vbCrLf & "^SMSO: MS OFF" & vbCrLf & vbCrLf & "OK" & vbCrLf
        Else
            antwort &= vbCrLf & "OK" & vbCrLf
        End If
        Return Text.Encoding.ASCII.GetBytes(antwort)
    End Function

End Class
