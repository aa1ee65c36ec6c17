' Decodes a fixed-layout ASCII record in uartvalues_area into the fields of a uartvalues
' structure. Each value is read by Ascii_dez_converter from consecutive digit bytes. Most fields
' are three digits followed by one separator, so the index steps by 4. The two temperatures add a
' leading sign byte, and the last three fields have four digits, so those steps are 5.
' neuer_Regler decides which field two of the slots fill.
Imports System
Imports System.IO.Ports
Imports System.Array
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices.Marshal


Module variables_uart


    ''' <summary>
    ''' Fills uarts in place. The function never sets its own return value, so it always returns 0.
    ''' Reading starts at index 1, and the last field ends at index 76.
    ''' </summary>
    Function uart_variables(ByRef uarts As uartvariables) As Integer

        Dim X As Int32

        X = 1

        ' Passing 0 in the first three places leaves only the three digit bytes for the converter
        ' to use.
        uarts.versionsnumber = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))

        X = X + 4

        uarts.Soc = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))

        X = X + 4

        uarts.disconadj = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))

        X = X + 4

        uarts.voltage = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))

        X = X + 4

        uarts.ladeend = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))

        X = X + 4

        uarts.state = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))

        X = X + 4


        ' Only one of the two fields for this slot is written. The other keeps whatever value
        ' uarts already held.
        If (neuer_Regler = False) Then
            uarts.loadcur = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))
        End If

        If (neuer_Regler = True) Then
            uarts.Load_ah_day = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))
        End If


        X = X + 4

        uarts.v_volt8_ampdig = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))

        X = X + 4

        uarts.anzeit = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))

        X = X + 4

        uarts.nighthours = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))

        X = X + 4

        uarts.nightlenght = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))

        X = X + 4

        uarts.specbits = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))

        X = X + 4
        ' 43 is '+' and 45 is '-'. Any other byte leaves tempint_plus_minus at its previous value,
        ' while the three digits after the sign are still decoded.
        If uartvalues_area(X) = 43 Then
            uarts.tempint_plus_minus = "plus"
        End If
        If uartvalues_area(X) = 45 Then
            uarts.tempint_plus_minus = "minus"
        End If
        uarts.tempint = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X + 1), uartvalues_area(X + 2), uartvalues_area(X + 3))

        X = X + 5

        If uartvalues_area(X) = 43 Then
            uarts.tempext_plus_minus = "plus"
        End If
        If uartvalues_area(X) = 45 Then
            uarts.tempext_plus_minus = "minus"
        End If

        uarts.tempext = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X + 1), uartvalues_area(X + 2), uartvalues_area(X + 3))

        X = X + 5

        If (neuer_Regler = False) Then
            uarts.current = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))
        End If

        If (neuer_Regler = True) Then
            uarts.PV_ah_day = ASCII_DEZ_function.Ascii_dez_converter(0, 0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2))
        End If


        X = X + 4

        ' The last three fields take four digit bytes, so the fourth place is passed as well and
        ' the index advances by 5.
        uarts.ccurnorm = ASCII_DEZ_function.Ascii_dez_converter(0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2), uartvalues_area(X + 3))

        X = X + 5

        uarts.Lcurnorm = ASCII_DEZ_function.Ascii_dez_converter(0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2), uartvalues_area(X + 3))

        X = X + 5

        uarts.modullow_high = ASCII_DEZ_function.Ascii_dez_converter(0, 0, uartvalues_area(X), uartvalues_area(X + 1), uartvalues_area(X + 2), uartvalues_area(X + 3))

    End Function


End Module
