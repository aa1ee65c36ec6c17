''' <summary>
''' Turns ASCII digit codes into a decimal integer: ascii_as_dez_output maps each code to its digit,
''' and Ascii_dez_converter weights six of them by powers of ten.
''' </summary>
Module ASCII_DEZ_function

    Function Ascii_dez_converter(ByVal Ascii_5 As Integer, ByVal Ascii_4 As Integer, ByVal Ascii_3 As Integer, ByVal Ascii_2 As Integer, ByVal Ascii_1 As Integer, ByVal low_Ascii As Integer) As Integer

        Dim dez_5 As Integer = ascii_as_dez_output(low_Ascii)
        Dim dez_4 As Integer = ascii_as_dez_output(Ascii_1)
        Dim dez_3 As Integer = ascii_as_dez_output(Ascii_2)
        Dim dez_2 As Integer = ascii_as_dez_output(Ascii_3)
        Dim dez_1 As Integer = ascii_as_dez_output(Ascii_4)
        Dim dez_0 As Integer = ascii_as_dez_output(Ascii_5)

        ' low_Ascii is the units digit and Ascii_5 the hundred-thousands digit. For example,
        ' arguments 0,0,0,49,50,51 give 0+0+0+100+20+3 = 123, because a code of 0 counts as digit
        ' 0.
        Return (dez_5 * 1) + (dez_4 * 10) + (dez_3 * 100) + (dez_2 * 1000) + (dez_1 * 10000) + (dez_0 * 100000)

    End Function

    Function ascii_as_dez_output(ByVal Ascii_number As Integer) As Integer

        ' The result starts at 0, and no branch matches outside codes 48 to 57, so any non-digit
        ' code, including 0 or 'a', yields 0.
        Dim dez_number As Integer


        If Ascii_number = 48 Then
            dez_number = 0

        End If
        If Ascii_number = 49 Then
            dez_number = 1
        End If
        If Ascii_number = 50 Then
            dez_number = 2
        End If
        If Ascii_number = 51 Then
            dez_number = 3
        End If
        If Ascii_number = 52 Then
            dez_number = 4
        End If
        If Ascii_number = 53 Then
            dez_number = 5
        End If
        If Ascii_number = 54 Then
            dez_number = 6
        End If
        If Ascii_number = 55 Then
            dez_number = 7
        End If
        If Ascii_number = 56 Then
            dez_number = 8
        End If
        If Ascii_number = 57 Then
            dez_number = 9
        End If

        Return dez_number

    End Function

End Module
