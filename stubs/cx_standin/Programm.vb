Imports System.Runtime.InteropServices

''' <summary>
''' Device stand-in program: opens a pseudo-terminal, links it under a port name in a folder and
''' answers on it as a CX controller, or with --modem as a GSM modem with a controller behind it.
''' It prints every command it receives, one per line.
''' Options: --port COM3, --dir folder (default: the working folder), --modem, --old (older
''' controller generation), --serial 00,01,07,40,01 (the five serial number bytes, hex).
''' </summary>
Module Programm

    <DllImport("libc", SetLastError:=True)> Private Function posix_openpt(ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function grantpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function unlockpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function ptsname(ByVal fd As Integer) As IntPtr
    End Function
    <DllImport("libc")> Private Function open(ByVal path As String, ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function read(ByVal fd As Integer, ByVal buffer() As Byte, ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Function write(ByVal fd As Integer, ByVal buffer() As Byte, ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Function tcgetattr(ByVal fd As Integer, ByVal termios() As Byte) As Integer
    End Function
    <DllImport("libc")> Private Sub cfmakeraw(ByVal termios() As Byte)
    End Sub
    <DllImport("libc")> Private Function tcsetattr(ByVal fd As Integer, ByVal action As Integer, ByVal termios() As Byte) As Integer
    End Function
    <DllImport("libc")> Private Function symlink(ByVal target As String, ByVal link As String) As Integer
    End Function

    Private Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100

    Function Main(ByVal args() As String) As Integer
        Dim port As String = Option_lesen(args, "--port", "COM3")
        Dim ordner As String = Option_lesen(args, "--dir", ".")
        Dim modem As New GSM_Modem
        Dim regler As CX_Regler = modem.Regler
        regler.alte_Generation = args.Contains("--old")
        Dim serial As String = Option_lesen(args, "--serial", "")
        If serial <> "" Then regler.Seriennummer(serial.Split(","c).Select(Function(t) Convert.ToByte(t, 16)).ToArray())

        Dim master As Integer = posix_openpt(O_RDWR Or O_NOCTTY)
        If master < 0 OrElse grantpt(master) <> 0 OrElse unlockpt(master) <> 0 Then
            Console.Error.WriteLine("no pseudo-terminal")
            Return 1
        End If
        Dim slave_name As String = Marshal.PtrToStringAnsi(ptsname(master))
        ' The stand-in keeps the slave open itself, so the line stays up between the program's
        ' opens, and sets it raw: no echo, no line editing.
        Dim slave As Integer = open(slave_name, O_RDWR Or O_NOCTTY)
        Dim termios(255) As Byte
        tcgetattr(slave, termios)
        cfmakeraw(termios)
        tcsetattr(slave, 0, termios)

        Dim link As String = IO.Path.Combine(ordner, port)
        IO.File.Delete(link)
        symlink(slave_name, link)
        Console.WriteLine(If(args.Contains("--modem"), "GSM modem", "CX controller") & " on " & link & " -> " & slave_name)

        Dim puffer(255) As Byte
        Dim befehle As Integer = 0, at_befehle As Integer = 0
        Do
            Dim anzahl As Integer = read(master, puffer, New IntPtr(puffer.Length)).ToInt32()
            If anzahl <= 0 Then Exit Do
            For i = 0 To anzahl - 1
                Dim antwort() As Byte = If(args.Contains("--modem"), modem.Empfangen(puffer(i)), regler.Empfangen(puffer(i)))
                If antwort.Length > 0 Then write(master, antwort, New IntPtr(antwort.Length))
            Next
            While befehle < regler.Empfangene_Befehle.Count
                Console.WriteLine("frame " & regler.Empfangene_Befehle(befehle))
                befehle += 1
            End While
            While at_befehle < modem.Empfangene_Befehle.Count
                Console.WriteLine("modem " & modem.Empfangene_Befehle(at_befehle))
                at_befehle += 1
            End While
        Loop
        Return 0
    End Function

    Private Function Option_lesen(ByVal args() As String, ByVal name As String, ByVal vorgabe As String) As String
        Dim i As Integer = Array.IndexOf(args, name)
        Return If(i >= 0 AndAlso i + 1 < args.Length, args(i + 1), vorgabe)
    End Function

End Module
