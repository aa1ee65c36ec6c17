''' <summary>
''' Returns the text after the last backslash of a path, preceded by one space; without any
''' backslash the whole string follows that space.
''' </summary>
Module Treeanzeige

    Function gib_Ordner(ByVal fullpfad As String) As String
        Dim x As Integer = 0
        Dim ordner As String = " "
        Dim m As Integer = 0
        Dim o As Integer = 0

        While m <> fullpfad.Length
            If (fullpfad(m) = "\") Then
                x = m + 1
            End If
            m = m + 1
        End While

        While o <> fullpfad.Length - x
            ordner = ordner + fullpfad(o + x)
            o = o + 1
        End While

        Return ordner

    End Function
End Module
