Module Variablen_global
    ''' <summary>
    ''' Matched by exact text against "CX12/24" and "CX24/48" in the voltage functions.
    ''' </summary>
    Public CX_TYPE As String = "CX12/24"
    ''' <summary>
    ''' Line and text colour of the data logger report.
    ''' </summary>
    Public schwarz_dia As Color = Color.Black
    ''' <summary>
    ''' The port command_cx sends the settings through; it sets the port name itself.
    ''' </summary>
    Public Serial_Comport As New System.IO.Ports.SerialPort
End Module
