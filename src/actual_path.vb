Module actual_path
    ''' <summary>
    ''' The program's folder, without a trailing separator. The report's logo and the monitoring
    ''' files are found from here.
    ''' </summary>
    Function function_actual_path() As String
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
    End Function
End Module
