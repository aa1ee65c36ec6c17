''' <summary>
''' Rounds a Double to zero, one, two or three decimal places by multiplying by a power of ten,
''' converting to Long and dividing back; the result goes out only through wert_gerundet, and any
''' other place count leaves it untouched.
''' </summary>
Module gerundet

    Function function_runden(ByVal wert As Double, ByRef wert_gerundet As Double, ByVal dezimalstellen As Integer)

        Dim wert_ganzzahl As Long


        If dezimalstellen = 0 Then
            ' Assigning the Double to a Long rounds to the nearest whole number, with exact halves
            ' going to the even one: 0.5 gives 0 and 1.5 gives 2.
            wert_ganzzahl = wert * 1
            wert_gerundet = wert_ganzzahl / 1
        End If

        If dezimalstellen = 1 Then
            wert_ganzzahl = wert * 10
            wert_gerundet = wert_ganzzahl / 10

        End If


        If dezimalstellen = 2 Then
            wert_ganzzahl = wert * 100
            wert_gerundet = wert_ganzzahl / 100

        End If


        If dezimalstellen = 3 Then
            wert_ganzzahl = wert * 1000
            wert_gerundet = wert_ganzzahl / 1000
        End If

    End Function

End Module
