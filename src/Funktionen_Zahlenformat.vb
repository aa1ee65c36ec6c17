Partial Module Funktionen
    ''' <summary>
    ''' True writes numbers with the system format instead of the fixed decimal comma.
    ''' </summary>
    Public punktzahl As Boolean = False
End Module
