''' <summary>
''' Finds which of the serial ports COM1 to COM20 can currently be opened, by trying to open each
''' one through the Win32 CreateFile call and closing it again straight away. The outcome comes back
''' only through twenty by-reference flags, where flag n is True when port n opened. Every flag is
''' cleared first, and then each port is probed in order from 1 to 20. Because each handle is
''' released before the next port is tried, no port stays held after the scan.
''' </summary>
Module vorhandene_Comports
    ''' <summary>
    ''' The handle comes back as an Integer; a failed open yields INVALID_HANDLE_VALUE, which reads
    ''' as -1 here.
    ''' </summary>
    Declare Auto Function CreateFile Lib "kernel32.dll" Alias "CreateFile" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As Integer

    ''' <summary>
    ''' Releases a handle obtained from CreateFile, so the port becomes free for a later open.
    ''' </summary>
    Declare Auto Function CloseHandle Lib "kernel32.dll" Alias "CloseHandle" (ByVal hObject As Integer) As Boolean


    ''' <summary>
    ''' The caller reads the results from c1 to c20; any flag left False means that port could not
    ''' be opened during this scan.
    ''' </summary>
    Public Function suche_vorhandene_comportanschlüsse(ByRef c1 As Boolean, ByRef c2 As Boolean, ByRef c3 As Boolean, ByRef c4 As Boolean, _
                                                       ByRef c5 As Boolean, ByRef c6 As Boolean, ByRef c7 As Boolean, ByRef c8 As Boolean, _
                                                       ByRef c9 As Boolean, ByRef c10 As Boolean, ByRef c11 As Boolean, ByRef c12 As Boolean, _
                                                       ByRef c13 As Boolean, ByRef c14 As Boolean, ByRef c15 As Boolean, ByRef c16 As Boolean, _
                                                       ByRef c17 As Boolean, ByRef c18 As Boolean, ByRef c19 As Boolean, _
                                                       ByRef c20 As Boolean) As Boolean
        'Zurücksetzen
        c1 = False
        ' Clearing every flag up front means a port that was present on an earlier call but is
        ' gone now reads False rather than keeping its old value.
        c2 = False
        c3 = False
        c4 = False
        c5 = False
        c6 = False
        c7 = False
        c8 = False
        c9 = False
        c10 = False
        c11 = False
        c12 = False
        c13 = False
        c14 = False
        c15 = False
        c16 = False
        c17 = False
        c18 = False
        c19 = False
        c20 = False

        Dim c_import As String
        Dim i_index_comlink As Integer
        Dim i_handle_hardwarezugriff As Integer
        ' The loop index picks both the device name and the flag to set, so index n always pairs
        ' port n with cn.
        For i_index_comlink = 1 To 20
            If (i_index_comlink = 1) Then c_import = "COM1"
            If (i_index_comlink = 2) Then c_import = "COM2"
            If (i_index_comlink = 3) Then c_import = "COM3"
            If (i_index_comlink = 4) Then c_import = "COM4"
            If (i_index_comlink = 5) Then c_import = "COM5"
            If (i_index_comlink = 6) Then c_import = "COM6"
            If (i_index_comlink = 7) Then c_import = "COM7"
            If (i_index_comlink = 8) Then c_import = "COM8"
            If (i_index_comlink = 9) Then c_import = "COM9"
            ' From COM10 upward, Windows opens the port only through the "\\.\" device-namespace
            ' prefix; COM1 to COM9 also open under the plain name.
            If (i_index_comlink = 10) Then c_import = "\\.\COM10"
            If (i_index_comlink = 11) Then c_import = "\\.\COM11"
            If (i_index_comlink = 12) Then c_import = "\\.\COM12"
            If (i_index_comlink = 13) Then c_import = "\\.\COM13"
            ' Windows device names are not case-sensitive, so the lower-case spelling opens the
            ' same port as "COM14".
            If (i_index_comlink = 14) Then c_import = "\\.\com14"
            If (i_index_comlink = 15) Then c_import = "\\.\COM15"
            If (i_index_comlink = 16) Then c_import = "\\.\COM16"
            If (i_index_comlink = 17) Then c_import = "\\.\COM17"
            If (i_index_comlink = 18) Then c_import = "\\.\COM18"
            If (i_index_comlink = 19) Then c_import = "\\.\COM19"
            If (i_index_comlink = 20) Then c_import = "\\.\COM20"
            'Achtung... Wichtig!! In der Systemsteuerung -> Verwaltung -> Computerverwaltung -> Geräte-Manager unter COM-Anschlüsse, je nach Betriebssystem muss man bei Com1-20 immer auf EIGENSCHAFTEN -> ERWEITERT stellen:
            'Anschluss-Einstellungen... zumindest mal auf FIFO_Puffer aktivieren...
            'nach erfolgreich gesetzten Einstellungen systemneustart...
            i_handle_hardwarezugriff = CreateFile(c_import, GENERIC_READ Or GENERIC_WRITE, 0, IntPtr.Zero, OPEN_EXISTING, &H80, IntPtr.Zero)
            ' The open above asks for share mode 0 for exclusive use and &H80 for normal
            ' attributes. A port held by another program therefore counts as unavailable, the same
            ' as one that does not exist.
            If (i_handle_hardwarezugriff > 0) Then 'nur wenn zugriff möglich ist... funktion weiter aufführen
                ' A positive value is a real handle, while a failed open gives -1, so this test
                ' alone separates ports that opened from those that did not.
                If (i_index_comlink = 1) Then c1 = True
                If (i_index_comlink = 2) Then c2 = True
                If (i_index_comlink = 3) Then c3 = True
                If (i_index_comlink = 4) Then c4 = True
                If (i_index_comlink = 5) Then c5 = True
                If (i_index_comlink = 6) Then c6 = True
                If (i_index_comlink = 7) Then c7 = True
                If (i_index_comlink = 8) Then c8 = True
                If (i_index_comlink = 9) Then c9 = True
                If (i_index_comlink = 10) Then c10 = True
                If (i_index_comlink = 11) Then c11 = True
                If (i_index_comlink = 12) Then c12 = True
                If (i_index_comlink = 13) Then c13 = True
                If (i_index_comlink = 14) Then c14 = True
                If (i_index_comlink = 15) Then c15 = True
                If (i_index_comlink = 16) Then c16 = True
                If (i_index_comlink = 17) Then c17 = True
                If (i_index_comlink = 18) Then c18 = True
                If (i_index_comlink = 19) Then c19 = True
                If (i_index_comlink = 20) Then c20 = True
            End If
            ' Closing right after the probe ends the exclusive hold taken by share mode 0, so the
            ' port can be opened again once the scan is done.
            CloseHandle(i_handle_hardwarezugriff)
        Next
    End Function
End Module
