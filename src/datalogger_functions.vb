' Decodes packed integer status fields of a charge controller into text labels and scaled numbers,
' appends one decoded record per call to a semicolon-separated CSV log, and splits a number into
' two hex digit strings. The decoders share no state: each reads bits through the Binaerzahl_Bit_N
' helpers or compares raw values, and writes its results into ByRef parameters, which stay as the
' caller passed them when no case matches. chargecontroller_type_calculation yields the "10 A",
' "20 A" and "40 A" strings that the ampere-hour and current decoders match for newer controllers.
' Bit 1 of the state_averange value feeds both the state flags and the state-of-charge rounding.
' The save routine writes the header, counts existing lines to number the new row, then appends
' the row, in that order.
Imports System.IO

Module datalogger_functions

    ''' <summary>
    ''' Module-wide voltage scale; ampere_hours_data_calculation and currents_data_calculation each
    ''' declare a local Integer Multiplikator that hides this constant inside them.
    ''' </summary>
    Const Multiplikator As Double = 0.032
    ''' <summary>
    ''' Added after scaling in voltage_data_calculation, before the system and controller doublings
    ''' are applied.
    ''' </summary>
    Const offset As Integer = 9

    ''' <summary>
    ''' Bits 1 and 0 select the output mode and bit 2 the menu lock; the pattern bit 1 = 0, bit 0 =
    ''' 1 matches no case, so output_setting keeps the caller's value. Example: 6 (binary 110) gives
    ''' "datalogger output" and "menue locked".
    ''' </summary>
    Public Function menuestate2_data_calculation(ByVal menuestate2_c As Integer, ByRef output_setting As String, ByRef menuelocked_set As String) As Integer
        If Binaerzahl_Bit_1(menuestate2_c) = 0 And Binaerzahl_Bit_0(menuestate2_c) = 0 Then
            output_setting = "normal uart output"
        End If
        If Binaerzahl_Bit_1(menuestate2_c) = 1 And Binaerzahl_Bit_0(menuestate2_c) = 0 Then
            output_setting = "datalogger output"
        End If
        If Binaerzahl_Bit_1(menuestate2_c) = 1 And Binaerzahl_Bit_0(menuestate2_c) = 1 Then
            output_setting = "expect command uart"
        End If
        If Binaerzahl_Bit_2(menuestate2_c) = 0 Then
            menuelocked_set = "menue unlocked"
        End If
        If Binaerzahl_Bit_2(menuestate2_c) = 1 Then
            menuelocked_set = "menue locked"
        End If
    End Function
    ''' <summary>
    ''' Bits 2 to 0 choose the deep discharge mode and bits 3 to 7 each pick one of two labels.
    ''' Patterns 5, 6 and 7 in bits 2 to 0 match no case and leave menuestate_1_c unchanged.
    ''' Example: 154 (1001 1010) gives "Tiefentladung adaptiv", "GEL", "BUZZERON", "NIGHTOFF",
    ''' "NIGHTSPEC_OFF" and "DUSK2DAWN On".
    ''' </summary>
    Public Function menuestate_data_calculation(ByVal menuestate_c As Integer, ByRef menuestate_1_c As String, ByRef menuestate_2_c As String, _
                                                ByRef menuestate_3_c As String, ByRef menuestate_4_c As String, ByRef menuestate_5_c As String, ByRef menuestate_6_c As String) As String
        If Binaerzahl_Bit_2(menuestate_c) = 0 And Binaerzahl_Bit_1(menuestate_c) = 0 And Binaerzahl_Bit_0(menuestate_c) = 0 Then
            menuestate_1_c = "Tiefentladung Stromabhängig 11,4-11,75"
        End If
        If Binaerzahl_Bit_2(menuestate_c) = 0 And Binaerzahl_Bit_1(menuestate_c) = 0 And Binaerzahl_Bit_0(menuestate_c) = 1 Then
            menuestate_1_c = "Tiefentladung Stromabhängig 11,0-11,75"
        End If
        If Binaerzahl_Bit_2(menuestate_c) = 0 And Binaerzahl_Bit_1(menuestate_c) = 1 And Binaerzahl_Bit_0(menuestate_c) = 0 Then
            menuestate_1_c = "Tiefentladung adaptiv"
        End If
        If Binaerzahl_Bit_2(menuestate_c) = 0 And Binaerzahl_Bit_1(menuestate_c) = 1 And Binaerzahl_Bit_0(menuestate_c) = 1 Then
            menuestate_1_c = "Tiefentladung fest 11,5"
        End If
        If Binaerzahl_Bit_2(menuestate_c) = 1 And Binaerzahl_Bit_1(menuestate_c) = 0 And Binaerzahl_Bit_0(menuestate_c) = 0 Then
            menuestate_1_c = "Tiefentladung fest 11,0"
        End If
        If Binaerzahl_Bit_3(menuestate_c) = 1 Then
            menuestate_2_c = "GEL"
        End If
        If Binaerzahl_Bit_3(menuestate_c) = 0 Then
            menuestate_2_c = "LEAD ACID BATTERY"
        End If
        If Binaerzahl_Bit_4(menuestate_c) = 0 Then
            menuestate_3_c = "BUZZEROFF"
        End If
        If Binaerzahl_Bit_4(menuestate_c) = 1 Then
            menuestate_3_c = "BUZZERON"
        End If
        If Binaerzahl_Bit_5(menuestate_c) = 0 Then
            menuestate_4_c = "NIGHTOFF"
        End If
        If Binaerzahl_Bit_5(menuestate_c) = 1 Then
            menuestate_4_c = "NIGHTON"
        End If
        If Binaerzahl_Bit_6(menuestate_c) = 1 Then
            menuestate_5_c = "NIGHTSPEC_ON"
        End If
        If Binaerzahl_Bit_6(menuestate_c) = 0 Then
            menuestate_5_c = "NIGHTSPEC_OFF"
        End If
        If Binaerzahl_Bit_7(menuestate_c) = 1 Then
            menuestate_6_c = "DUSK2DAWN On"
        End If
        If Binaerzahl_Bit_7(menuestate_c) = 0 Then
            menuestate_6_c = "DUSK2DAWN Off"
        End If
        ' Only the mode label is returned directly; the other five labels come back through the
        ' ByRef parameters.
        menuestate_data_calculation = menuestate_1_c
    End Function
    ''' <summary>
    ''' Accepts only the thirteen raw values 30, 46, 62 and so on up to 222, rising in steps of 16;
    ''' any other value leaves nightlevel_1_c as passed.
    ''' </summary>
    Public Function nightlevel_data_calculation(ByVal nightlevel_c As Integer, ByRef nightlevel_1_c As String) As Integer
        If nightlevel_c = 30 Then
            nightlevel_1_c = "threshold 1,0/2,0V"
        End If
        If nightlevel_c = 46 Then
            nightlevel_1_c = "threshold 1,6/3,1V"
        End If
        If nightlevel_c = 62 Then
            nightlevel_1_c = "threshold 2,1/4,2V"
        End If
        If nightlevel_c = 78 Then
            nightlevel_1_c = "threshold 2,7/5,4V"
        End If
        If nightlevel_c = 94 Then
            nightlevel_1_c = "threshold 3,2/6,5V"
        End If
        If nightlevel_c = 110 Then
            nightlevel_1_c = "threshold 3,8/7,6V"
        End If
        If nightlevel_c = 126 Then
            nightlevel_1_c = "threshold 4,4/8,7V"
        End If
        If nightlevel_c = 142 Then
            nightlevel_1_c = "threshold 4,9/9,8V"
        End If
        If nightlevel_c = 158 Then
            nightlevel_1_c = "threshold 5,5/11,0V"
        End If
        If nightlevel_c = 174 Then
            nightlevel_1_c = "threshold 6,0/12,1V"
        End If
        If nightlevel_c = 190 Then
            nightlevel_1_c = "threshold 6,6/13,2V"
        End If
        If nightlevel_c = 206 Then
            nightlevel_1_c = "threshold 7,2/14,3V"
        End If
        If nightlevel_c = 222 Then
            nightlevel_1_c = "threshold 7,7/15,4V"
        End If

    End Function
    ''' <summary>
    ''' Converts a raw voltage reading as raw * 0.032 + 9, doubled for "VOLT24" and doubled again
    ''' for "CX24/48". Example: raw 100 gives 12.2 for "VOLT12" on "CX12/24" and 48.8 for "VOLT24"
    ''' on "CX24/48". A system_c other than the two known strings leaves voltage_1_c unchanged
    ''' unless raw is 0.
    ''' </summary>
    Public Function voltage_data_calculation(ByVal voltage_c As Integer, ByVal system_c As String, ByVal CX_TYPE_ As String, ByRef voltage_1_c As Double) As Double
        ' Stays 1 for any controller string other than "CX24/48".
        Dim Multiplikand As Integer = 1
        If CX_TYPE_ = "CX12/24" Then
            Multiplikand = 1
        End If
        If CX_TYPE_ = "CX24/48" Then
            Multiplikand = 2
        End If
        If system_c = "VOLT12" Then
            voltage_1_c = (voltage_c * Multiplikator + offset) * Multiplikand
        End If
        If system_c = "VOLT24" Then
            voltage_1_c = 2 * (voltage_c * Multiplikator + offset) * Multiplikand
        End If
        ' Checked last so that a raw 0 reports 0 instead of the 9, 18 or 36 the offset and
        ' doublings would otherwise produce.
        If voltage_c = 0 Then
            voltage_1_c = 0
        End If
        voltage_data_calculation = voltage_1_c
    End Function
    ''' <summary>
    ''' Result is AH_c * Multiplikator * 4 / 60; the "/" yields a Double that is rounded to the
    ''' nearest Integer on assignment, so 10 with multiplier 10 gives 400 / 60 = 6.67, stored as 7.
    ''' </summary>
    Public Function ampere_hours_data_calculation(ByVal Regler_neu As Boolean, ByVal typ As String, ByVal AH_c As Integer, ByVal fullcur_cc As Integer, ByRef AH_1_c As Integer) As Integer
        ' Hides the module constant; starting at 0 means any case not matched below yields a
        ' result of 0.
        Dim Multiplikator As Integer = 0
        ' Older controllers pick the multiplier from fullcur_cc: above 50 gives 10, 24 to 29 gives
        ' 20, below 22 gives 40; the values 22, 23 and 30 to 50 keep 0 and so give 0.
        If Regler_neu = False Then
            If fullcur_cc > 50 Then
                Multiplikator = 10
            End If
            If fullcur_cc > 23 And fullcur_cc < 30 Then
                Multiplikator = 20
            End If
            If fullcur_cc < 22 Then
                Multiplikator = 40
            End If
            ' A fullcur_cc of 0 forces 0; a negative value passes neither this test nor the next,
            ' so AH_1_c is returned as passed.
            If fullcur_cc = 0 Then
                AH_1_c = 0
            End If
            If fullcur_cc > 0 Then
                AH_1_c = AH_c * Multiplikator * 4 / 60
            End If
            ampere_hours_data_calculation = AH_1_c
        End If
        ' Newer controllers take the multiplier from the rating string produced by
        ' chargecontroller_type_calculation; an unknown string gives 0.
        If Regler_neu = True Then
            If typ = "10 A" Then
                Multiplikator = 10
            End If
            If typ = "20 A" Then
                Multiplikator = 20
            End If
            If typ = "40 A" Then
                Multiplikator = 40
            End If
            AH_1_c = AH_c * Multiplikator * 4 / 60
            ampere_hours_data_calculation = AH_1_c
        End If
    End Function
    ''' <summary>
    ''' Older controllers report current_c as a ratio to fullcur_ccc times 100, so 32 against 64
    ''' gives 50, and fullcur_ccc 0 gives 0. Newer ones scale current_c / 64 by the rating, so 32
    ''' with "20 A" gives 10.
    ''' </summary>
    Public Function currents_data_calculation(ByVal Regler_neu As Boolean, ByVal typ As String, ByVal current_c As Integer, ByVal fullcur_ccc As Integer, ByRef current_1_c As Double)
        If Regler_neu = False Then
            If fullcur_ccc = 0 Then
                current_1_c = 0
            End If
            If fullcur_ccc > 0 Then
                current_1_c = ((((current_c) / (fullcur_ccc))) * 100)
            End If
        End If
        If Regler_neu = True Then
            Dim Multiplikator As Integer
            If typ = "10 A" Then
                Multiplikator = 10
            End If
            If typ = "20 A" Then
                Multiplikator = 20
            End If
            If typ = "40 A" Then
                Multiplikator = 40
            End If
            ' For newer controllers a fullcur_ccc of 0 or less leaves current_1_c unchanged
            ' instead of zeroing it; an unknown type leaves Multiplikator at 0 and the result 0.
            If fullcur_ccc > 0 Then
                current_1_c = ((current_c) / (64)) * Multiplikator
            End If
        End If
    End Function
    ''' <summary>
    ''' Splits Soc_c into two 4-bit values, bits 0 to 3 for morning and 4 to 7 for evening, and
    ''' scales each by 6.6 with rounding to Integer, giving 0 to 99. Example: 247 (1111 0111) gives
    ''' morning 7 * 6.6 = 46.2, stored 46, and evening 15 * 6.6 = 99.
    ''' </summary>
    Public Function Soc_data_calculation(ByVal Soc_c As Integer, ByVal state_averange_c As Integer, ByRef Soc_morning_c As Integer, ByRef Soc_evening_c As Integer) As Integer
        Dim Soc_morning_ As Integer
        Dim Soc_night_ As Integer

        Dim bit0 As Integer = Binaerzahl_Bit_0(Soc_c)
        Dim bit1 As Integer = Binaerzahl_Bit_1(Soc_c)
        Dim bit2 As Integer = Binaerzahl_Bit_2(Soc_c)
        Dim bit3 As Integer = Binaerzahl_Bit_3(Soc_c)

        Dim bit4 As Integer = Binaerzahl_Bit_4(Soc_c)
        Dim bit5 As Integer = Binaerzahl_Bit_5(Soc_c)
        Dim bit6 As Integer = Binaerzahl_Bit_6(Soc_c)
        Dim bit7 As Integer = Binaerzahl_Bit_7(Soc_c)

        Soc_morning_ = ((bit0 * 1) + (bit1 * 2) + (bit2 * 4) + (bit3 * 8))
        Soc_night_ = ((bit4 * 1) + (bit5 * 2) + (bit6 * 4) + (bit7 * 8))
        Soc_morning_c = Soc_morning_ * 66 / 10
        Soc_evening_c = Soc_night_ * 66 / 10
        ' Only a value of 15 exceeds 98 (14 gives 92), so 99 becomes 100 only when bit 1 of
        ' state_averange_c is set, the same bit state_averange_data_calculation reports as
        ' fullload_c.
        If Binaerzahl_Bit_1(state_averange_c) = 1 And Soc_morning_c > 98 Then
            Soc_morning_c = 100
        End If
        If Binaerzahl_Bit_1(state_averange_c) = 1 And Soc_evening_c > 98 Then
            Soc_evening_c = 100
        End If
    End Function
    ''' <summary>
    ''' Maps bits 0 to 6 onto the seven flags in parameter order; each flag is either set or
    ''' cleared, so all seven are overwritten on every call, and bit 7 is not read.
    ''' </summary>
    Public Function state_averange_data_calculation(ByVal state_averange_c As Integer, ByRef load_off_c As Boolean, ByRef fullload_c As Boolean, _
                                                    ByRef modulovercurrent_c As Boolean, ByRef overcurrent_c As Boolean, ByRef overvoltage_c As Boolean, _
                                                    ByRef overtemp_modul_c As Boolean, ByRef overtemp_load_c As Boolean)
        If Binaerzahl_Bit_0(state_averange_c) = 1 Then
            load_off_c = True
        End If
        If Binaerzahl_Bit_0(state_averange_c) = 0 Then
            load_off_c = False
        End If
        If Binaerzahl_Bit_1(state_averange_c) = 1 Then
            fullload_c = True
        End If
        If Binaerzahl_Bit_1(state_averange_c) = 0 Then
            fullload_c = False
        End If
        If Binaerzahl_Bit_2(state_averange_c) = 1 Then
            modulovercurrent_c = True
        End If
        If Binaerzahl_Bit_2(state_averange_c) = 0 Then
            modulovercurrent_c = False
        End If
        If Binaerzahl_Bit_3(state_averange_c) = 1 Then
            overcurrent_c = True
        End If
        If Binaerzahl_Bit_3(state_averange_c) = 0 Then
            overcurrent_c = False
        End If
        If Binaerzahl_Bit_4(state_averange_c) = 1 Then
            overvoltage_c = True
        End If
        If Binaerzahl_Bit_4(state_averange_c) = 0 Then
            overvoltage_c = False
        End If
        If Binaerzahl_Bit_5(state_averange_c) = 1 Then
            overtemp_modul_c = True
        End If
        If Binaerzahl_Bit_5(state_averange_c) = 0 Then
            overtemp_modul_c = False
        End If
        If Binaerzahl_Bit_6(state_averange_c) = 1 Then
            overtemp_load_c = True
        End If
        If Binaerzahl_Bit_6(state_averange_c) = 0 Then
            overtemp_load_c = False
        End If
    End Function
    ''' <summary>
    ''' Scales the count per logged day by 6.6 and rounds to Integer: 30 over 10 days gives 19.8,
    ''' stored as 20.
    ''' </summary>
    Public Function sulfationcheck_data_calculation(ByVal sulfationszahl_c As Integer, ByVal dataloggerdays_c As Integer, ByRef sulfationszahl_1_c As Integer)
        ' With 0 days the output is left as passed; the division would give infinity, which cannot
        ' be converted to Integer.
        If dataloggerdays_c = 0 Then
        Else
            sulfationszahl_1_c = sulfationszahl_c / dataloggerdays_c * 6.6
        End If
    End Function
    ''' <summary>
    ''' Produces the rating label later matched by the ampere-hour and current decoders. Newer
    ''' "CX12/24" controllers use Typnr directly; older ones are classified by fullcur_cc.
    ''' </summary>
    Public Function chargecontroller_type_calculation(ByVal Regler_neu As Boolean, ByVal fullcur_cc As Integer, ByVal Typnr As Integer, ByVal CX_Typ As String, ByRef typangabe As String)
        If CX_Typ = "CX12/24" Then
            If Regler_neu = False Then
                ' For older "CX12/24" units: above 40 gives "10 A", 25 to 39 gives "20 A", 24 or
                ' less gives "40 A"; exactly 40 matches none and keeps typangabe.
                If fullcur_cc > 40 Then
                    typangabe = "10 A"
                End If
                If fullcur_cc > 24 And fullcur_cc <= 39 Then
                    typangabe = "20 A"
                End If
                If fullcur_cc <= 24 Then
                    typangabe = "40 A"
                End If
            End If
            If Regler_neu = True Then
                If Typnr = 10 Then
                    typangabe = "10 A"
                End If
                If Typnr = 20 Then
                    typangabe = "20 A"
                End If
                If Typnr = 40 Then
                    typangabe = "40 A"
                End If
            End If
        End If

        ' Only older controllers are classified here: below 30 gives "20 A", otherwise "40 A". A
        ' newer "CX24/48" controller, or any other CX_Typ, leaves typangabe unchanged.
        If CX_Typ = "CX24/48" Then
            If Regler_neu = False Then
                If fullcur_cc < 30 Then
                    typangabe = "20 A"
                End If
                If fullcur_cc >= 30 Then
                    typangabe = "40 A"
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Builds a three-part serial text from five byte values, reading only bits 0 to 7 of each
    ''' argument. Example: 1, 2, 3, 4, 5 gives "258 - 193 - 5".
    ''' </summary>
    Public Function Seriennumber_calculation(ByVal Seriennumber_CXN_1 As Integer, ByVal Seriennumber_CXN_2 As Integer, ByVal Seriennumber_CXN_3 As Integer, _
                                             ByVal Seriennumber_CXN_4 As Integer, ByVal Seriennumber_CXN_5 As Integer, ByRef Seriennumber_CXN_final As String) As String
        Dim Seriennumber_CXL_output As Integer
        Dim Seriennumber_CXN_output As Integer
        Dim Seriennumber_CXN_output3 As Integer

        ' First part is CXN_1 * 256 + CXN_2, a 16-bit value from 0 to 65535.
        Seriennumber_CXL_output = Binaerzahl_Bit_7(Seriennumber_CXN_1) * 32768
        Seriennumber_CXL_output = Binaerzahl_Bit_6(Seriennumber_CXN_1) * 16384 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_5(Seriennumber_CXN_1) * 8192 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_4(Seriennumber_CXN_1) * 4096 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_3(Seriennumber_CXN_1) * 2048 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_2(Seriennumber_CXN_1) * 1024 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_1(Seriennumber_CXN_1) * 512 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_0(Seriennumber_CXN_1) * 256 + Seriennumber_CXL_output

        Seriennumber_CXL_output = Binaerzahl_Bit_7(Seriennumber_CXN_2) * 128 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_6(Seriennumber_CXN_2) * 64 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_5(Seriennumber_CXN_2) * 32 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_4(Seriennumber_CXN_2) * 16 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_3(Seriennumber_CXN_2) * 8 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_2(Seriennumber_CXN_2) * 4 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_1(Seriennumber_CXN_2) * 2 + Seriennumber_CXL_output
        Seriennumber_CXL_output = Binaerzahl_Bit_0(Seriennumber_CXN_2) * 1 + Seriennumber_CXL_output


        ' Second part is 14 bits: all of CXN_3 shifted up by 6, plus bits 7 to 2 of CXN_4, that is
        ' CXN_3 * 64 + CXN_4 \ 4 (3 * 64 + 1 = 193 in the example).
        Seriennumber_CXN_output = Binaerzahl_Bit_7(Seriennumber_CXN_3) * 8192
        Seriennumber_CXN_output = Binaerzahl_Bit_6(Seriennumber_CXN_3) * 4096 + Seriennumber_CXN_output
        Seriennumber_CXN_output = Binaerzahl_Bit_5(Seriennumber_CXN_3) * 2048 + Seriennumber_CXN_output
        Seriennumber_CXN_output = Binaerzahl_Bit_4(Seriennumber_CXN_3) * 1024 + Seriennumber_CXN_output
        Seriennumber_CXN_output = Binaerzahl_Bit_3(Seriennumber_CXN_3) * 512 + Seriennumber_CXN_output
        Seriennumber_CXN_output = Binaerzahl_Bit_2(Seriennumber_CXN_3) * 256 + Seriennumber_CXN_output
        Seriennumber_CXN_output = Binaerzahl_Bit_1(Seriennumber_CXN_3) * 128 + Seriennumber_CXN_output
        Seriennumber_CXN_output = Binaerzahl_Bit_0(Seriennumber_CXN_3) * 64 + Seriennumber_CXN_output

        Seriennumber_CXN_output = Binaerzahl_Bit_7(Seriennumber_CXN_4) * 32 + Seriennumber_CXN_output
        Seriennumber_CXN_output = Binaerzahl_Bit_6(Seriennumber_CXN_4) * 16 + Seriennumber_CXN_output
        Seriennumber_CXN_output = Binaerzahl_Bit_5(Seriennumber_CXN_4) * 8 + Seriennumber_CXN_output
        Seriennumber_CXN_output = Binaerzahl_Bit_4(Seriennumber_CXN_4) * 4 + Seriennumber_CXN_output
        Seriennumber_CXN_output = Binaerzahl_Bit_3(Seriennumber_CXN_4) * 2 + Seriennumber_CXN_output
        Seriennumber_CXN_output = Binaerzahl_Bit_2(Seriennumber_CXN_4) * 1 + Seriennumber_CXN_output


        ' Third part is 10 bits: the two low bits of CXN_4 on top, then CXN_5, that is (CXN_4 And
        ' 3) * 256 + CXN_5, from 0 to 1023.
        Seriennumber_CXN_output3 = Binaerzahl_Bit_1(Seriennumber_CXN_4) * 512
        Seriennumber_CXN_output3 = Binaerzahl_Bit_0(Seriennumber_CXN_4) * 256 + Seriennumber_CXN_output3
        Seriennumber_CXN_output3 = Binaerzahl_Bit_7(Seriennumber_CXN_5) * 128 + Seriennumber_CXN_output3
        Seriennumber_CXN_output3 = Binaerzahl_Bit_6(Seriennumber_CXN_5) * 64 + Seriennumber_CXN_output3
        Seriennumber_CXN_output3 = Binaerzahl_Bit_5(Seriennumber_CXN_5) * 32 + Seriennumber_CXN_output3
        Seriennumber_CXN_output3 = Binaerzahl_Bit_4(Seriennumber_CXN_5) * 16 + Seriennumber_CXN_output3
        Seriennumber_CXN_output3 = Binaerzahl_Bit_3(Seriennumber_CXN_5) * 8 + Seriennumber_CXN_output3
        Seriennumber_CXN_output3 = Binaerzahl_Bit_2(Seriennumber_CXN_5) * 4 + Seriennumber_CXN_output3
        Seriennumber_CXN_output3 = Binaerzahl_Bit_1(Seriennumber_CXN_5) * 2 + Seriennumber_CXN_output3
        Seriennumber_CXN_output3 = Binaerzahl_Bit_0(Seriennumber_CXN_5) * 1 + Seriennumber_CXN_output3

        ' Written to the ByRef argument and also returned.
        Seriennumber_CXN_final = Convert.ToString(Seriennumber_CXL_output) + " - " + Convert.ToString(Seriennumber_CXN_output) + " - " + Convert.ToString(Seriennumber_CXN_output3)
        Seriennumber_calculation = Seriennumber_CXN_final
    End Function
End Module
Module Daten_laden_speichern
    ''' <summary>
    ''' Read stream held at module level but opened and closed within a single save call.
    ''' </summary>
    Dim fileInp As FileStream 'datalogger

    ''' <summary>
    ''' Does nothing when the folder Pfad does not exist; otherwise writes the header, counts lines
    ''' and appends one numbered row to Pfad\Dateiname.csv.
    ''' </summary>
    Public Function Controller_monitoring_Daten_abspeichern(ByVal Pfad As String, ByVal Dateiname As String, ByRef datensatz As Structures.uartvariables_final)
        If System.IO.Directory.Exists(Pfad) Then
            Dim Datenname_1 As String = Pfad + "\" + Dateiname + ".csv"
            ' OpenOrCreate does not truncate and writing starts at offset 0, so an existing file
            ' keeps its rows while its first line is rewritten with the same header text; a new
            ' file gets the header.
            Dim filestream_kopfzeile As New System.IO.FileStream(Datenname_1, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
            Dim textfile_kopfzeile As New System.IO.StreamWriter(filestream_kopfzeile)
            textfile_kopfzeile.WriteLine("zeilennr;Datum;Versionsnumber;Soc;disconadj;battery voltage;ladeend;state__1;state__2;Load_ah_day;PV_ah_day;Load_ah_day;anzeit;nighthours;nightlenght;specbits__1;specbits__2;tempint_f;tempext_f;genauer_Modulstrom;genauer_Laststrom;surpluscurrent;type_f")
            textfile_kopfzeile.Close()

            ' Seeded non-empty so the loop body runs at least once.
            Dim gelesene_zeile As String = "a"
            Dim zeilennummer As Integer = 0
            If System.IO.File.Exists(Datenname_1) Then
                zeilennummer = 1
                fileInp = New FileStream(Datenname_1, FileMode.Open, FileAccess.Read) 'datalogger
                Dim srReader As StreamReader = New StreamReader(fileInp)               'datalogger
                ' Stops at end of file, where ReadLine returns Nothing and "<>" treats it as
                ' empty, or at the first blank line. The counter ends at the number of data lines
                ' plus 3: header only gives 3.
                While gelesene_zeile <> ""
                    gelesene_zeile = srReader.ReadLine()
                    zeilennummer = zeilennummer + 1
                End While
                fileInp.Close()
                srReader.Close()
            End If

            ' Together with the "- 1" in the row below, the new row's number is the data line
            ' count plus 1: 1 for the first row after the header, 3 when two rows already exist.
            zeilennummer = zeilennummer - 1
            Dim filestream_datenzeile As New System.IO.FileStream(Datenname_1, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
            Dim textfile_datenzeile As New System.IO.StreamWriter(filestream_datenzeile)
            ' Moves to the end so the row lands after the header and all earlier rows.
            textfile_datenzeile.BaseStream.Seek(0, SeekOrigin.End)
            Dim datum As Date = Date.Now
            ' Columns follow the header line's order, including Load_ah_day_f in both the tenth
            ' and twelfth column, so a new field must be added to both lines at the same position.
            ' The date is formatted with the current culture's settings.
            textfile_datenzeile.WriteLine(zeilennummer - 1 & ";" & datum & ";" & datensatz.versionsnumber_f & ";" & datensatz.Soc_f & ";" & _
                                       datensatz.disconadj_gerundet_f & ";" & datensatz.voltage_gerundet_f & ";" & datensatz.ladeend_gerundet_f & ";" & _
                                       datensatz.state__1 & ";" & datensatz.state__2 & ";" & datensatz.Load_ah_day_f & ";" & datensatz.PV_ah_day_f & ";" & _
                                       datensatz.Load_ah_day_f & ";" & datensatz.anzeit_f & ";" & datensatz.nighthours_f & ";" & datensatz.nightlenght_f & ";" & _
                                       datensatz.specbits__1 & ";" & datensatz.specbits__2 & ";" & datensatz.tempint_f & ";" & datensatz.tempext_f & ";" & _
                                       datensatz.genauer_Modulstrom_f & ";" & datensatz.genauer_Laststrom_f & ";" & datensatz.surpluscurrent_f & ";" & datensatz.type_f)
            textfile_datenzeile.Close()
        Else

        End If

    End Function

End Module
Module Dez_hex_modul
    ''' <summary>
    ''' hex_number_1 gets the low hex digit and hex_number_2 the high one. Example: 171 gives rest
    ''' 11, "B", and (171 - 11) / 16 = 10, "A", together "AB". The return value is always 1.
    ''' </summary>
    Public Function dez_hex_converter(ByVal dezimal_number As Integer, ByRef hex_number_1 As String, ByRef hex_number_2 As String) As Integer
        Dim rest As Integer
        Dim divident As Integer
        ' Mod keeps the sign of the dividend, so a negative input gives a negative rest that
        ' matches no case and leaves hex_number_1 unchanged.
        rest = dezimal_number Mod 16
        dezimal_number = dezimal_number - rest
        ' Subtracting rest first makes the division exact, so storing the Double quotient in the
        ' Integer involves no rounding.
        divident = dezimal_number / 16
        If rest = 0 Then
            ' Digits 0 to 9 are assigned as Integers and converted to their one-character strings.
            hex_number_1 = 0
        End If
        If rest = 1 Then
            hex_number_1 = 1
        End If
        If rest = 2 Then
            hex_number_1 = 2
        End If
        If rest = 3 Then
            hex_number_1 = 3
        End If
        If rest = 4 Then
            hex_number_1 = 4
        End If
        If rest = 5 Then
            hex_number_1 = 5
        End If
        If rest = 6 Then
            hex_number_1 = 6
        End If
        If rest = 7 Then
            hex_number_1 = 7
        End If
        If rest = 8 Then
            hex_number_1 = 8
        End If
        If rest = 9 Then
            hex_number_1 = 9
        End If
        If rest = 10 Then
            hex_number_1 = "A"
        End If
        If rest = 11 Then
            hex_number_1 = "B"
        End If
        If rest = 12 Then
            hex_number_1 = "C"
        End If
        If rest = 13 Then
            hex_number_1 = "D"
        End If
        If rest = 14 Then
            hex_number_1 = "E"
        End If
        If rest = 15 Then
            hex_number_1 = "F"
        End If
        ' Only 0 to 15 are matched, so inputs of 256 or more leave hex_number_2 unchanged.
        If divident = 0 Then
            hex_number_2 = 0
        End If
        If divident = 1 Then
            hex_number_2 = 1
        End If
        If divident = 2 Then
            hex_number_2 = 2
        End If
        If divident = 3 Then
            hex_number_2 = 3
        End If
        If divident = 4 Then
            hex_number_2 = 4
        End If
        If divident = 5 Then
            hex_number_2 = 5
        End If
        If divident = 6 Then
            hex_number_2 = 6
        End If
        If divident = 7 Then
            hex_number_2 = 7
        End If
        If divident = 8 Then
            hex_number_2 = 8
        End If
        If divident = 9 Then
            hex_number_2 = 9
        End If
        If divident = 10 Then
            hex_number_2 = "A"
        End If
        If divident = 11 Then
            hex_number_2 = "B"
        End If
        If divident = 12 Then
            hex_number_2 = "C"
        End If
        If divident = 13 Then
            hex_number_2 = "D"
        End If
        If divident = 14 Then
            hex_number_2 = "E"
        End If
        If divident = 15 Then
            hex_number_2 = "F"
        End If
        Return 1
    End Function
End Module
