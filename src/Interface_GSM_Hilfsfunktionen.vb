''' <summary>
''' Checks whether a serial port can be opened and converts between characters and their byte codes
''' for a limited set of characters. Comporttest opens the named port through the Win32 CreateFile
''' call declared at the end of the module, then closes it again. dec_ascii_wandler turns a single
''' byte into a one-character string. Ascii_bytes_wandler fills a length-prefixed byte array from a
''' text. The functions share no state and can be called in any order.
''' </summary>
Module Interface_GSM_Hilfsfunktionen
    ''' <summary>
    ''' Returns 0 when the port opens and 1 when CreateFile returns -1, the invalid handle. Share
    ''' mode 0 asks for exclusive access, so a port that something else already has open gives 1.
    ''' The function has no declared return type, so it returns Object.
    ''' </summary>
    Public Function Comporttest(ByVal Portname As String)
        Dim returnvalue
        Dim p_handle As Integer = -1

        returnvalue = 0
        p_handle = CreateFile(Portname, GENERIC_READ Or GENERIC_WRITE, 0, IntPtr.Zero, OPEN_EXISTING, &H80, IntPtr.Zero)
        If p_handle = -1 Then
            returnvalue = 1
        End If
        ' The handle is closed right away so that the port is free again for the code that opens
        ' it for real.
        CloseHandle(p_handle)
        Comporttest = returnvalue

    End Function
    ''' <summary>
    ''' Each If is checked on its own, and at most one of them matches. A byte outside the listed
    ''' set, such as 97 for lowercase "a", leaves the result as Nothing. For example, 65 gives "A"
    ''' and 48 gives "0".
    ''' </summary>
    Public Function dec_ascii_wandler(ByVal ascci_in_dez As Byte) As String
        If ascci_in_dez = 32 Then dec_ascii_wandler = " "
        If ascci_in_dez = 38 Then dec_ascii_wandler = "&"
        If ascci_in_dez = 43 Then dec_ascii_wandler = "+"
        If ascci_in_dez = 45 Then dec_ascii_wandler = "-"
        If ascci_in_dez = 61 Then dec_ascii_wandler = "="
        If ascci_in_dez = 65 Then dec_ascii_wandler = "A"
        If ascci_in_dez = 66 Then dec_ascii_wandler = "B"
        If ascci_in_dez = 67 Then dec_ascii_wandler = "C"
        If ascci_in_dez = 68 Then dec_ascii_wandler = "D"
        If ascci_in_dez = 69 Then dec_ascii_wandler = "E"
        If ascci_in_dez = 70 Then dec_ascii_wandler = "F"
        If ascci_in_dez = 71 Then dec_ascii_wandler = "G"
        If ascci_in_dez = 72 Then dec_ascii_wandler = "H"
        If ascci_in_dez = 73 Then dec_ascii_wandler = "I"
        If ascci_in_dez = 74 Then dec_ascii_wandler = "J"
        If ascci_in_dez = 75 Then dec_ascii_wandler = "K"
        If ascci_in_dez = 76 Then dec_ascii_wandler = "L"
        If ascci_in_dez = 77 Then dec_ascii_wandler = "M"
        If ascci_in_dez = 78 Then dec_ascii_wandler = "N"
        If ascci_in_dez = 79 Then dec_ascii_wandler = "O"
        If ascci_in_dez = 80 Then dec_ascii_wandler = "P"
        If ascci_in_dez = 81 Then dec_ascii_wandler = "Q"
        If ascci_in_dez = 82 Then dec_ascii_wandler = "R"
        If ascci_in_dez = 83 Then dec_ascii_wandler = "S"
        If ascci_in_dez = 84 Then dec_ascii_wandler = "T"
        If ascci_in_dez = 85 Then dec_ascii_wandler = "U"
        If ascci_in_dez = 86 Then dec_ascii_wandler = "V"
        If ascci_in_dez = 87 Then dec_ascii_wandler = "W"
        If ascci_in_dez = 88 Then dec_ascii_wandler = "X"
        If ascci_in_dez = 89 Then dec_ascii_wandler = "Y"
        If ascci_in_dez = 90 Then dec_ascii_wandler = "Z"
        If ascci_in_dez = 48 Then dec_ascii_wandler = "0"
        If ascci_in_dez = 49 Then dec_ascii_wandler = "1"
        If ascci_in_dez = 50 Then dec_ascii_wandler = "2"
        If ascci_in_dez = 51 Then dec_ascii_wandler = "3"
        If ascci_in_dez = 52 Then dec_ascii_wandler = "4"
        If ascci_in_dez = 53 Then dec_ascii_wandler = "5"
        If ascci_in_dez = 54 Then dec_ascii_wandler = "6"
        If ascci_in_dez = 55 Then dec_ascii_wandler = "7"
        If ascci_in_dez = 56 Then dec_ascii_wandler = "8"
        If ascci_in_dez = 57 Then dec_ascii_wandler = "9"

    End Function

    ''' <summary>
    ''' The caller's array is replaced through ByRef, and the return value is the input text
    ''' unchanged. For example, "AT+" gives bytes(0)=3, bytes(1..3)=65,84,43, and zeros up to index
    ''' 20. Lowercase letters, spaces and other characters that are not listed leave their slot at
    ''' 0, although they still count toward the length.
    ''' </summary>
    Public Function Ascii_bytes_wandler(ByVal text As String, ByRef bytes() As Byte) As String
        Dim textlaenge As Integer
        Dim i As Integer
        Dim RueckgabeText As String
        RueckgabeText = text

        ' ReDim gives a fresh zeroed array with indices 0 to 20, or up to the text's length when it
        ' is longer. Index 0 is the length and codes start at index 1.
        ReDim bytes(Math.Max(20, Len(text)))
        ' For empty text the whole array stays zero, so index 0 reports a length of 0.
        If text = "" Then
            bytes(0) = 0
        Else
            textlaenge = text.Length()
            ' bytes(0) is a Byte, so a text longer than 255 characters fails on this conversion
            ' with an overflow error.
            bytes(0) = textlaenge
            ' Character i, counted from 0, is stored at i+1. The array bound from the ReDim leaves
            ' room for the last index.
            For i = 0 To textlaenge - 1
                If text(i) = "A" Then bytes(i + 1) = 65
                If text(i) = "B" Then bytes(i + 1) = 66
                If text(i) = "C" Then bytes(i + 1) = 67
                If text(i) = "D" Then bytes(i + 1) = 68
                If text(i) = "E" Then bytes(i + 1) = 69
                If text(i) = "F" Then bytes(i + 1) = 70
                If text(i) = "G" Then bytes(i + 1) = 71
                If text(i) = "H" Then bytes(i + 1) = 72
                If text(i) = "I" Then bytes(i + 1) = 73
                If text(i) = "J" Then bytes(i + 1) = 74
                If text(i) = "K" Then bytes(i + 1) = 75
                If text(i) = "L" Then bytes(i + 1) = 76
                If text(i) = "M" Then bytes(i + 1) = 77
                If text(i) = "N" Then bytes(i + 1) = 78
                If text(i) = "O" Then bytes(i + 1) = 79
                If text(i) = "P" Then bytes(i + 1) = 80
                If text(i) = "Q" Then bytes(i + 1) = 81
                If text(i) = "R" Then bytes(i + 1) = 82
                If text(i) = "S" Then bytes(i + 1) = 83
                If text(i) = "T" Then bytes(i + 1) = 84
                If text(i) = "U" Then bytes(i + 1) = 85
                If text(i) = "V" Then bytes(i + 1) = 86
                If text(i) = "W" Then bytes(i + 1) = 87
                If text(i) = "X" Then bytes(i + 1) = 88
                If text(i) = "Y" Then bytes(i + 1) = 89
                If text(i) = "Z" Then bytes(i + 1) = 90
                If text(i) = "+" Then bytes(i + 1) = 43
                If text(i) = "-" Then bytes(i + 1) = 45
                ' "\" and "^" are encoded here, but dec_ascii_wandler has no mapping back for 92
                ' or 94. In the other direction, a space is decoded there but not encoded here.
                If text(i) = "\" Then bytes(i + 1) = 92
                If text(i) = "=" Then bytes(i + 1) = 61
                If text(i) = "&" Then bytes(i + 1) = 38
                If text(i) = "^" Then bytes(i + 1) = 94

                If text(i) = "0" Then bytes(i + 1) = 48
                If text(i) = "1" Then bytes(i + 1) = 49
                If text(i) = "2" Then bytes(i + 1) = 50
                If text(i) = "3" Then bytes(i + 1) = 51
                If text(i) = "4" Then bytes(i + 1) = 52
                If text(i) = "5" Then bytes(i + 1) = 53
                If text(i) = "6" Then bytes(i + 1) = 54
                If text(i) = "7" Then bytes(i + 1) = 55
                If text(i) = "8" Then bytes(i + 1) = 56
                If text(i) = "9" Then bytes(i + 1) = 57
            Next i
        End If
        Ascii_bytes_wandler = RueckgabeText

    End Function

    ''' <summary>
    ''' Handles are declared as Integer so that Comporttest can compare them directly with -1. Auto
    ''' lets the runtime pick the ANSI or Unicode form of each call.
    ''' </summary>
    Public Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal hObject As Integer) As Boolean
    Public Declare Auto Function CreateFile Lib "kernel32.dll" Alias "CreateFile" _
    (ByVal lpFileName As String, _
    ByVal dwDesiredAccess As Integer, _
    ByVal dwShareMode As Integer, _
    ByVal lpSecurityAttributes As IntPtr, _
    ByVal dwCreationDisposition As Integer, _
    ByVal dwFlagsAndAttributes As Integer, _
    ByVal hTemplateFile As IntPtr) As Integer
End Module
