''' <summary>
''' Splits a number into its eight low binary digits and returns one of them. Each of the eight
''' functions Binaerzahl_Bit_0 to Binaerzahl_Bit_7 repeats the same steps and differs only in which
''' array slot it returns. First, a value above 255 is brought into byte range by subtracting 256.
''' Then the value is halved step by step into an eight-slot array, with slot n holding the digit
''' worth 2^n. No state is shared between the functions or between calls, so a caller that needs
''' several bits calls several functions and pays for the full conversion each time.
''' </summary>
Module BINARY_FUNCTION
    ''' <summary>
    ''' The parameter is typed Integer here only; the other seven take an untyped parameter, so
    ''' their arithmetic runs late-bound on an Object.
    ''' </summary>
    Public Function Binaerzahl_Bit_0(ByVal dezimalzahl As Integer) As Integer

        Dim i_index As Integer
        Dim j_index As Integer

        ' The loop stops as soon as the value is below 256 or equal to 256, so 256 itself is never
        ' reduced. For example, 300 becomes 44, but 512 becomes 256 and then stops. Every bit of
        ' 256 in slots 0 to 7 is 0, so the result reads as 0. Negative input skips this block
        ' entirely.
        If dezimalzahl > 255 Then
            Do Until dezimalzahl < 256 Or dezimalzahl = 256
                dezimalzahl = dezimalzahl - &H100
            Loop
        End If

        ' Declaring with upper bound 7 gives slots 0 to 7, one per bit of a byte.
        Dim Binaerzahl_bits(7) As Integer
        i_index = 6
        j_index = 1
        ' Worked example: 181 gives slot 0 = 1, then 90, 45, 22, 11, 5, 2, 1 halved in turn,
        ' giving bits 1,0,1,0,1,1,0,1 from slot 0 up.
        Binaerzahl_bits(0) = dezimalzahl Mod 2
        Dim Dezimalzahl_ohne_bit_0 As Integer
        ' The low bit is subtracted before dividing, so the value is even and "/" (floating-point
        ' division) gives an exact half. Without that subtraction, the conversion back to Integer
        ' would round a .5 result instead of dropping it.
        Dezimalzahl_ohne_bit_0 = (dezimalzahl - Binaerzahl_bits(0)) / 2
        ' i_index counts 6 down to 0, giving seven passes, while j_index fills slots 1 to 7.
        Do While (i_index >= 0)
            Binaerzahl_bits(j_index) = Dezimalzahl_ohne_bit_0 Mod 2
            Dezimalzahl_ohne_bit_0 = (Dezimalzahl_ohne_bit_0 - Binaerzahl_bits(j_index)) / 2
            j_index = j_index + 1
            i_index = i_index - 1
        Loop
        ' Only slot 0 is used here, although all eight are computed.
        Return Binaerzahl_bits(0)
    End Function

    ''' <summary>
    ''' Binaerzahl_bits(1) is the 2s digit, for example 1 for 6 and 0 for 5.
    ''' </summary>
    Public Function Binaerzahl_Bit_1(ByVal dezimalzahl) As Integer
        
        Dim i_index As Integer
        Dim j_index As Integer

        If dezimalzahl > 255 Then
            Do Until dezimalzahl < 256 Or dezimalzahl = 256
                dezimalzahl = dezimalzahl - &H100
            Loop
        End If

        Dim Binaerzahl_bits(7) As Integer

        i_index = 6
        j_index = 1

        Binaerzahl_bits(0) = dezimalzahl Mod 2
        Dim Dezimalzahl_ohne_bit_0 As Integer
        Dezimalzahl_ohne_bit_0 = (dezimalzahl - Binaerzahl_bits(0)) / 2
        Do While (i_index >= 0)
            Binaerzahl_bits(j_index) = Dezimalzahl_ohne_bit_0 Mod 2
            Dezimalzahl_ohne_bit_0 = (Dezimalzahl_ohne_bit_0 - Binaerzahl_bits(j_index)) / 2
            j_index = j_index + 1
            i_index = i_index - 1
        Loop
       
        ' Returns the digit worth 2; the reduction and conversion above are identical to
        ' Binaerzahl_Bit_0.
        Return Binaerzahl_bits(1)
    End Function


    Public Function Binaerzahl_Bit_2(ByVal dezimalzahl) As Integer

        Dim i_index As Integer
        Dim j_index As Integer


        If dezimalzahl > 255 Then
            Do Until dezimalzahl < 256 Or dezimalzahl = 256
                dezimalzahl = dezimalzahl - &H100
            Loop
        End If

        Dim Binaerzahl_bits(7) As Integer
        i_index = 6
        j_index = 1
        Binaerzahl_bits(0) = dezimalzahl Mod 2
        Dim Dezimalzahl_ohne_bit_0 As Integer
        Dezimalzahl_ohne_bit_0 = (dezimalzahl - Binaerzahl_bits(0)) / 2
        Do While (i_index >= 0)
            Binaerzahl_bits(j_index) = Dezimalzahl_ohne_bit_0 Mod 2
            Dezimalzahl_ohne_bit_0 = (Dezimalzahl_ohne_bit_0 - Binaerzahl_bits(j_index)) / 2
            j_index = j_index + 1
            i_index = i_index - 1
        Loop
        ' Returns the digit worth 4, for example 1 for 181.
        Return Binaerzahl_bits(2)
    End Function
    Public Function Binaerzahl_Bit_3(ByVal dezimalzahl) As Integer
        
        Dim i_index As Integer
        Dim j_index As Integer


        If dezimalzahl > 255 Then
            Do Until dezimalzahl < 256 Or dezimalzahl = 256
                dezimalzahl = dezimalzahl - &H100
            Loop
        End If

        Dim Binaerzahl_bits(7) As Integer
        i_index = 6
        j_index = 1
        Binaerzahl_bits(0) = dezimalzahl Mod 2
        Dim Dezimalzahl_ohne_bit_0 As Integer
        Dezimalzahl_ohne_bit_0 = (dezimalzahl - Binaerzahl_bits(0)) / 2
        Do While (i_index >= 0)
            Binaerzahl_bits(j_index) = Dezimalzahl_ohne_bit_0 Mod 2
            Dezimalzahl_ohne_bit_0 = (Dezimalzahl_ohne_bit_0 - Binaerzahl_bits(j_index)) / 2
            j_index = j_index + 1
            i_index = i_index - 1
        Loop
        
        ' Returns the digit worth 8, for example 0 for 181.
        Return Binaerzahl_bits(3)
    End Function

    Public Function Binaerzahl_Bit_4(ByVal dezimalzahl) As Integer
        
        Dim i_index As Integer
        Dim j_index As Integer

        If dezimalzahl > 255 Then
            Do Until dezimalzahl < 256 Or dezimalzahl = 256
                dezimalzahl = dezimalzahl - &H100
            Loop
        End If

        Dim Binaerzahl_bits(7) As Integer
        i_index = 6
        j_index = 1
        Binaerzahl_bits(0) = dezimalzahl Mod 2
        Dim Dezimalzahl_ohne_bit_0 As Integer
        Dezimalzahl_ohne_bit_0 = (dezimalzahl - Binaerzahl_bits(0)) / 2
        Do While (i_index >= 0)
            Binaerzahl_bits(j_index) = Dezimalzahl_ohne_bit_0 Mod 2
            Dezimalzahl_ohne_bit_0 = (Dezimalzahl_ohne_bit_0 - Binaerzahl_bits(j_index)) / 2
            j_index = j_index + 1
            i_index = i_index - 1
        Loop
       
        ' Returns the digit worth 16, for example 1 for 181.
        Return Binaerzahl_bits(4)
    End Function


    Public Function Binaerzahl_Bit_5(ByVal dezimalzahl) As Integer
        
        Dim i_index As Integer
        Dim j_index As Integer


        If dezimalzahl > 255 Then
            Do Until dezimalzahl < 256 Or dezimalzahl = 256
                dezimalzahl = dezimalzahl - &H100
            Loop
        End If

        Dim Binaerzahl_bits(7) As Integer
        i_index = 6
        j_index = 1
        Binaerzahl_bits(0) = dezimalzahl Mod 2
        Dim Dezimalzahl_ohne_bit_0 As Integer
        Dezimalzahl_ohne_bit_0 = (dezimalzahl - Binaerzahl_bits(0)) / 2
        Do While (i_index >= 0)
            Binaerzahl_bits(j_index) = Dezimalzahl_ohne_bit_0 Mod 2
            Dezimalzahl_ohne_bit_0 = (Dezimalzahl_ohne_bit_0 - Binaerzahl_bits(j_index)) / 2
            j_index = j_index + 1
            i_index = i_index - 1
        Loop
        
        ' Returns the digit worth 32, for example 1 for 181.
        Return Binaerzahl_bits(5)
    End Function

    Public Function Binaerzahl_Bit_6(ByVal dezimalzahl) As Integer

        Dim i_index As Integer
        Dim j_index As Integer

        If dezimalzahl > 255 Then
            Do Until dezimalzahl < 256 Or dezimalzahl = 256
                dezimalzahl = dezimalzahl - &H100
            Loop
        End If

        Dim Binaerzahl_bits(7) As Integer
        i_index = 6
        j_index = 1
        Binaerzahl_bits(0) = dezimalzahl Mod 2
        Dim Dezimalzahl_ohne_bit_0 As Integer
        Dezimalzahl_ohne_bit_0 = (dezimalzahl - Binaerzahl_bits(0)) / 2
        Do While (i_index >= 0)
            Binaerzahl_bits(j_index) = Dezimalzahl_ohne_bit_0 Mod 2
            Dezimalzahl_ohne_bit_0 = (Dezimalzahl_ohne_bit_0 - Binaerzahl_bits(j_index)) / 2
            j_index = j_index + 1
            i_index = i_index - 1
        Loop
        
        ' Returns the digit worth 64, for example 0 for 181.
        Return Binaerzahl_bits(6)
    End Function


    Public Function Binaerzahl_Bit_7(ByVal dezimalzahl) As Integer


        Dim i_index As Integer
        Dim j_index As Integer


        If dezimalzahl > 255 Then
            Do Until dezimalzahl < 256 Or dezimalzahl = 256
                dezimalzahl = dezimalzahl - &H100
            Loop
        End If

        Dim Binaerzahl_bits(7) As Integer
        i_index = 6
        j_index = 1
        Binaerzahl_bits(0) = dezimalzahl Mod 2
        Dim Dezimalzahl_ohne_bit_0 As Integer
        Dezimalzahl_ohne_bit_0 = (dezimalzahl - Binaerzahl_bits(0)) / 2
        Do While (i_index >= 0)
            Binaerzahl_bits(j_index) = Dezimalzahl_ohne_bit_0 Mod 2
            Dezimalzahl_ohne_bit_0 = (Dezimalzahl_ohne_bit_0 - Binaerzahl_bits(j_index)) / 2
            j_index = j_index + 1
            i_index = i_index - 1
        Loop
       
        ' Returns the digit worth 128, the last slot filled by the loop's seventh pass, for
        ' example 1 for 181.
        Return Binaerzahl_bits(7)
    End Function


End Module
