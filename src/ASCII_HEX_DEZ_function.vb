''' <summary>
''' Turns up to six ASCII hex digit codes into an integer by mapping each one to a one-character hex
''' string with Ascii_as_hex_output and handing the six strings to hex_dez_converter_for_long, whose
''' result is read back from end_value.
''' </summary>
Module ASCII_HEX_DEZ_function

    Function Ascii_hex_dez_converter(ByVal Ascii_5 As Integer, ByVal Ascii_4 As Integer, ByVal Ascii_3 As Integer, ByVal Ascii_2 As Integer, ByVal Ascii_1 As Integer, ByVal low_Ascii As Integer) As Integer

        Dim dez_5 As String = Ascii_as_hex_output(Ascii_5)
        Dim dez_4 As String = Ascii_as_hex_output(Ascii_4)
        Dim dez_3 As String = Ascii_as_hex_output(Ascii_3)
        Dim dez_2 As String = Ascii_as_hex_output(Ascii_2)
        Dim dez_1 As String = Ascii_as_hex_output(Ascii_1)
        Dim dez_0 As String = Ascii_as_hex_output(low_Ascii)

        ' transfer to dez power

        Dim end_value As Integer

        ' Digits are passed lowest first, so low_Ascii (dez_0) leads and Ascii_5 (dez_5) comes
        ' sixth.
        hex_dez_converter_for_long(dez_0, dez_1, dez_2, dez_3, dez_4, dez_5, 0, end_value)
        Return end_value

    End Function

    Function Ascii_as_hex_output(ByVal Asciinumber As Integer) As String
        ' Only codes 48-57 ('0'-'9') and 65-70 (uppercase 'A'-'F') assign a value; lowercase
        ' letters or a code of 0 leave hexstr unset, so Nothing is returned.
        Dim hexstr As String
        If (Asciinumber = 48) = True Then hexstr = "0"
        If (Asciinumber = 49) = True Then hexstr = "1"
        If (Asciinumber = 50) = True Then hexstr = "2"
        If (Asciinumber = 51) = True Then hexstr = "3"
        If (Asciinumber = 52) = True Then hexstr = "4"
        If (Asciinumber = 53) = True Then hexstr = "5"
        If (Asciinumber = 54) = True Then hexstr = "6"
        If (Asciinumber = 55) = True Then hexstr = "7"
        If (Asciinumber = 56) = True Then hexstr = "8"
        If (Asciinumber = 57) = True Then hexstr = "9"
        If (Asciinumber = 65) = True Then hexstr = "A"
        If (Asciinumber = 66) = True Then hexstr = "B"
        If (Asciinumber = 67) = True Then hexstr = "C"
        If (Asciinumber = 68) = True Then hexstr = "D"
        If (Asciinumber = 69) = True Then hexstr = "E"
        If (Asciinumber = 70) = True Then hexstr = "F"

        Return hexstr
    End Function


End Module
