''' <summary>
''' Declares native entry points: Win32 CreateFile for opening a file or device, and the FTD2XX
''' library's FT_Open and FT_Close for getting and releasing a device handle.
''' </summary>
Module Interface_ohne_Comport


Public Declare Auto Function CreateFile Lib "kernel32.dll" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr
    ''' <summary>
    ''' The driver writes the opened handle into Handle by reference, and the returned Integer is
    ''' its status code.
    ''' </summary>
    Public Declare Auto Function FT_Open Lib "D:\FTD2XX.DLL" (ByVal number_of_open_deveices As Integer, ByRef Handle As IntPtr) As Integer

    Public Declare Auto Function FT_Close Lib "D:\FTD2XX.DLL" (ByVal Handle_close As IntPtr) As Integer



 
    Function Function_Interface_ohne_Comport() As Integer



    End Function
End Module
