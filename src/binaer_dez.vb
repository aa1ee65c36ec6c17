''' <summary>
''' Adds four 0/1 digits with weights 1, 2, 4 and 8 into dez_zahl by reference; for example, 1,0,1,1
''' gives 13.
''' </summary>
Module binaer_dez
    Public Function binaer_dez_function(ByRef dez_zahl As Integer, ByVal binaerzahl0 As Integer, _
                                        ByVal binaerzahl1 As Integer, ByVal binaerzahl2 As Integer, _
                                        ByVal binaerzahl3 As Integer)

        dez_zahl = (binaerzahl0 * 1) + (binaerzahl1 * 2) + (binaerzahl2 * 4) + (binaerzahl3 * 8)
    End Function
End Module
