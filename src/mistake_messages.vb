Module mistake_messages
    ''' <summary>
    ''' Shown by maincall when the data logger reports version 0, i.e. no controller answered.
    ''' </summary>
    Function mistake_kein_cx_vorhanden()
        MsgBox("No CX charge controller answered. Check the cable, the port and the connection.", MsgBoxStyle.Exclamation, "SYVETO")
    End Function
End Module
