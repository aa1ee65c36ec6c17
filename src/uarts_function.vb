' Converts raw integer readings into display values and text labels. Each conversion takes the raw
' value plus whatever selects its scaling: a state word, the CX_TYPE_ string, or a rating string
' such as "10 A". It writes the result into a ByRef parameter, which several functions also
' return. The disconadj, voltage and ladeend conversions share the 0.032 scale, and the last two
' also add the offset 9. Currents and PWM on-time turn 0–255 into a percentage or a share of the
' rated current, while state and special-bit words become fixed labels. soc_uart_calculation alone
' reads the global row_value_datalogger.menuestate, which picks one of four lookup tables.
Imports System.IO.Ports

Module uarts_function

    ''' <summary>
    ''' Scale per raw count, shared by the disconadj, voltage and ladeend conversions.
    ''' </summary>
    Private Const Multiplikator As Double = 0.032 '1024/32000
    ''' <summary>
    ''' Added after scaling in the voltage and ladeend conversions only; disconadj gets no offset.
    ''' </summary>
    Private Const offset As Integer = 9 '9/0.032=281.25mV

    ''' <summary>
    ''' Callers read the result from Soc_1_, since the function value itself stays at its default 0.
    ''' When no branch matches, Soc_1_ keeps whatever the caller passed in.
    ''' </summary>
    Function soc_uart_calculation(ByVal Soc_ As Integer, ByVal disconadj_ As Integer, ByVal state_f_ As Integer, ByRef Soc_1_ As Double) As Double
        ' Faktorizität = 32000/ 1024 = 31.25

        ''' Achtung es gibt hier LifeOff und LifeOn
        '' LifeOff normaler Modus und LifeOn raus aus der Formel gezogen, da SOC ebenso bei Lifeoff gilt

        If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Or Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
            ' This table is reached when Bit_1 and Bit_2 of menuestate are both 0, whatever Bit_0
            ' is, because And binds tighter than Or. Entries rise by about 3.2 per step, e.g. Soc_
            ' 15 gives 48, and Soc_ 0 or below leaves Soc_1_ unchanged.
            If Soc_ = 1 Then Soc_1_ = 3
            If Soc_ = 2 Then Soc_1_ = 6
            If Soc_ = 3 Then Soc_1_ = 10
            If Soc_ = 4 Then Soc_1_ = 13
            If Soc_ = 5 Then Soc_1_ = 16
            If Soc_ = 6 Then Soc_1_ = 19
            If Soc_ = 7 Then Soc_1_ = 23
            If Soc_ = 8 Then Soc_1_ = 26
            If Soc_ = 9 Then Soc_1_ = 29
            If Soc_ = 10 Then Soc_1_ = 32
            If Soc_ = 11 Then Soc_1_ = 35
            If Soc_ = 12 Then Soc_1_ = 39
            If Soc_ = 13 Then Soc_1_ = 42
            If Soc_ = 14 Then Soc_1_ = 45
            If Soc_ = 15 Then Soc_1_ = 48
            If Soc_ = 16 Then Soc_1_ = 52
            If Soc_ = 17 Then Soc_1_ = 55
            If Soc_ = 18 Then Soc_1_ = 58
            If Soc_ = 19 Then Soc_1_ = 61
            If Soc_ = 20 Then Soc_1_ = 65
            If Soc_ = 21 Then Soc_1_ = 68
            If Soc_ = 22 Then Soc_1_ = 71
            If Soc_ = 23 Then Soc_1_ = 74
            If Soc_ = 24 Then Soc_1_ = 77
            If Soc_ = 25 Then Soc_1_ = 81
            If Soc_ = 26 Then Soc_1_ = 84
            If Soc_ = 27 Then Soc_1_ = 87
            If Soc_ = 28 Then Soc_1_ = 90
            If Soc_ = 29 Then Soc_1_ = 94
            If Soc_ = 30 Then Soc_1_ = 97
            If Soc_ > 30 Then Soc_1_ = 100
        End If

        Dim result As Integer = 0

        ' Bit_0 0, Bit_1 1 and Bit_2 0 select the same table as above, applied to Soc_ shifted by
        ' disconadj_.
        If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then

            ' Soc_ 20 with disconadj_ 5 maps like 15, giving 48; a difference of 0 or less leaves
            ' Soc_1_ unchanged.
            result = Soc_ - (disconadj_)

            If result = 1 Then Soc_1_ = 3
            If result = 2 Then Soc_1_ = 6
            If result = 3 Then Soc_1_ = 10
            If result = 4 Then Soc_1_ = 13
            If result = 5 Then Soc_1_ = 16
            If result = 6 Then Soc_1_ = 19
            If result = 7 Then Soc_1_ = 23
            If result = 8 Then Soc_1_ = 26
            If result = 9 Then Soc_1_ = 29
            If result = 10 Then Soc_1_ = 32
            If result = 11 Then Soc_1_ = 35
            If result = 12 Then Soc_1_ = 39
            If result = 13 Then Soc_1_ = 42
            If result = 14 Then Soc_1_ = 45
            If result = 15 Then Soc_1_ = 48
            If result = 16 Then Soc_1_ = 52
            If result = 17 Then Soc_1_ = 55
            If result = 18 Then Soc_1_ = 58
            If result = 19 Then Soc_1_ = 61
            If result = 20 Then Soc_1_ = 65
            If result = 21 Then Soc_1_ = 68
            If result = 22 Then Soc_1_ = 71
            If result = 23 Then Soc_1_ = 74
            If result = 24 Then Soc_1_ = 77
            If result = 25 Then Soc_1_ = 81
            If result = 26 Then Soc_1_ = 84
            If result = 27 Then Soc_1_ = 87
            If result = 28 Then Soc_1_ = 90
            If result = 29 Then Soc_1_ = 94
            If result = 30 Then Soc_1_ = 97
            If result > 30 Then Soc_1_ = 100
        End If

        If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then

            ' Bit_0 and Bit_1 set with Bit_2 clear use a 0–40 table. Soc_ 20 gives 50, anything
            ' from 41 up gives 100, and a negative Soc_ leaves Soc_1_ unchanged.
            If Soc_ = 0 Then Soc_1_ = 0
            If Soc_ = 1 Then Soc_1_ = 1
            If Soc_ = 2 Then Soc_1_ = 3
            If Soc_ = 3 Then Soc_1_ = 5
            If Soc_ = 4 Then Soc_1_ = 7
            If Soc_ = 5 Then Soc_1_ = 9
            If Soc_ = 6 Then Soc_1_ = 11
            If Soc_ = 7 Then Soc_1_ = 14
            If Soc_ = 8 Then Soc_1_ = 17
            If Soc_ = 9 Then Soc_1_ = 20
            If Soc_ = 10 Then Soc_1_ = 22
            If Soc_ = 11 Then Soc_1_ = 26
            If Soc_ = 12 Then Soc_1_ = 29
            If Soc_ = 13 Then Soc_1_ = 31
            If Soc_ = 14 Then Soc_1_ = 34
            If Soc_ = 15 Then Soc_1_ = 37
            If Soc_ = 16 Then Soc_1_ = 39
            If Soc_ = 17 Then Soc_1_ = 42
            If Soc_ = 18 Then Soc_1_ = 45
            If Soc_ = 19 Then Soc_1_ = 48
            If Soc_ = 20 Then Soc_1_ = 50
            If Soc_ = 21 Then Soc_1_ = 52
            If Soc_ = 22 Then Soc_1_ = 55
            If Soc_ = 23 Then Soc_1_ = 58
            If Soc_ = 24 Then Soc_1_ = 60
            If Soc_ = 25 Then Soc_1_ = 63
            If Soc_ = 26 Then Soc_1_ = 66
            If Soc_ = 27 Then Soc_1_ = 69
            If Soc_ = 28 Then Soc_1_ = 72
            If Soc_ = 29 Then Soc_1_ = 75
            If Soc_ = 30 Then Soc_1_ = 77
            If Soc_ = 31 Then Soc_1_ = 80
            If Soc_ = 32 Then Soc_1_ = 82
            If Soc_ = 33 Then Soc_1_ = 84
            If Soc_ = 34 Then Soc_1_ = 87
            If Soc_ = 35 Then Soc_1_ = 90
            If Soc_ = 36 Then Soc_1_ = 91
            If Soc_ = 37 Then Soc_1_ = 93
            If Soc_ = 38 Then Soc_1_ = 95
            If Soc_ = 39 Then Soc_1_ = 97
            If Soc_ = 40 Then Soc_1_ = 99
            If Soc_ >= 41 Then Soc_1_ = 100
        End If

        If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 1 Then

            ' Bit_2 alone selects the longest table, which reaches 100 at 57; e.g. Soc_ 45 gives
            ' 58. Bit_2 set together with Bit_0 or Bit_1 matches no branch, so Soc_1_ is left as
            ' passed.
            If Soc_ = 0 Then Soc_1_ = 0
            If Soc_ = 1 Then Soc_1_ = 1
            If Soc_ = 2 Then Soc_1_ = 2
            If Soc_ = 3 Then Soc_1_ = 4
            If Soc_ = 4 Then Soc_1_ = 6
            If Soc_ = 5 Then Soc_1_ = 8
            If Soc_ = 6 Then Soc_1_ = 10
            If Soc_ = 7 Then Soc_1_ = 12
            If Soc_ = 8 Then Soc_1_ = 14
            If Soc_ = 9 Then Soc_1_ = 16
            If Soc_ = 10 Then Soc_1_ = 18
            If Soc_ = 11 Then Soc_1_ = 20
            If Soc_ = 12 Then Soc_1_ = 23
            If Soc_ = 13 Then Soc_1_ = 26
            If Soc_ = 14 Then Soc_1_ = 28
            If Soc_ = 15 Then Soc_1_ = 30
            If Soc_ = 16 Then Soc_1_ = 33
            If Soc_ = 17 Then Soc_1_ = 36
            If Soc_ = 18 Then Soc_1_ = 38
            If Soc_ = 19 Then Soc_1_ = 39
            If Soc_ = 20 Then Soc_1_ = 40
            If Soc_ = 21 Then Soc_1_ = 41
            If Soc_ = 22 Then Soc_1_ = 43
            If Soc_ = 23 Then Soc_1_ = 44
            If Soc_ = 24 Then Soc_1_ = 45
            If Soc_ = 25 Then Soc_1_ = 46
            If Soc_ = 26 Then Soc_1_ = 47
            If Soc_ = 27 Then Soc_1_ = 48
            If Soc_ = 28 Then Soc_1_ = 50
            If Soc_ = 29 Then Soc_1_ = 34
            If Soc_ = 30 Then Soc_1_ = 35
            If Soc_ = 31 Then Soc_1_ = 36
            If Soc_ = 32 Then Soc_1_ = 37
            If Soc_ = 33 Then Soc_1_ = 38
            If Soc_ = 34 Then Soc_1_ = 39
            If Soc_ = 35 Then Soc_1_ = 40
            If Soc_ = 36 Then Soc_1_ = 41
            If Soc_ = 37 Then Soc_1_ = 42
            If Soc_ = 38 Then Soc_1_ = 43
            If Soc_ = 39 Then Soc_1_ = 44
            If Soc_ = 40 Then Soc_1_ = 45
            If Soc_ = 41 Then Soc_1_ = 46
            If Soc_ = 42 Then Soc_1_ = 49
            If Soc_ = 43 Then Soc_1_ = 50
            If Soc_ = 44 Then Soc_1_ = 54
            If Soc_ = 45 Then Soc_1_ = 58
            If Soc_ = 46 Then Soc_1_ = 62
            If Soc_ = 47 Then Soc_1_ = 66
            If Soc_ = 48 Then Soc_1_ = 70
            If Soc_ = 49 Then Soc_1_ = 74
            If Soc_ = 50 Then Soc_1_ = 77
            If Soc_ = 51 Then Soc_1_ = 81
            If Soc_ = 52 Then Soc_1_ = 85
            If Soc_ = 53 Then Soc_1_ = 88
            If Soc_ = 54 Then Soc_1_ = 91
            If Soc_ = 55 Then Soc_1_ = 94
            If Soc_ = 56 Then Soc_1_ = 97
            If Soc_ >= 57 Then Soc_1_ = 100
        End If

    End Function
    ' -----------------------------------------------------------------------------------------------------
    Function disconadj_uart_calculation(ByVal disconadj_ As Integer, ByVal state_e_ As Integer, ByRef disconadj_1_ As Double) As Double
        ' Without an offset, raw 0 gives 0 with no special case. Raw 100 gives 3.2, or 6.4 when
        ' Binaerzahl_Bit_2(state_e_) is not 0.
        If (Binaerzahl_Bit_2(state_e_) = 0) Then
            disconadj_1_ = disconadj_ * Multiplikator
        Else
            disconadj_1_ = disconadj_ * Multiplikator * 2
        End If
        Return disconadj_1_
    End Function
    ' ------------------------------------------------------------------------------------------------------
    Function voltage_uart_calculation(ByVal voltage_ As Integer, ByVal state_d_ As Integer, ByVal CX_TYPE_ As String, ByRef voltage_1_ As Double) As Double 'voltage_uart_calculation
        ' Stays 1 for any type string other than "CX24/48", so unknown types scale like CX12/24.
        Dim multiplikatorfaktor As Integer = 1
        If CX_TYPE_ = "CX12/24" Then multiplikatorfaktor = 1
        If CX_TYPE_ = "CX24/48" Then multiplikatorfaktor = 2
        ' Raw 0 gives 0 rather than the bare offset 9.
        If (voltage_ = 0) Then
            voltage_1_ = 0
        Else

            If (Binaerzahl_Bit_2(state_d_) = 0) Then

                ' Raw 100 on CX12/24 gives 100 × 0.032 + 9 = 12.2. The Else branch doubles that,
                ' so with CX24/48 as well the result is 48.8.
                voltage_1_ = (voltage_ * Multiplikator + offset) * multiplikatorfaktor

            Else
                voltage_1_ = (voltage_ * Multiplikator + offset) * 2 * multiplikatorfaktor
            End If
        End If
        Return voltage_1_
    End Function
    ' -----------------------------------------------------------------------------------------------------
    Function ladeend_uart_calculation(ByVal ladeend_ As Integer, ByVal state_b_ As Integer, ByVal CX_TYPE_ As String, ByRef ladeend_1_ As Double) As Double 'ladeend einstellung

        ' Starts at 0, the Integer default, and only the two type strings below set it; any other
        ' string turns every result into 0.
        Dim multiplikatorfaktor As Integer
        If CX_TYPE_ = "CX12/24" Then multiplikatorfaktor = 1
        If CX_TYPE_ = "CX24/48" Then multiplikatorfaktor = 2

        If (ladeend_ = 0) Then
            ladeend_1_ = 0
        Else
            If (Binaerzahl_Bit_2(state_b_) = 0) Then
                ' Same scaling as voltage_uart_calculation: raw 150 on CX12/24 gives 150 × 0.032 +
                ' 9 = 13.8, and the Else branch doubles it to 27.6.
                ladeend_1_ = ((ladeend_ * Multiplikator + offset) * multiplikatorfaktor)
            Else
                ladeend_1_ = ((ladeend_ * Multiplikator + offset) * 2 * multiplikatorfaktor)
            End If
        End If

        Return ladeend_1_
    End Function
    '-----------------------------------------------------------------------------------------------------
    Function state_uart_calculation(ByVal state_a_ As Integer, ByRef state_1_ As String, ByRef state_2_ As String) As Integer

        '------------ ALL_OFF _ALL_ON
        If Binaerzahl_Bit_0(state_a_) = 1 Then state_1_ = "BOOST"
        ' Tested after BOOST, so when both Bit_0 and Bit_1 are 1, state_1_ ends as EQUAL.
        If Binaerzahl_Bit_1(state_a_) = 1 Then state_1_ = "EQUAL"
        If Binaerzahl_Bit_0(state_a_) = 0 And Binaerzahl_Bit_1(state_a_) = 0 Then state_1_ = "NORMAL"
        ' state_2_ depends on Bit_2 alone, independent of the mode label. The function value stays
        ' 0, so callers read both ByRef labels.
        If Binaerzahl_Bit_2(state_a_) = 1 Then state_2_ = "VOLT24"
        If Binaerzahl_Bit_2(state_a_) = 0 Then state_2_ = "VOLT12"

    End Function
    ' Function only X3 betrieb BOOST-Funktion EQUAL-Funktion
    ' -----------------------------------------------------------------------------------------------------
    Function loadcur_uart_calculation(ByVal loadcur_ As Integer, ByVal fullcur__ As Integer, ByRef loadcur_1_ As Integer) As Integer 'load current in percent
        Const hund As Integer = 100
        ' A zero full-scale current skips the division. loadcur_1_ then keeps the caller's value
        ' and the function returns its default 0.
        If fullcur__ = 0 Then
        Else

            ' Percent of full scale, with ties rounded to even: loadcur_ 50 of 200 gives 25. The
            ' function returns the raw loadcur_, not this percentage.
            loadcur_1_ = Math.Round((loadcur_ / fullcur__) * hund)
            Return loadcur_

        End If
    End Function

    ' -----------------------------------------------------------------------------------------------------
    Function v_volt8_ampdig_uart_calculation(ByVal v_volt8_ampdig_ As Integer, ByRef v_volt8_ampdig_1_ As Integer) As Integer

        ' Passes the raw value straight back; v_volt8_ampdig_1_ is not written.
        Return v_volt8_ampdig_
    End Function
    ' -----------------------------------------------------------------------------------------------------
    Function nighthours_uart_calculation(ByVal nighthours_ As Integer, ByRef nighthours_1_ As Integer) As Integer
        ' Math.Round defaults to rounding half to even, so raw 125 gives 12 while 135 gives 14.
        nighthours_1_ = Math.Round((nighthours_ / 10))
        Return nighthours_1_
    End Function
    ' -----------------------------------------------------------------------------------------------------
    Function nightlenghts_uart_calculation(ByVal nightlenghts_ As Integer, ByRef nightlenghts_1_ As Integer) As Integer
        ' Same divide-by-ten rounding as nighthours_uart_calculation, e.g. raw 47 gives 5.
        nightlenghts_1_ = Math.Round((nightlenghts_ / 10))
        Return nightlenghts_1_
    End Function
    ' -----------------------------------------------------------------------------------------------------
    Function specbits_uart_calculation(ByVal specbits_ As Integer, ByRef specbits_1_ As String, ByRef specbits_2_ As String) As String

        ' Bit_2 drives the load label and Bit_4 the day/night label. Only specbits_1_ is returned;
        ' specbits_2_ comes back through its ByRef.
        If Binaerzahl_Bit_2(specbits_) = 1 Then specbits_1_ = "LOADOFF"
        If Binaerzahl_Bit_2(specbits_) = 0 Then specbits_1_ = "LOADON"
        If Binaerzahl_Bit_4(specbits_) = 1 Then specbits_2_ = "NIGHT"
        If Binaerzahl_Bit_4(specbits_) = 0 Then specbits_2_ = "DAY"
        Return specbits_1_

    End Function
    ' -----------------------------------------------------------------------------------------------------
    Function tempint_uart_calculation(ByVal tempint_ As Integer, ByVal tempint_plus_minus_ As String, ByRef tempint_1_ As Integer) As Integer
        ' The raw value is an offset from 25 whose sign arrives as text: "plus" 10 gives 35 and
        ' "minus" 10 gives 15. Any other string leaves tempint_1_ untouched, and the function
        ' value stays 0.
        If tempint_plus_minus_ = "plus" Then tempint_1_ = tempint_ + 25
        If tempint_plus_minus_ = "minus" Then tempint_1_ = 25 - tempint_
    End Function
    ' -----------------------------------------------------------------------------------------------------
    Function tempext_uart_calculation(ByVal tempext_ As Integer, ByVal tempext_plus_minus_ As String, ByRef tempext_1_ As Integer) As Integer
        ' Same mapping as tempint_uart_calculation, e.g. "minus" 30 gives -5.
        If tempext_plus_minus_ = "plus" Then tempext_1_ = tempext_ + 25
        If tempext_plus_minus_ = "minus" Then tempext_1_ = 25 - tempext_
    End Function
    ' -----------------------------------------------------------------------------------------------------
    Function modulcurrent_uart_calculation(ByVal current_ As Integer, ByVal anzeit_ As Integer, ByVal fullcur_current_ As Integer, ByRef current_1_ As Integer) As Integer

        ' A negative fullcur_current_ matches neither test, so current_1_ keeps its incoming
        ' value.
        If fullcur_current_ = 0 Then current_1_ = 0
        If fullcur_current_ > 0 Then
            ' VB's / divides in floating point, so anzeit_ / 255 is a fraction rather than 0.
            ' Current 10 of 20 at anzeit_ 128 gives 0.5 × 0.502 × 100 ≈ 25.
            current_1_ = Math.Round((((current_ / fullcur_current_) * (anzeit_ / 255)) * 100), 0) ' Time bringt es und / 255
            ' 100 = 100%
        End If
        Return current_1_ ' in percent
    End Function
    ' -----------------------------------------------------------------------------------------------------
    ' fullcur_current_ ist der maximale current
    Function surplusmodulcurrent_uart_calculation(ByVal current_ As Integer, ByVal anzeit_ As Integer, ByVal fullcur_current_ As Integer, ByRef current_1_ As Integer) As Integer
        Dim auszeit As Integer
        ' The off-time is the complement of the on-time within the 0–255 range.
        auszeit = (255 - anzeit_)
        If fullcur_current_ = 0 Then current_1_ = 0
        If fullcur_current_ > 0 Then
            ' Current 10 of 20 with anzeit_ 51 gives auszeit 204, so 0.5 × 0.8 × 100 = 40. The
            ' on-time version gives 10 for the same inputs.
            current_1_ = Math.Round((((current_ / fullcur_current_) * (auszeit / 255)) * 100), 0) ' Auszeit rechnet
        End If
        Return current_1_ ' in percent
    End Function
    Function pwm_uart_calculation(ByVal anzeit_ As Integer, ByRef anzeit_1_ As Integer) As Integer
        ' anzeit_ 128 gives 50.2, rounded to 50; 255 gives 100.
        anzeit_1_ = Math.Round((anzeit_ / 255) * 100)
        Return anzeit_1_
    End Function
    ''' <summary>
    ''' Writes the off-time percentage to auszeit_ and returns its default 0. For anzeit_ 51 it
    ''' gives 80, complementing pwm_uart_calculation's 20.
    ''' </summary>
    Function auszeit_uart_calculation(ByVal anzeit_ As Integer, ByRef auszeit_ As Integer) As Integer
        Dim auszeit As Integer
        auszeit = (255 - anzeit_)
        auszeit_ = Math.Round((auszeit / 255) * 100)
    End Function

    Public Function function_genauer_Laststrom(ByVal genauer_Laststrom_roh As Integer, ByVal typ As String, ByRef genauer_Laststrom_ergebnis As Double) As Double '' neu das PM ob 10 A oder auch 20 A Danach Raten!
        Dim real_laststrom As Integer = 0
        ' Any typ other than "10 A", "20 A" or "40 A" keeps the rating at 0, so the result is 0.
        If typ = "10 A" Then real_laststrom = 10
        If typ = "20 A" Then real_laststrom = 20
        If typ = "40 A" Then real_laststrom = 40
        ' Raw 0–255 spans the rated current, rounded to one decimal: raw 128 on "20 A" gives
        ' 10.039, which becomes 10.0.
        genauer_Laststrom_ergebnis = Math.Round(genauer_Laststrom_roh / 255 * real_laststrom, 1)
        Return genauer_Laststrom_ergebnis
    End Function

    Public Function function_genauer_Modulstrom(ByVal genauer_Modulstrom_roh As Integer, ByVal typ As String, ByRef genauer_Modulstrom_ergebnis As Double) As Double
        Dim real_modulstrom As Integer = 0

        If typ = "10 A" Then real_modulstrom = 10
        If typ = "20 A" Then real_modulstrom = 20
        If typ = "40 A" Then real_modulstrom = 40
        ' Same scaling as the load current: raw 64 on "40 A" gives 64 / 255 × 40 ≈ 10.04, which
        ' becomes 10.0.
        genauer_Modulstrom_ergebnis = Math.Round(genauer_Modulstrom_roh / 255 * real_modulstrom, 1)
        Return genauer_Modulstrom_ergebnis

    End Function

    Public Function function_Modulspannung(ByVal Modulspannung_roh As Integer, ByRef Modulspannung_ergebnis As Double) As Double

        ' No offset and no rounding: raw 500 gives 17.
        Modulspannung_ergebnis = Modulspannung_roh * 0.034
        Return Modulspannung_ergebnis
    End Function

    Public Function function_PV_ah_day(ByVal Modul_ah_diesen_Tag_roh As Integer, ByVal typ As String, ByRef Modul_ah_diesen_Tag_final As Integer) As Integer
        Dim modulstrom As Integer = 0

        If typ = "10 A" Then modulstrom = 10
        If typ = "20 A" Then modulstrom = 20
        If typ = "40 A" Then modulstrom = 40
        ' The product is computed in Integer before the division. Raw 90 on "10 A" gives 90 × 10 ×
        ' 4 / 60 = 60, and an unknown typ gives 0.
        Modul_ah_diesen_Tag_final = Math.Round((Modul_ah_diesen_Tag_roh * modulstrom * 4) / 60)
        Return Modul_ah_diesen_Tag_final

    End Function

    Public Function function_Load_ah_day(ByVal Load_ah_diesen_Tag_roh As Integer, ByVal typ As String, ByRef Load_ah_diesen_Tag_final As Integer) As Integer

        Dim Laststrom As Integer = 0
        If typ = "10 A" Then Laststrom = 10
        If typ = "20 A" Then Laststrom = 20
        If typ = "40 A" Then Laststrom = 40
        ' Same arithmetic as function_PV_ah_day: raw 45 on "20 A" gives 45 × 20 × 4 / 60 = 60.
        Load_ah_diesen_Tag_final = Math.Round((Load_ah_diesen_Tag_roh * Laststrom * 4) / 60)
        Return Load_ah_diesen_Tag_final
    End Function

End Module
