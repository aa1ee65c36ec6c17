''' <summary>
''' Turns seven hexadecimal digits into an Integer, with each digit passed as its own string and the
''' lowest-order digit first. Both converters map every digit through hex_dez and weight it by a
''' power of sixteen. One returns the number directly; the other writes it to a ByRef argument and
''' returns 1.
''' </summary>
Module hex_dez_modul


    Function hex_dez_converter(ByVal low_value As String, ByVal value_2 As String, ByVal value_3 As String, ByVal value_4 As String, ByVal value_5 As String, ByVal value_6 As String, ByVal value_7 As String) As Integer
        Dim value_1_dez As Integer
        Dim value_2_dez As Integer
        Dim value_3_dez As Integer
        Dim value_4_dez As Integer
        Dim value_5_dez As Integer
        Dim value_6_dez As Integer
        Dim value_7_dez As Integer


        value_1_dez = hex_dez(low_value)
        value_2_dez = hex_dez(value_2)
        value_3_dez = hex_dez(value_3)
        value_4_dez = hex_dez(value_4)

        value_5_dez = hex_dez(value_5)
        value_6_dez = hex_dez(value_6)
        value_7_dez = hex_dez(value_7)

        ' The weights run from 16^0 to 16^6, so the digits "F","F" followed by five "0" give 15 +
        ' 15*16 = 255, while seven "F" digits give 268435455, which still fits in an Integer.
        hex_dez_converter = value_1_dez * 1 + value_2_dez * 16 + value_3_dez * 256 + value_4_dez * 4096 + value_5_dez * 65536 + value_6_dez * 1048576 + value_7_dez * 16777216

    End Function

    Function hex_dez_converter_for_long(ByVal low_value As String, ByVal value_2 As String, ByVal value_3 As String, ByVal value_4 As String, ByVal value_5 As String, ByVal value_6 As String, ByVal value_7 As String, ByRef hex_dez_decimalnumber As Integer) As Integer
        Dim value_1_dez As Integer
        Dim value_2_dez As Integer
        Dim value_3_dez As Integer
        Dim value_4_dez As Integer
        Dim value_5_dez As Integer
        Dim value_6_dez As Integer
        Dim value_7_dez As Integer


        value_1_dez = hex_dez(low_value)
        value_2_dez = hex_dez(value_2)
        value_3_dez = hex_dez(value_3)
        value_4_dez = hex_dez(value_4)

        value_5_dez = hex_dez(value_5)
        value_6_dez = hex_dez(value_6)
        value_7_dez = hex_dez(value_7)

        hex_dez_decimalnumber = value_1_dez * 1 + value_2_dez * 16 + value_3_dez * 256 + value_4_dez * 4096 + value_5_dez * 65536 + value_6_dez * 1048576 + value_7_dez * 16777216
        ' The return value is always the constant 1, and the converted number comes back only
        ' through hex_dez_decimalnumber.
        hex_dez_converter_for_long = 1

    End Function

    ''' <summary>
    ''' Tests the string against each digit from "0" to "9" and "A" to "F". A string that matches
    ''' none of them, such as an empty or two-character one, leaves the Integer result at its
    ''' default of 0.
    ''' </summary>
    Function hex_dez(ByVal hex_Value As String) As Integer
        If hex_Value = "0" Then
            hex_dez = 0

        End If

        If hex_Value = "1" Then
            hex_dez = 1
        End If

        If hex_Value = "2" Then
            hex_dez = 2
        End If

        If hex_Value = "3" Then
            hex_dez = 3
        End If

        If hex_Value = "4" Then
            hex_dez = 4
        End If

        If hex_Value = "5" Then
            hex_dez = 5
        End If

        If hex_Value = "6" Then
            hex_dez = 6
        End If

        If hex_Value = "7" Then
            hex_dez = 7
        End If

        If hex_Value = "8" Then
            hex_dez = 8
        End If

        If hex_Value = "9" Then
            hex_dez = 9
        End If

        ' The letters A to F stand for the digit values 10 to 15.
        If hex_Value = "A" Then
            hex_dez = 10
        End If

        If hex_Value = "B" Then
            hex_dez = 11
        End If

        If hex_Value = "C" Then
            hex_dez = 12
        End If

        If hex_Value = "D" Then
            hex_dez = 13
        End If

        If hex_Value = "E" Then
            hex_dez = 14
        End If

        If hex_Value = "F" Then
            hex_dez = 15
        End If


    End Function
End Module
