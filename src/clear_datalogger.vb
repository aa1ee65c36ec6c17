''' <summary>
''' Declares an empty class that has no members or behaviour.
''' </summary>
Public Class clear_datalogger

End Class
