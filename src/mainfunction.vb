''' <summary>
''' Reads a device's state over a CXI serial link or a modem link, converts the raw readout into
''' final values, and then writes user-chosen settings back to the device. Module-level structures
''' hold the shared state. datalogger_variables and uart_variables fill the row_* fields,
''' final_variables_function turns them into the final_* fields, and the command stage edits
''' row_value_datalogger.menuestate in place before sending it. maincall is the single entry point,
''' and its springpoint argument picks how much of the read, convert and send sequence runs. The
''' command stage starts from row_value_datalogger, so an earlier read or load must have filled it
''' before a call that skips reading.
''' </summary>
Module mainfunction
    ''' <summary>
    ''' These private strings are filled at the end of maincall from the converted final values.
    ''' They are assigned only on paths that reach the end of the command stage and otherwise keep
    ''' their previous contents.
    ''' </summary>
    Private dephtload As String
    Private buzzer_set As String
    Private battery_set As String
    Private nightlevel_set As String
    Private eveninghours_set As String
    Private morninghours_set As String
    Private night_on_off_set As String
    Private dusk_to_dawn_set As String
    Private state_set2 As String
    Private nightspec_set As String
    Private nightoff_set As String
    ''' <summary>
    ''' Raw UART values parsed by uart_variables. They are overwritten each time maincall passes
    ''' springpoint_2.
    ''' </summary>
    Public row_values_data As Structures.uartvariables
    ''' <summary>
    ''' Raw datalogger record. Its menuestate and menuestate2 fields are the bit fields the command
    ''' stage tests, and menuestate is also rewritten there before it is sent.
    ''' </summary>
    Public row_value_datalogger As Structures.dataloggervariables
    ''' <summary>
    ''' The seven daily, four weekly and twelve monthly raw average records are all filled together
    ''' by one datalogger_variables call. Each is converted one-to-one into the final_value_* field
    ''' with the same suffix.
    ''' </summary>
    Public row_value_day_1 As Structures.datalogger_averange
    Public row_value_day_2 As Structures.datalogger_averange
    Public row_value_day_3 As Structures.datalogger_averange
    Public row_value_day_4 As Structures.datalogger_averange
    Public row_value_day_5 As Structures.datalogger_averange
    Public row_value_day_6 As Structures.datalogger_averange
    Public row_value_day_7 As Structures.datalogger_averange
    Public row_value_week_1 As Structures.datalogger_averange
    Public row_value_week_2 As Structures.datalogger_averange
    Public row_value_week_3 As Structures.datalogger_averange
    Public row_value_week_4 As Structures.datalogger_averange
    Public row_value_month_1 As Structures.datalogger_averange
    Public row_value_month_2 As Structures.datalogger_averange
    Public row_value_month_3 As Structures.datalogger_averange
    Public row_value_month_4 As Structures.datalogger_averange
    Public row_value_month_5 As Structures.datalogger_averange
    Public row_value_month_6 As Structures.datalogger_averange
    Public row_value_month_7 As Structures.datalogger_averange
    Public row_value_month_8 As Structures.datalogger_averange
    Public row_value_month_9 As Structures.datalogger_averange
    Public row_value_month_10 As Structures.datalogger_averange
    Public row_value_month_11 As Structures.datalogger_averange
    Public row_value_month_12 As Structures.datalogger_averange
    ''' <summary>
    ''' Converted counterparts of the row_* fields, written by final_variables_function. maincall
    ''' reads serialnumber_f, versionsnumber_f, the menuestate__n fields, eveninghours_f,
    ''' morninghours_f and state__2 from them.
    ''' </summary>
    Public final_value_data As Structures.uartvariables_final
    Public final_value_datalogger As Structures.dataloggervariables_final
    Public final_value_day_1 As Structures.datalogger_averange_final
    Public final_value_day_2 As Structures.datalogger_averange_final
    Public final_value_day_3 As Structures.datalogger_averange_final
    Public final_value_day_4 As Structures.datalogger_averange_final
    Public final_value_day_5 As Structures.datalogger_averange_final
    Public final_value_day_6 As Structures.datalogger_averange_final
    Public final_value_day_7 As Structures.datalogger_averange_final
    Public final_value_week_1 As Structures.datalogger_averange_final
    Public final_value_week_2 As Structures.datalogger_averange_final
    Public final_value_week_3 As Structures.datalogger_averange_final
    Public final_value_week_4 As Structures.datalogger_averange_final
    Public final_value_month_1 As Structures.datalogger_averange_final
    Public final_value_month_2 As Structures.datalogger_averange_final
    Public final_value_month_3 As Structures.datalogger_averange_final
    Public final_value_month_4 As Structures.datalogger_averange_final
    Public final_value_month_5 As Structures.datalogger_averange_final
    Public final_value_month_6 As Structures.datalogger_averange_final
    Public final_value_month_7 As Structures.datalogger_averange_final
    Public final_value_month_8 As Structures.datalogger_averange_final
    Public final_value_month_9 As Structures.datalogger_averange_final
    Public final_value_month_10 As Structures.datalogger_averange_final
    Public final_value_month_11 As Structures.datalogger_averange_final
    Public final_value_month_12 As Structures.datalogger_averange_final
    ''' <summary>
    ''' Port argument for every CXI read and command call and for function_Commando_senden on the
    ''' MODEM path. It holds the text "no comport" until a caller assigns a port.
    ''' </summary>
    Public open_comport As String = "no comport"

    ''' <summary>
    ''' Runs up to three stages in order: read from the device, parse and convert, then send
    ''' settings. "without_reading" jumps straight to the send stage, and
    ''' "data_loading_without_reading" parses and converts without a device read, then returns
    ''' before sending; any other value runs everything. The send stage indexes setting_array from 0
    ''' to 9, so the array needs at least ten entries or an IndexOutOfRangeException follows. A
    ''' Nothing entry compares equal to "" under VB string comparison and triggers nothing. No
    ''' return type or Return is declared, so the function yields Nothing; results come back through
    ''' mistake_maincall and the module fields.
    ''' </summary>
    Public Function maincall(setting_array() As String, to_do As String, springpoint As String, reading_setting As String, ByRef mistake_maincall As Integer)

        ' Receives the status of each command call; every call overwrites it in turn.
        Dim mistake_command As Integer

        ' # Spring ######################################################################################################
        ' ****************************************************************************************************************
        ' SPRINGPUNKT 1.
        If springpoint = "without_reading" Then
            ' Jumping to springpoint_5 bypasses reading, parsing and conversion, and also leaves
            ' mistake_maincall untouched, so the caller's own value comes back unchanged. The
            ' menuestate used below is then whatever the previous call left in
            ' row_value_datalogger, including any edits that call made.
            GoTo springpoint_5
        End If

        ' This mode skips only the device read. Parsing and conversion still run on whatever
        ' datalogger_variables and uart_variables obtain, and the check after conversion ends the
        ' call before any command is sent.
        If springpoint = "data_loading_without_reading" Then
            GoTo springpoint_2
        End If

        ' Structures.connection_with chooses the read path: "CXI" reads through open_comport, and
        ' "MODEM" reads through interface_GSM_Modem.handlenumber. Any other value reads nothing,
        ' and parsing continues without a fresh read.
        If Structures.connection_with = "CXI" Then
            read_cx(open_comport)
        End If
        If Structures.connection_with = "MODEM" Then
            read_cx_modem_comPort(interface_GSM_Modem.handlenumber)
        End If

        ' SPRINGPUNKT 2.
springpoint_2:
        ' Passes the datalogger record and its 23 average records in a fixed order: record, days 1
        ' to 7, weeks 1 to 4, months 1 to 12. final_variables_function takes the same order, so
        ' any added record must sit at the matching position in both calls.
        datalogger_variables(row_value_datalogger, row_value_day_1, row_value_day_2, row_value_day_3, row_value_day_4, row_value_day_5, row_value_day_6, row_value_day_7, row_value_week_1, row_value_week_2, row_value_week_3, row_value_week_4, row_value_month_1, row_value_month_2, row_value_month_3, row_value_month_4, row_value_month_5, row_value_month_6, row_value_month_7, row_value_month_8, row_value_month_9, row_value_month_10, row_value_month_11, row_value_month_12)
        ' The check that follows looks only at row_value_datalogger, so these UART values are
        ' parsed even when the call then stops with an error.
        uart_variables(row_values_data)
        ' mistake_maincall is reset only here. A returned 0 therefore means this call parsed a
        ' nonzero datalogger version number, or that the call went past this point without failing
        ' the version check.
        mistake_maincall = 0
        ' A parsed version number of 0 is treated as no device present. Conversion, the
        ' device-specific commands and the whole send stage are then skipped.
        If (row_value_datalogger.versionsnumber = 0) Then
            ' The missing-device handler is called only when reading_setting is "one_CX". Other
            ' reading modes get just the error code 1.
            If reading_setting = "one_CX" Then
                mistake_kein_cx_vorhanden()
            End If
            mistake_maincall = 1
            ' Ending here with mistake_maincall = 1 leaves the final_value_* fields and the
            ' private *_set strings holding the results of an earlier call.
            GoTo springpoint_1
        End If

        ' SPRINGPUNKT 3.
        final_variables_function(row_values_data, row_value_datalogger, row_value_day_1, row_value_day_2, row_value_day_3, row_value_day_4, row_value_day_5, row_value_day_6, row_value_day_7, row_value_week_1, row_value_week_2, row_value_week_3, row_value_week_4, row_value_month_1, row_value_month_2, row_value_month_3, row_value_month_4, row_value_month_5, row_value_month_6, row_value_month_7, row_value_month_8, row_value_month_9, row_value_month_10, row_value_month_11, row_value_month_12, final_value_data, final_value_datalogger, final_value_day_1, final_value_day_2, final_value_day_3, final_value_day_4, final_value_day_5, final_value_day_6, final_value_day_7, final_value_week_1, final_value_week_2, final_value_week_3, final_value_week_4, final_value_month_1, final_value_month_2, final_value_month_3, final_value_month_4, final_value_month_5, final_value_month_6, final_value_month_7, final_value_month_8, final_value_month_9, final_value_month_10, final_value_month_11, final_value_month_12)


        ' In "data_loading_without_reading" mode the call ends right after conversion. The
        ' final_value_* fields are fresh, but no setting is written and the private *_set strings
        ' are not refreshed.
        If springpoint = "data_loading_without_reading" Then
            GoTo springpoint_1
        End If

        ' SPRINGPUNKT 4.
        If Structures.neuer_Regler = True Then
            ' Runs only when Structures.neuer_Regler is True. The comparison is an exact string
            ' match against the converted serial number, spaces included, and only a match sends
            ' command_cx_fettproz_pf_tf on open_comport.
            If final_value_datalogger.serialnumber_f = "1 - 464 - 1" Then
                command_cx_fettproz_pf_tf(open_comport)
            End If

            ' Under the same flag, a converted version number below 20, such as 19, calls
            ' Version_unter_20_CXN, while 20 and above skip it. Both checks read final_value_*
            ' fields, so they rely on final_variables_function having run just before.
            If (final_value_data.versionsnumber_f < 20) Then
                Version_unter_20_CXN()
            End If
        End If


        ' SPRINGPUNKT 5.
springpoint_5:

        ' # Comands #####################################################################################################
        ' ****************************************************************************************************************
        ' muss hinter Auslesen stehen

        ' DEPHT
        If setting_array(0) = "set: low voltage disconnect 11,4-11,9V" Then
            ' Bits 0 to 2 of menuestate form a three-bit field with five recognised values, and
            ' each setting_array(0) string targets one: "11,4-11,9V" is 0, "11,0-11,75V" is 1,
            ' "adaptiv" is 2, "11,5V" is 3 and "11,0V" is 4. Each branch adds or subtracts the
            ' difference between the current field value and the target, so bits 3 and up stay
            ' unchanged. The Ifs are not chained with ElseIf, but once the field equals the target
            ' no other branch matches. Field values 5, 6 and 7 match no branch and are left as
            ' they are.
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 1
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 2
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 3
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 4
            End If
        End If

        ' Target field value 1. Example: menuestate 26 has bits 0 to 2 equal to 010, so field
        ' value 2. The branch for 2 subtracts 1, giving 25 (binary 11001), with bits 3 and 4
        ' unchanged.
        If setting_array(0) = "set: low voltage disconnect 11,0-11,75V" Then
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 1
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 1
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 2
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 3
            End If
        End If

        ' Target field value 2. Field 0 gets +2, field 1 gets +1, field 3 gets -1 and field 4 gets
        ' -2, while field 2 is left as is.
        If setting_array(0) = "set: adaptiv 11,0 - 12,2V" Then
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 2
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 1
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 1
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 2
            End If
        End If

        ' Target field value 3. The adjustments run from +3 for field 0 down to -1 for field 4.
        If setting_array(0) = "set: Low voltage disconnect 11,5V" Then
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 3
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 2
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 1
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 1
            End If
        End If

        ' Target field value 4. Example: menuestate 26 (field 2) gets +2, giving 28 (binary
        ' 11100), so bits 0 to 2 now read 100 and the upper bits are unchanged.
        If setting_array(0) = "set: Low voltage disconnect 11,0V" Then
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 4
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 3
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 2
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 1 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 1
            End If
            If Binaerzahl_Bit_0(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_1(row_value_datalogger.menuestate) = 0 And Binaerzahl_Bit_2(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate
            End If
        End If

        ' BATTERY
        If setting_array(1) = "GEL battery" Then
            ' Bit 3 (weight 8) is set for "GEL battery" and cleared for "LEAD ACID battery". The
            ' test before each change keeps the add or subtract from running when the bit already
            ' has the wanted value. Without it, adding 8 to 26, where bit 3 is already set, would
            ' give 34 and clear bits 3 and 4 while setting bit 5.
            If Binaerzahl_Bit_3(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 8
            End If
        End If

        If setting_array(1) = "LEAD ACID battery" Then
            If Binaerzahl_Bit_3(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 8
            End If
        End If

        ' setting_array(3) drives bit 4 (weight 16): "buzzer on" sets it, "buzzer off" clears it,
        ' and any other string leaves it alone. The same test-then-change pattern prevents carries
        ' into bit 5.
        If setting_array(3) = "buzzer on" Then
            If Binaerzahl_Bit_4(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 16
            End If
        End If
        If setting_array(3) = "buzzer off" Then
            If Binaerzahl_Bit_4(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 16
            End If
        End If
        ' setting_array(6) writes bits 5 to 7 (weights 32, 64, 128) as a group. "nightspec" sets 5
        ' and 6 and clears 7, giving 96 in those bits. "nightoff" clears all three, giving 0, and
        ' "DUSKTODAWN" sets 5 and 7 and clears 6, giving 160. Each bit is tested before it is
        ' changed, so the result does not depend on the previous combination.
        If setting_array(6) = "nightspec" Then
            If Binaerzahl_Bit_5(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 32
            End If
            If Binaerzahl_Bit_6(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 64
            End If
            If Binaerzahl_Bit_7(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 128
            End If
        End If
        ' Example: with all three bits set (224 in those bits), subtracting 32, 64 and 128 in turn
        ' leaves 0 and does not touch bits 0 to 4.
        If setting_array(6) = "nightoff" Then
            If Binaerzahl_Bit_5(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 32
            End If
            If Binaerzahl_Bit_6(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 64
            End If
            If Binaerzahl_Bit_7(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 128
            End If
        End If
        ' Starting from the "nightspec" pattern 96, this adds 32? No: bit 5 is already set, so
        ' only bit 6 is removed (-64) and bit 7 is added (+128), giving 160.
        If setting_array(6) = "DUSKTODAWN" Then
            If Binaerzahl_Bit_5(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 32
            End If
            If Binaerzahl_Bit_6(row_value_datalogger.menuestate) = 1 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate - 64
            End If
            If Binaerzahl_Bit_7(row_value_datalogger.menuestate) = 0 Then
                row_value_datalogger.menuestate = row_value_datalogger.menuestate + 128
            End If
        End If

        ' menuestate is sent after all edits, even when no bit changed, whenever connection_with
        ' is "CXI" or "MODEM". The edited raw value is sent, and final_value_datalogger is not
        ' recomputed, so it still describes the state read before this send.
        If connection_with = "CXI" Then
            command_cx(open_comport, "menuestate", row_value_datalogger.menuestate, 0, "off", mistake_command)
        End If
        ' The MODEM path sends the same menuestate, with the same arguments, through
        ' function_Commando_senden.
        If connection_with = "MODEM" Then
            function_Commando_senden(open_comport, "menuestate", row_value_datalogger.menuestate, 0, "off", mistake_command)
        End If

        ' Menüsperre
        If Structures.connection_with = "CXI" Then
            ' The menu lock lives in bit 2 of menuestate2. Unlike menuestate, menuestate2 is not
            ' edited here: the current value is passed with 4 and "off" or "on", and a command
            ' goes out only when bit 2 differs from the requested state.
            If setting_array(2) = "menue unlocked" Then
                If Binaerzahl_Bit_2(row_value_datalogger.menuestate2) = 1 Then
                    command_cx(open_comport, "menustate2", row_value_datalogger.menuestate2, 4, "off", mistake_command)
                End If
            End If
            If setting_array(2) = "menue locked" Then
                If Binaerzahl_Bit_2(row_value_datalogger.menuestate2) = 0 Then
                    command_cx(open_comport, "menustate2", row_value_datalogger.menuestate2, 4, "on", mistake_command)
                End If
            End If

            ' Each string "morninghours N", with N from 0 to 10, sends N as the fourth argument of
            ' a "morninghours" command. A string outside that list, such as "morninghours 11",
            ' sends nothing. Within this block, commands go out in a fixed order: menu lock,
            ' morning hours, evening hours, datalogger clear, night level, then load.
            If setting_array(8) = "morninghours 0" Then
                command_cx(open_comport, "morninghours", 0, 0, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 1" Then
                command_cx(open_comport, "morninghours", 0, 1, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 2" Then
                command_cx(open_comport, "morninghours", 0, 2, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 3" Then
                command_cx(open_comport, "morninghours", 0, 3, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 4" Then
                command_cx(open_comport, "morninghours", 0, 4, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 5" Then
                command_cx(open_comport, "morninghours", 0, 5, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 6" Then
                command_cx(open_comport, "morninghours", 0, 6, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 7" Then
                command_cx(open_comport, "morninghours", 0, 7, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 8" Then
                command_cx(open_comport, "morninghours", 0, 8, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 9" Then
                command_cx(open_comport, "morninghours", 0, 9, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 10" Then
                command_cx(open_comport, "morninghours", 0, 10, "on", mistake_command)
            End If

            ' Evening hours follow the same pattern from setting_array(7), accepting values 0 to
            ' 10.
            If setting_array(7) = "eveninghours 0" Then
                command_cx(open_comport, "eveninghours", 0, 0, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 1" Then
                command_cx(open_comport, "eveninghours", 0, 1, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 2" Then
                command_cx(open_comport, "eveninghours", 0, 2, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 3" Then
                command_cx(open_comport, "eveninghours", 0, 3, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 4" Then
                command_cx(open_comport, "eveninghours", 0, 4, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 5" Then
                command_cx(open_comport, "eveninghours", 0, 5, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 6" Then
                command_cx(open_comport, "eveninghours", 0, 6, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 7" Then
                command_cx(open_comport, "eveninghours", 0, 7, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 8" Then
                command_cx(open_comport, "eveninghours", 0, 8, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 9" Then
                command_cx(open_comport, "eveninghours", 0, 9, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 10" Then
                command_cx(open_comport, "eveninghours", 0, 10, "on", mistake_command)
            End If

            ' The datalogger clear sends the value 1 with "on". It runs after the hours settings
            ' and before the night level within the same call.
            If setting_array(9) = "clear_datalogger" Then
                command_cx(open_comport, "clear_datalogger", 0, 1, "on", mistake_command)
            End If

            ' Night level accepts 1 to 13 from setting_array(5). There is no "nightlevel 0" entry,
            ' so such a string sends nothing.
            If setting_array(5) = "nightlevel 1" Then
                command_cx(open_comport, "nightlevel", 0, 1, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 2" Then
                command_cx(open_comport, "nightlevel", 0, 2, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 3" Then
                command_cx(open_comport, "nightlevel", 0, 3, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 4" Then
                command_cx(open_comport, "nightlevel", 0, 4, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 5" Then
                command_cx(open_comport, "nightlevel", 0, 5, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 6" Then
                command_cx(open_comport, "nightlevel", 0, 6, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 7" Then
                command_cx(open_comport, "nightlevel", 0, 7, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 8" Then
                command_cx(open_comport, "nightlevel", 0, 8, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 9" Then
                command_cx(open_comport, "nightlevel", 0, 9, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 10" Then
                command_cx(open_comport, "nightlevel", 0, 10, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 11" Then
                command_cx(open_comport, "nightlevel", 0, 11, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 12" Then
                command_cx(open_comport, "nightlevel", 0, 12, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 13" Then
                command_cx(open_comport, "nightlevel", 0, 13, "on", mistake_command)
            End If

            ' LOAD
            If setting_array(4) = "load on" Then
                ' The load commands carry their meaning in the command name and pass 0 for both
                ' numeric arguments. setting_array(4) holds one string, so at most one of the two
                ' is sent.
                command_cx(open_comport, "load on", 0, 0, "on", mistake_command)

            End If
            If setting_array(4) = "load off" Then
                command_cx(open_comport, "load off", 0, 0, "on", mistake_command)
            End If

        End If

        ' Mirrors the CXI block command for command through function_Commando_senden, again on
        ' open_comport. A connection_with value other than "CXI" or "MODEM" sends none of these
        ' commands.
        If Structures.connection_with = "MODEM" Then
            If setting_array(2) = "menue unlocked" Then
                If Binaerzahl_Bit_2(row_value_datalogger.menuestate2) = 1 Then
                    function_Commando_senden(open_comport, "menustate2", row_value_datalogger.menuestate2, 4, "off", mistake_command)
                End If
            End If
            If setting_array(2) = "menue locked" Then
                If Binaerzahl_Bit_2(row_value_datalogger.menuestate2) = 0 Then
                    function_Commando_senden(open_comport, "menustate2", row_value_datalogger.menuestate2, 4, "on", mistake_command)
                End If
            End If

            If setting_array(8) = "morninghours 0" Then
                function_Commando_senden(open_comport, "morninghours", 0, 0, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 1" Then
                function_Commando_senden(open_comport, "morninghours", 0, 1, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 2" Then
                function_Commando_senden(open_comport, "morninghours", 0, 2, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 3" Then
                function_Commando_senden(open_comport, "morninghours", 0, 3, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 4" Then
                function_Commando_senden(open_comport, "morninghours", 0, 4, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 5" Then
                function_Commando_senden(open_comport, "morninghours", 0, 5, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 6" Then
                function_Commando_senden(open_comport, "morninghours", 0, 6, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 7" Then
                function_Commando_senden(open_comport, "morninghours", 0, 7, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 8" Then
                function_Commando_senden(open_comport, "morninghours", 0, 8, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 9" Then
                function_Commando_senden(open_comport, "morninghours", 0, 9, "on", mistake_command)
            End If
            If setting_array(8) = "morninghours 10" Then
                function_Commando_senden(open_comport, "morninghours", 0, 10, "on", mistake_command)
            End If

            If setting_array(7) = "eveninghours 0" Then
                function_Commando_senden(open_comport, "eveninghours", 0, 0, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 1" Then
                function_Commando_senden(open_comport, "eveninghours", 0, 1, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 2" Then
                function_Commando_senden(open_comport, "eveninghours", 0, 2, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 3" Then
                function_Commando_senden(open_comport, "eveninghours", 0, 3, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 4" Then
                function_Commando_senden(open_comport, "eveninghours", 0, 4, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 5" Then
                function_Commando_senden(open_comport, "eveninghours", 0, 5, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 6" Then
                function_Commando_senden(open_comport, "eveninghours", 0, 6, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 7" Then
                function_Commando_senden(open_comport, "eveninghours", 0, 7, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 8" Then
                function_Commando_senden(open_comport, "eveninghours", 0, 8, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 9" Then
                function_Commando_senden(open_comport, "eveninghours", 0, 9, "on", mistake_command)
            End If
            If setting_array(7) = "eveninghours 10" Then
                function_Commando_senden(open_comport, "eveninghours", 0, 10, "on", mistake_command)
            End If

            If setting_array(9) = "clear_datalogger" Then
                function_Commando_senden(open_comport, "clear_datalogger", 0, 1, "on", mistake_command)
            End If

            If setting_array(5) = "nightlevel 1" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 1, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 2" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 2, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 3" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 3, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 4" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 4, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 5" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 5, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 6" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 6, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 7" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 7, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 8" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 8, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 9" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 9, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 10" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 10, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 11" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 11, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 12" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 12, "on", mistake_command)
            End If
            If setting_array(5) = "nightlevel 13" Then
                function_Commando_senden(open_comport, "nightlevel", 0, 13, "on", mistake_command)
            End If

            ' LOAD
            If setting_array(4) = "load on" Then

                function_Commando_senden(open_comport, "load on", 0, 0, "on", mistake_command)

            End If
            If setting_array(4) = "load off" Then
                function_Commando_senden(open_comport, "load off", 0, 0, "on", mistake_command)
            End If

        End If

        ' These copies come from final_value_datalogger as converted before the commands above.
        ' They therefore describe the state read at the start of this call, not the settings just
        ' sent, and on the "without_reading" path they repeat the previous conversion.
        dephtload = final_value_datalogger.menuestate__1
        battery_set = final_value_datalogger.menuestate__2
        buzzer_set = final_value_datalogger.menuestate__3
        eveninghours_set = final_value_datalogger.eveninghours_f
        morninghours_set = final_value_datalogger.morninghours_f

        dusk_to_dawn_set = final_value_datalogger.menuestate__6
        nightspec_set = final_value_datalogger.menuestate__5
        nightoff_set = final_value_datalogger.menuestate__4

        ' state__2 is taken from the converted UART values, not from the datalogger record.
        state_set2 = final_value_data.state__2

springpoint_1:

    End Function

End Module
