Module Variablen_global
    ''' <summary>
    ''' Matched by exact text against "CX12/24" and "CX24/48" in the voltage functions.
    ''' </summary>
    Public CX_TYPE As String = "CX12/24"
End Module
