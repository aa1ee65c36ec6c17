''' <summary>
''' Turns one raw logger read into display values, written to the ByRef structures the caller
''' supplies, plus a type and a serial number written to the shared final_value_datalogger. The
''' controller type is computed first, into both final_uarts and final_value_datalogger, because
''' later live-value conversions read final_uarts.type_f and every history amp-hour and current
''' conversion reads final_value_datalogger.typ_f. Live readings from row_uarts are then converted
''' and rounded, settings from row_common are copied or decoded, and the day count is copied into
''' final_common. That count drives the rest: day, week and month records are spread into per-field
''' ring arrays, the count selects the newest slot of each ring, and each output table reads one
''' slot further back than the table before it.
''' </summary>
Module final_variables


   ''' <summary>
   ''' Converts one complete logger read into display values. Results leave through the ByRef
   ''' final_* parameters and through the module-level final_value_datalogger. The day, week and
   ''' month records arrive in storage order. They are written out so that final_day_1, final_week_1
   ''' and final_month_1 get the slot picked by the day count, with each following table one period
   ''' further back.
   ''' </summary>
   Public Function final_variables_function(ByVal row_uarts As uartvariables, ByVal row_common As dataloggervariables, ByVal row_day_1 As datalogger_averange, ByVal row_day_2 As datalogger_averange, ByVal row_day_3 As datalogger_averange, ByVal row_day_4 As datalogger_averange, ByVal row_day_5 As datalogger_averange, ByVal row_day_6 As datalogger_averange, ByVal row_day_7 As datalogger_averange, ByVal row_week_1 As datalogger_averange, ByVal row_week_2 As datalogger_averange, ByVal row_week_3 As datalogger_averange, ByVal row_week_4 As datalogger_averange, ByVal row_month_1 As datalogger_averange, ByVal row_month_2 As datalogger_averange, ByVal row_month_3 As datalogger_averange, ByVal row_month_4 As datalogger_averange, ByVal row_month_5 As datalogger_averange, ByVal row_month_6 As datalogger_averange, ByVal row_month_7 As datalogger_averange, ByVal row_month_8 As datalogger_averange, ByVal row_month_9 As datalogger_averange, ByVal row_month_10 As datalogger_averange, ByVal row_month_11 As datalogger_averange, ByVal row_month_12 As datalogger_averange, _
                                           ByRef final_uarts As uartvariables_final, ByRef final_common As dataloggervariables_final, ByRef final_day_1 As datalogger_averange_final, ByRef final_day_2 As datalogger_averange_final, ByRef final_day_3 As datalogger_averange_final, ByRef final_day_4 As datalogger_averange_final, ByRef final_day_5 As datalogger_averange_final, ByRef final_day_6 As datalogger_averange_final, ByRef final_day_7 As datalogger_averange_final, ByRef final_week_1 As datalogger_averange_final, ByRef final_week_2 As datalogger_averange_final, ByRef final_week_3 As datalogger_averange_final, ByRef final_week_4 As datalogger_averange_final, ByRef final_month_1 As datalogger_averange_final, ByRef final_month_2 As datalogger_averange_final, ByRef final_month_3 As datalogger_averange_final, ByRef final_month_4 As datalogger_averange_final, ByRef final_month_5 As datalogger_averange_final, ByRef final_month_6 As datalogger_averange_final, ByRef final_month_7 As datalogger_averange_final, ByRef final_month_8 As datalogger_averange_final, ByRef final_month_9 As datalogger_averange_final, ByRef final_month_10 As datalogger_averange_final, ByRef final_month_11 As datalogger_averange_final, ByRef final_month_12 As datalogger_averange_final) As Integer


      Dim process_1 As Integer

      ' The uart record carries its own version number. final_common.versionsnumber_f is filled
      ' later from row_common, so the two version outputs come from different records and nothing
      ' here compares them.
      final_uarts.versionsnumber_f = row_uarts.versionsnumber

      '' Funktionen von datalogger_functions.vb als variable Deklarieren

      datalogger_functions.chargecontroller_type_calculation(neuer_Regler, row_common.fullcur, row_common.type, CX_TYPE, final_uarts.type_f)
      ' This is the same computation as the line above, written into final_value_datalogger.typ_f.
      ' Every amp-hour and current conversion of the totals and of the history tables takes the
      ' type from there, so this line must stay ahead of them.
      datalogger_functions.chargecontroller_type_calculation(neuer_Regler, row_common.fullcur, row_common.type, CX_TYPE, final_value_datalogger.typ_f)

      '' Funktionen von uarts.vb als variable Deklarieren

      uarts_function.soc_uart_calculation(row_uarts.Soc, row_uarts.disconadj, row_uarts.state, final_uarts.Soc_f)
      ' The rounding reads Soc_f, so it must stay after the conversion that writes it. The same
      ' pairing holds for every function_runden call in this function.
      gerundet.function_runden(final_uarts.Soc_f, final_uarts.soc_gerundet_f, 1)

      ' The raw disconadj is also an input to the SoC conversion above. Here it gets its own
      ' conversion and rounded copy, again with the raw state byte as the second input.
      uarts_function.disconadj_uart_calculation(row_uarts.disconadj, row_uarts.state, final_uarts.disconadj_f)
      gerundet.function_runden(final_uarts.disconadj_f, final_uarts.disconadj_gerundet_f, 1)

      ' The live voltage conversion gets the raw row_uarts.state byte. The history voltage
      ' conversions further down get final_value_data.state__2 in that position instead. Both
      ' kinds pass CX_TYPE as the third argument.
      uarts_function.voltage_uart_calculation(row_uarts.voltage, row_uarts.state, CX_TYPE, final_uarts.voltage_f)
      gerundet.function_runden(final_uarts.voltage_f, final_uarts.voltage_gerundet_f, 1)

      ' ladeend takes the same kind of inputs as the voltage above: its own raw field, the raw
      ' state byte and CX_TYPE.
      uarts_function.ladeend_uart_calculation(row_uarts.ladeend, row_uarts.state, CX_TYPE, final_uarts.ladeend_f)
      gerundet.function_runden(final_uarts.ladeend_f, final_uarts.ladeend_gerundet_f, 1)

      ' Splits the state byte into two parts. The history voltage conversions below read state__2
      ' from final_value_data, not this final_uarts.state__2.
      uarts_function.state_uart_calculation(row_uarts.state, final_uarts.state__1, final_uarts.state__2)

      ' Exactly one of this line and the next runs, chosen by neuer_Regler. Older controllers fill
      ' loadcur_f and newer ones fill Load_ah_day_f. The field of the branch that does not run is
      ' not written here, so it keeps whatever final_uarts held when the caller passed it in.
      If Not neuer_Regler Then uarts_function.loadcur_uart_calculation(row_uarts.loadcur, row_common.fullcur, final_uarts.loadcur_f)

      ' Load_ah_day is scaled with final_uarts.type_f, which the first type calculation at the top
      ' writes. If this call moved above that line, it would read the value type_f had on entry.
      If neuer_Regler Then uarts_function.function_Load_ah_day(row_uarts.Load_ah_day, final_uarts.type_f, final_uarts.Load_ah_day_f)

      ' One raw field in, one output out, with no type, state or fullcur argument. No later step
      ' in this function reads v_volt8_ampdig_f.
      uarts_function.v_volt8_ampdig_uart_calculation(row_uarts.v_volt8_ampdig, final_uarts.v_volt8_ampdig_f)

      ' The raw anzeit feeds four conversions in this function: this one, the older-controller
      ' module current, the surplus current and auszeit. A change to how anzeit is read reaches
      ' all four outputs.
      uarts_function.pwm_uart_calculation(row_uarts.anzeit, final_uarts.anzeit_f)

      ' nighthours and nightlenght each come from their own raw field alone. Neither call gets the
      ' controller type, the state byte or fullcur.
      uarts_function.nighthours_uart_calculation(row_uarts.nighthours, final_uarts.nighthours_f)

      uarts_function.nightlenghts_uart_calculation(row_uarts.nightlenght, final_uarts.nightlenght_f)

      ' Like the state byte above, which is split into state__1 and state__2, specbits is split
      ' into two outputs, specbits__1 and specbits__2, with no specbits_f of its own.
      uarts_function.specbits_uart_calculation(row_uarts.specbits, final_uarts.specbits__1, final_uarts.specbits__2)

      ' The raw value and its plus/minus byte are separate fields in the uart record, and both go
      ' into the one conversion that writes tempint_f.
      uarts_function.tempint_uart_calculation(row_uarts.tempint, row_uarts.tempint_plus_minus, final_uarts.tempint_f)
      ' The internal temperature conversion is reused for the external sensor, fed with the
      ' external raw value and its own sign byte.
      uarts_function.tempint_uart_calculation(row_uarts.tempext, row_uarts.tempext_plus_minus, final_uarts.tempext_f)

      ' This is the same split as for load current. Older controllers get module current from raw
      ' current, on-time and fullcur; newer ones get PV amp-hours per day scaled with the
      ' controller type.
      If Not neuer_Regler Then uarts_function.modulcurrent_uart_calculation(row_uarts.current, row_uarts.anzeit, row_common.fullcur, final_uarts.current_f)
      ' Like Load_ah_day_f, PV_ah_day_f is scaled with final_uarts.type_f from the top. On older
      ' controllers this field is not written and keeps its value from entry, just as current_f
      ' does on newer ones.
      If neuer_Regler Then uarts_function.function_PV_ah_day(row_uarts.PV_ah_day, final_uarts.type_f, final_uarts.PV_ah_day_f)

      ' Runs for both controller generations, unlike the module current above.
      uarts_function.surplusmodulcurrent_uart_calculation(row_uarts.current, row_uarts.anzeit, row_common.fullcur, final_uarts.surpluscurrent_f)

      ' auszeit comes from the same raw anzeit as the pwm value, with no other input.
      uarts_function.auszeit_uart_calculation(row_uarts.anzeit, final_uarts.auszeit_f)

      ' This load current runs for both controller generations, unlike loadcur and Load_ah_day. It
      ' is built from Lcurnorm and the type, without fullcur.
      uarts_function.function_genauer_Laststrom(row_uarts.Lcurnorm, final_uarts.type_f, final_uarts.genauer_Laststrom_f)

      ' This is the module-side counterpart of the call above. It is built from ccurnorm and the
      ' type, again for both generations.
      uarts_function.function_genauer_Modulstrom(row_uarts.ccurnorm, final_uarts.type_f, final_uarts.genauer_Modulstrom_f)

      ' The module voltage comes from modullow_high alone. Unlike the battery voltage and ladeend,
      ' it gets neither the state byte nor CX_TYPE.
      uarts_function.function_Modulspannung(row_uarts.modullow_high, final_uarts.Modulspannung_f)

      '' Funktionen von dataloggervariables_functions.vb als variable Deklarieren

      final_common.Checksum_f = row_common.Checksum

      ' From the checksum down to the day count, settings are copied unchanged. Only the two menu
      ' states, the night level, the sulfation check and the two amp-hour totals go through a
      ' conversion.
      final_common.ichargezero_f = row_common.ichargezero

      ' fullcur_f is a copy for display. Every conversion in this function that needs fullcur
      ' reads row_common.fullcur directly, so changing fullcur_f afterwards would not alter any
      ' converted value.
      final_common.fullcur_f = row_common.fullcur

      ' The temper high and low bytes are kept as two separate fields. Nothing here joins them
      ' into one number.
      final_common.temper_high_byte_f = row_common.temper_high_byte

      final_common.temper_low_byte_f = row_common.temper_low_byte

      ' spanbase is handled the same way: two byte fields copied side by side, not combined.
      final_common.spanbase_high_byte_f = row_common.spanbase_high_byte

      final_common.spanbase_low_byte_f = row_common.spanbase_low_byte

      final_common.spanres_f = row_common.spanres

      ' menuestate2 is decoded before the hour copies and menuestate after them. Neither decode
      ' takes the other's outputs as an input.
      datalogger_functions.menuestate2_data_calculation(row_common.menuestate2, final_common.menuestate2__1, final_common.menuestate2__2)

      ' eveninghours and morninghours are copied as stored. No conversion in this function reads
      ' them.
      final_common.eveninghours_f = row_common.eveninghours

      final_common.morninghours_f = row_common.morninghours

      ' menuestate is split into six outputs, while menuestate2 above is split into two.
      datalogger_functions.menuestate_data_calculation(row_common.menuestate, final_common.menuestate__1, final_common.menuestate__2, final_common.menuestate__3, final_common.menuestate__4, final_common.menuestate__5, final_common.menuestate__6)

      ' nightlevel_f is produced from the raw nightlevel alone, without the type, the state byte
      ' or fullcur.
      datalogger_functions.nightlevel_data_calculation(row_common.nightlevel, final_common.nightlevel_f)

      final_common.versionsnumber_f = row_common.versionsnumber

      ' switch_off_load_f is the stored setting. The per-period load_switch_off_f flags in the
      ' history tables come from each record's state_averange, not from this field.
      final_common.switch_off_load_f = row_common.switch_off_load

      ' These are stored counters copied raw. They are separate from act_week and act_month, which
      ' are derived below from number_of_days and serve only to pick array slots.
      final_common.weeks_without_fullload_f = row_common.weeks_without_fullload

      final_common.months_without_fullload_f = row_common.months_without_fullload

      ' The sulfation result also depends on the day count, read here from the raw record rather
      ' than from the copy made further down.
      datalogger_functions.sulfationcheck_data_calculation(row_common.sulfationscontrol, row_common.number_of_days, final_common.sulfationscontrol_f)

      ' The totals use the same amp-hour conversion as the history tables, keyed on neuer_Regler,
      ' the type in final_value_datalogger.typ_f, and fullcur.
      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_common.solar_ah, row_common.fullcur, final_common.solar_ah_f)

      ' load_ah gets the same neuer_Regler, type and fullcur arguments as solar_ah above. Only the
      ' raw total differs.
      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_common.load_ah, row_common.fullcur, final_common.load_ah_f)

      ' act_day, act_week and act_month are all derived from this copy, so it must be set before
      ' the history section.
      final_common.number_of_days_f = row_common.number_of_days

      '''''''    Funktion für Seriennummer -----(aus Binärdaten)
      datalogger_functions.Seriennumber_calculation(row_value_datalogger.serialnumber_1, row_value_datalogger.serialnumber_2, row_value_datalogger.serialnumber_3, row_value_datalogger.serialnumber_4, row_value_datalogger.serialnumber_5, final_value_datalogger.serialnumber_f)

      ''''' Funktionen von dataloggervariables2_tagesverlauf.vb als variable Deklarieren
      ''' Tageswerte

      Dim act_day As Integer = final_common.number_of_days_f Mod 7


      ' Slot layout for the day arrays: slot k holds row_day_k for k = 1 to 6, and slot 0 holds
      ' row_day_7. A slot number is therefore a day number Mod 7, and act_day, computed above from
      ' the same count, is the slot of the most recent day. A negative number_of_days_f would give
      ' a negative Mod result in VB, and every lookup below would throw.
      Dim row_day_U_min(0 To 6) As Integer      'Tagesarray für zurückberechneten Werte

      ' Each per-field day array has seven slots, 0 To 6. That matches the seven day records and
      ' the range of act_day for a day count of zero or more.
      Dim row_day_U_max(0 To 6) As Integer

      Dim row_day_A_Hin(0 To 6) As Integer

      Dim row_day_A_Hout(0 To 6) As Integer

      Dim row_day_Imaxload(0 To 6) As Integer

      Dim row_day_A_Hover(0 To 6) As Integer

      Dim row_day_Imaxmodul(0 To 6) As Integer

      ' Outside the debug dump, row_day_soc is read only in the Soc_data_calculation call of each
      ' day table, always at the same index as row_day_state_averange.
      Dim row_day_soc(0 To 6) As Integer


      ' Each record is spread over one array per field, all with the same slot layout. A new
      ' history field needs its own array filled this way and a conversion step in every table
      ' below.
      row_day_U_min(1) = row_day_1.U_min
      row_day_U_min(2) = row_day_2.U_min
      row_day_U_min(3) = row_day_3.U_min
      row_day_U_min(4) = row_day_4.U_min
      row_day_U_min(5) = row_day_5.U_min
      row_day_U_min(6) = row_day_6.U_min
      ' Worked example for this slot: 14 days gives act_day 0, so day table 1 reads row_day_7 from
      ' here. 15 days gives act_day 1, and day table 1 moves to row_day_1.
      row_day_U_min(0) = row_day_7.U_min

      row_day_U_max(1) = row_day_1.U_max
      row_day_U_max(2) = row_day_2.U_max
      row_day_U_max(3) = row_day_3.U_max
      row_day_U_max(4) = row_day_4.U_max
      row_day_U_max(5) = row_day_5.U_max
      row_day_U_max(6) = row_day_6.U_max
      ' U_max puts each record in the same slot as U_min. So with act_day 0, day table 1 shows
      ' row_day_7.U_min and row_day_7.U_max side by side.
      row_day_U_max(0) = row_day_7.U_max

      ' A_Hin, A_Hout and A_Hover are kept raw in these arrays. The amp-hour conversion is applied
      ' per table, only when a slot is read.
      row_day_A_Hin(1) = row_day_1.A_Hin
      row_day_A_Hin(2) = row_day_2.A_Hin
      row_day_A_Hin(3) = row_day_3.A_Hin
      row_day_A_Hin(4) = row_day_4.A_Hin
      row_day_A_Hin(5) = row_day_5.A_Hin
      row_day_A_Hin(6) = row_day_6.A_Hin
      row_day_A_Hin(0) = row_day_7.A_Hin

      row_day_A_Hout(1) = row_day_1.A_Hout
      row_day_A_Hout(2) = row_day_2.A_Hout
      row_day_A_Hout(3) = row_day_3.A_Hout
      row_day_A_Hout(4) = row_day_4.A_Hout
      row_day_A_Hout(5) = row_day_5.A_Hout
      row_day_A_Hout(6) = row_day_6.A_Hout
      row_day_A_Hout(0) = row_day_7.A_Hout

      row_day_Imaxload(1) = row_day_1.Imaxload
      row_day_Imaxload(2) = row_day_2.Imaxload
      row_day_Imaxload(3) = row_day_3.Imaxload
      row_day_Imaxload(4) = row_day_4.Imaxload
      row_day_Imaxload(5) = row_day_5.Imaxload
      row_day_Imaxload(6) = row_day_6.Imaxload
      row_day_Imaxload(0) = row_day_7.Imaxload

      row_day_A_Hover(1) = row_day_1.A_Hover
      row_day_A_Hover(2) = row_day_2.A_Hover
      row_day_A_Hover(3) = row_day_3.A_Hover
      row_day_A_Hover(4) = row_day_4.A_Hover
      row_day_A_Hover(5) = row_day_5.A_Hover
      row_day_A_Hover(6) = row_day_6.A_Hover
      row_day_A_Hover(0) = row_day_7.A_Hover

      row_day_Imaxmodul(1) = row_day_1.Imaxmodul
      row_day_Imaxmodul(2) = row_day_2.Imaxmodul
      row_day_Imaxmodul(3) = row_day_3.Imaxmodul
      row_day_Imaxmodul(4) = row_day_4.Imaxmodul
      row_day_Imaxmodul(5) = row_day_5.Imaxmodul
      row_day_Imaxmodul(6) = row_day_6.Imaxmodul
      row_day_Imaxmodul(0) = row_day_7.Imaxmodul

      row_day_soc(1) = row_day_1.Soc
      row_day_soc(2) = row_day_2.Soc
      row_day_soc(3) = row_day_3.Soc
      row_day_soc(4) = row_day_4.Soc
      row_day_soc(5) = row_day_5.Soc
      row_day_soc(6) = row_day_6.Soc
      ' The history tables have no single Soc output. Each record's Soc goes into this array and
      ' comes out as soc_morning_f and soc_evening_f.
      row_day_soc(0) = row_day_7.Soc

      ' state_averange feeds both the morning/evening SoC split and the flag decoding, so it must
      ' follow the same slot layout as the other day arrays.
      Dim row_day_state_averange(0 To 6) As Integer

      row_day_state_averange(1) = row_day_1.state_averange
      row_day_state_averange(2) = row_day_2.state_averange
      row_day_state_averange(3) = row_day_3.state_averange
      row_day_state_averange(4) = row_day_4.state_averange
      row_day_state_averange(5) = row_day_5.state_averange
      row_day_state_averange(6) = row_day_6.state_averange
      ' Slot 0 is written last in every fill block, but the order does not matter: each assignment
      ' writes a different slot, and none of them reads the arrays.
      row_day_state_averange(0) = row_day_7.state_averange


      ' Day table n reads slot act_day - (n - 1), wrapped into 0 to 6. The code writes this as
      ' (act_day + 8 - n) Mod 7, so the sum never goes below zero. Example: 10 days gives act_day
      ' 3, and tables 1 to 7 read slots 3, 2, 1, 0, 6, 5, 4. Those are row_day_3, row_day_2,
      ' row_day_1, row_day_7, row_day_6, row_day_5 and row_day_4.
      datalogger_functions.voltage_data_calculation(row_day_U_min(act_day), final_value_data.state__2, CX_TYPE, final_day_1.U_min_f)
      gerundet.function_runden(final_day_1.U_min_f, final_day_1.U_min_gerundet_f, 1)

      ' All 46 history voltage conversions, two in each of the 23 tables, pass the same
      ' final_value_data.state__2 and CX_TYPE. An old record's U_min and U_max are therefore
      ' scaled with the same state value as the newest one, not with that record's own
      ' state_averange.
      datalogger_functions.voltage_data_calculation(row_day_U_max(act_day), final_value_data.state__2, CX_TYPE, final_day_1.U_max_f)
      gerundet.function_runden(final_day_1.U_max_f, final_day_1.U_max_gerundet_f, 1)

      ' In each table, only the two voltages and the two maximum currents get a rounded
      ' _gerundet_f copy. A_Hin, A_Hout and A_Hover go through the amp-hour conversion and are
      ' left unrounded, and so are the SoC and flag outputs.
      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hin(act_day), row_common.fullcur, final_day_1.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hout(act_day), row_common.fullcur, final_day_1.A_Hout_f)

      ' Dumps all seven raw slots in storage order, not in display order. Debug.WriteLine is only
      ' compiled into builds that define DEBUG, so this block produces no output in a release
      ' build.
      Debug.WriteLine(" ")
      Debug.WriteLine("---------------------------------------------------")
      Debug.WriteLine("------------------------------------------------------")
      Debug.WriteLine("---------------------------------------------------------")
      Debug.WriteLine(" ")

      ' The labels show the slot number, so the (0) line prints row_day_7 and the (1) to (6) lines
      ' print row_day_1 to row_day_6. All printed values are the raw integers, before any
      ' conversion.
      Debug.WriteLine("row_day_umin(0): " & row_day_U_min(0))
      Debug.WriteLine("row_day_umin(1): " & row_day_U_min(1))
      Debug.WriteLine("row_day_umin(2): " & row_day_U_min(2))
      Debug.WriteLine("row_day_umin(3): " & row_day_U_min(3))
      Debug.WriteLine("row_day_umin(4): " & row_day_U_min(4))
      Debug.WriteLine("row_day_umin(5): " & row_day_U_min(5))
      Debug.WriteLine("row_day_umin(6): " & row_day_U_min(6))
      Debug.WriteLine(" ")

      Debug.WriteLine("row_day_umax(0): " & row_day_U_max(0))
      Debug.WriteLine("row_day_umax(1): " & row_day_U_max(1))
      Debug.WriteLine("row_day_umax(2): " & row_day_U_max(2))
      Debug.WriteLine("row_day_umax(3): " & row_day_U_max(3))
      Debug.WriteLine("row_day_umax(4): " & row_day_U_max(4))
      Debug.WriteLine("row_day_umax(5): " & row_day_U_max(5))
      Debug.WriteLine("row_day_umax(6): " & row_day_U_max(6))
      Debug.WriteLine(" ")

      Debug.WriteLine("row_day_A_Hin(0): " & row_day_A_Hin(0))
      Debug.WriteLine("row_day_A_Hin(1): " & row_day_A_Hin(1))
      Debug.WriteLine("row_day_A_Hin(2): " & row_day_A_Hin(2))
      Debug.WriteLine("row_day_A_Hin(3): " & row_day_A_Hin(3))
      Debug.WriteLine("row_day_A_Hin(4): " & row_day_A_Hin(4))
      Debug.WriteLine("row_day_A_Hin(5): " & row_day_A_Hin(5))
      Debug.WriteLine("row_day_A_Hin(6): " & row_day_A_Hin(6))
      Debug.WriteLine(" ")

      Debug.WriteLine("row_day_A_Hout(0): " & row_day_A_Hout(0))
      Debug.WriteLine("row_day_A_Hout(1): " & row_day_A_Hout(1))
      Debug.WriteLine("row_day_A_Hout(2): " & row_day_A_Hout(2))
      Debug.WriteLine("row_day_A_Hout(3): " & row_day_A_Hout(3))
      Debug.WriteLine("row_day_A_Hout(4): " & row_day_A_Hout(4))
      Debug.WriteLine("row_day_A_Hout(5): " & row_day_A_Hout(5))
      Debug.WriteLine("row_day_A_Hout(6): " & row_day_A_Hout(6))
      Debug.WriteLine(" ")

      Debug.WriteLine("row_day_Imaxload(0): " & row_day_Imaxload(0))
      Debug.WriteLine("row_day_Imaxload(1): " & row_day_Imaxload(1))
      Debug.WriteLine("row_day_Imaxload(2): " & row_day_Imaxload(2))
      Debug.WriteLine("row_day_Imaxload(3): " & row_day_Imaxload(3))
      Debug.WriteLine("row_day_Imaxload(4): " & row_day_Imaxload(4))
      Debug.WriteLine("row_day_Imaxload(5): " & row_day_Imaxload(5))
      Debug.WriteLine("row_day_Imaxload(6): " & row_day_Imaxload(6))
      Debug.WriteLine(" ")

      Debug.WriteLine("row_day_A_Hover(0): " & row_day_A_Hover(0))
      Debug.WriteLine("row_day_A_Hover(1): " & row_day_A_Hover(1))
      Debug.WriteLine("row_day_A_Hover(2): " & row_day_A_Hover(2))
      Debug.WriteLine("row_day_A_Hover(3): " & row_day_A_Hover(3))
      Debug.WriteLine("row_day_A_Hover(4): " & row_day_A_Hover(4))
      Debug.WriteLine("row_day_A_Hover(5): " & row_day_A_Hover(5))
      Debug.WriteLine("row_day_A_Hover(6): " & row_day_A_Hover(6))
      Debug.WriteLine(" ")

      Debug.WriteLine("row_day_Imaxmodul(0): " & row_day_Imaxmodul(0))
      Debug.WriteLine("row_day_Imaxmodul(1): " & row_day_Imaxmodul(1))
      Debug.WriteLine("row_day_Imaxmodul(2): " & row_day_Imaxmodul(2))
      Debug.WriteLine("row_day_Imaxmodul(3): " & row_day_Imaxmodul(3))
      Debug.WriteLine("row_day_Imaxmodul(4): " & row_day_Imaxmodul(4))
      Debug.WriteLine("row_day_Imaxmodul(5): " & row_day_Imaxmodul(5))
      Debug.WriteLine("row_day_Imaxmodul(6): " & row_day_Imaxmodul(6))
      Debug.WriteLine(" ")

      Debug.WriteLine("row_day_soc(0): " & row_day_soc(0))
      Debug.WriteLine("row_day_soc(1): " & row_day_soc(1))
      Debug.WriteLine("row_day_soc(2): " & row_day_soc(2))
      Debug.WriteLine("row_day_soc(3): " & row_day_soc(3))
      Debug.WriteLine("row_day_soc(4): " & row_day_soc(4))
      Debug.WriteLine("row_day_soc(5): " & row_day_soc(5))
      Debug.WriteLine("row_day_soc(6): " & row_day_soc(6))
      Debug.WriteLine(" ")

      ' state_averange is printed as one raw Integer, not split into the seven flag outputs that
      ' the decode calls write.
      Debug.WriteLine("row_day_state_averange(0): " & row_day_state_averange(0))
      Debug.WriteLine("row_day_state_averange(1): " & row_day_state_averange(1))
      Debug.WriteLine("row_day_state_averange(2): " & row_day_state_averange(2))
      Debug.WriteLine("row_day_state_averange(3): " & row_day_state_averange(3))
      Debug.WriteLine("row_day_state_averange(4): " & row_day_state_averange(4))
      Debug.WriteLine("row_day_state_averange(5): " & row_day_state_averange(5))
      Debug.WriteLine("row_day_state_averange(6): " & row_day_state_averange(6))
      Debug.WriteLine(" ")

      Debug.WriteLine("---------------------------------------------------------")
      Debug.WriteLine("------------------------------------------------------")
      Debug.WriteLine("---------------------------------------------------")
      Debug.WriteLine(" ")

      Debug.WriteLine("")

      ' Maximum currents go through currents_data_calculation, while A_Hin, A_Hout and A_Hover go
      ' through the amp-hour conversion. Both take neuer_Regler, the type and fullcur.
      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxload(act_day), row_common.fullcur, final_day_1.Imaxload_f)
      gerundet.function_runden(final_day_1.Imaxload_f, final_day_1.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hover(act_day), row_common.fullcur, final_day_1.A_Hover_f)

      ' Imaxmodul goes through the same current conversion as Imaxload, with identical type and
      ' fullcur arguments. Only the raw value differs.
      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxmodul(act_day), row_common.fullcur, final_day_1.Imaxmodul_f)
      gerundet.function_runden(final_day_1.Imaxmodul_f, final_day_1.Imaxmodul_gerundet_f, 1)

      ' The stored Soc is split into a morning and an evening value, and the split needs that
      ' period's state_averange as well. Both arrays must therefore be read with the same slot
      ' index.
      datalogger_functions.Soc_data_calculation(row_day_soc(act_day), row_day_state_averange(act_day), final_day_1.soc_morning_f, final_day_1.soc_evening_f)

      ' Decodes the same state_averange value into the seven flag outputs of the table.
      datalogger_functions.state_averange_data_calculation(row_day_state_averange(act_day), final_day_1.load_switch_off_f, final_day_1.fullload_f, final_day_1.modul_overcurrent_f, final_day_1.overcurrent_f, final_day_1.overvoltage_f, final_day_1.overtemp_modul_f, final_day_1.overtemp_load_f)

      '' --- Tagestabelle 2 --- 

      datalogger_functions.voltage_data_calculation(row_day_U_min((act_day + 6) Mod 7), final_value_data.state__2, CX_TYPE, final_day_2.U_min_f)
      gerundet.function_runden(final_day_2.U_min_f, final_day_2.U_min_gerundet_f, 1)

      ' Every call of day table 2, including the U_min call above, uses slot (act_day + 6) Mod 7,
      ' one day back. Adding 6 stands for subtracting 1 without a negative result. Example: 21
      ' days gives act_day 0 and slot 6, row_day_6. 25 days gives act_day 4, 10 Mod 7 = 3,
      ' row_day_3.
      datalogger_functions.voltage_data_calculation(row_day_U_max((act_day + 6) Mod 7), final_value_data.state__2, CX_TYPE, final_day_2.U_max_f)
      gerundet.function_runden(final_day_2.U_max_f, final_day_2.U_max_gerundet_f, 1)

      ' All nine conversion calls of a table, with their ten array reads, use one index
      ' expression, so every field of a table comes from the same record. Changing the index in
      ' one call but not in the others would mix two days in one table.
      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hin((act_day + 6) Mod 7), row_common.fullcur, final_day_2.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hout((act_day + 6) Mod 7), row_common.fullcur, final_day_2.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxload((act_day + 6) Mod 7), row_common.fullcur, final_day_2.Imaxload_f)
      gerundet.function_runden(final_day_2.Imaxload_f, final_day_2.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hover((act_day + 6) Mod 7), row_common.fullcur, final_day_2.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxmodul((act_day + 6) Mod 7), row_common.fullcur, final_day_2.Imaxmodul_f)
      gerundet.function_runden(final_day_2.Imaxmodul_f, final_day_2.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_day_soc((act_day + 6) Mod 7), row_day_state_averange((act_day + 6) Mod 7), final_day_2.soc_morning_f, final_day_2.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_day_state_averange((act_day + 6) Mod 7), final_day_2.load_switch_off_f, final_day_2.fullload_f, final_day_2.modul_overcurrent_f, final_day_2.overcurrent_f, final_day_2.overvoltage_f, final_day_2.overtemp_modul_f, final_day_2.overtemp_load_f)

      '' --- Tagestabelle 3 --- 

      datalogger_functions.voltage_data_calculation(row_day_U_min((act_day + 5) Mod 7), final_value_data.state__2, CX_TYPE, final_day_3.U_min_f)
      gerundet.function_runden(final_day_3.U_min_f, final_day_3.U_min_gerundet_f, 1)

      ' Day table 3, including its U_min call above, uses (act_day + 5) Mod 7, two days back.
      ' Example: 8 days gives act_day 1 and slot 6, row_day_6. 9 days gives act_day 2, 7 Mod 7 =
      ' 0, so this table reads row_day_7.
      datalogger_functions.voltage_data_calculation(row_day_U_max((act_day + 5) Mod 7), final_value_data.state__2, CX_TYPE, final_day_3.U_max_f)
      gerundet.function_runden(final_day_3.U_max_f, final_day_3.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hin((act_day + 5) Mod 7), row_common.fullcur, final_day_3.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hout((act_day + 5) Mod 7), row_common.fullcur, final_day_3.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxload((act_day + 5) Mod 7), row_common.fullcur, final_day_3.Imaxload_f)
      gerundet.function_runden(final_day_3.Imaxload_f, final_day_3.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hover((act_day + 5) Mod 7), row_common.fullcur, final_day_3.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxmodul((act_day + 5) Mod 7), row_common.fullcur, final_day_3.Imaxmodul_f)
      gerundet.function_runden(final_day_3.Imaxmodul_f, final_day_3.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_day_soc((act_day + 5) Mod 7), row_day_state_averange((act_day + 5) Mod 7), final_day_3.soc_morning_f, final_day_3.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_day_state_averange((act_day + 5) Mod 7), final_day_3.load_switch_off_f, final_day_3.fullload_f, final_day_3.modul_overcurrent_f, final_day_3.overcurrent_f, final_day_3.overvoltage_f, final_day_3.overtemp_modul_f, final_day_3.overtemp_load_f)

      '' --- Tagestabelle 4 --- 

      datalogger_functions.voltage_data_calculation(row_day_U_min((act_day + 4) Mod 7), final_value_data.state__2, CX_TYPE, final_day_4.U_min_f)
      gerundet.function_runden(final_day_4.U_min_f, final_day_4.U_min_gerundet_f, 1)

      ' Day table 4, including its U_min call above, uses (act_day + 4) Mod 7, three days back.
      ' Example: 3 days gives act_day 3, 7 Mod 7 = 0, row_day_7. 12 days gives act_day 5, 9 Mod 7
      ' = 2, row_day_2.
      datalogger_functions.voltage_data_calculation(row_day_U_max((act_day + 4) Mod 7), final_value_data.state__2, CX_TYPE, final_day_4.U_max_f)
      gerundet.function_runden(final_day_4.U_max_f, final_day_4.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hin((act_day + 4) Mod 7), row_common.fullcur, final_day_4.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hout((act_day + 4) Mod 7), row_common.fullcur, final_day_4.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxload((act_day + 4) Mod 7), row_common.fullcur, final_day_4.Imaxload_f)
      gerundet.function_runden(final_day_4.Imaxload_f, final_day_4.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hover((act_day + 4) Mod 7), row_common.fullcur, final_day_4.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxmodul((act_day + 4) Mod 7), row_common.fullcur, final_day_4.Imaxmodul_f)
      gerundet.function_runden(final_day_4.Imaxmodul_f, final_day_4.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_day_soc((act_day + 4) Mod 7), row_day_state_averange((act_day + 4) Mod 7), final_day_4.soc_morning_f, final_day_4.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_day_state_averange((act_day + 4) Mod 7), final_day_4.load_switch_off_f, final_day_4.fullload_f, final_day_4.modul_overcurrent_f, final_day_4.overcurrent_f, final_day_4.overvoltage_f, final_day_4.overtemp_modul_f, final_day_4.overtemp_load_f)

      '' --- Tagestabelle 5 --- 

      datalogger_functions.voltage_data_calculation(row_day_U_min((act_day + 3) Mod 7), final_value_data.state__2, CX_TYPE, final_day_5.U_min_f)
      gerundet.function_runden(final_day_5.U_min_f, final_day_5.U_min_gerundet_f, 1)

      ' Day table 5, including its U_min call above, uses (act_day + 3) Mod 7, four days back.
      ' Example: 4 days gives act_day 4 and slot 0, row_day_7. 13 days gives act_day 6, 9 Mod 7 =
      ' 2, row_day_2.
      datalogger_functions.voltage_data_calculation(row_day_U_max((act_day + 3) Mod 7), final_value_data.state__2, CX_TYPE, final_day_5.U_max_f)
      gerundet.function_runden(final_day_5.U_max_f, final_day_5.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hin((act_day + 3) Mod 7), row_common.fullcur, final_day_5.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hout((act_day + 3) Mod 7), row_common.fullcur, final_day_5.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxload((act_day + 3) Mod 7), row_common.fullcur, final_day_5.Imaxload_f)
      gerundet.function_runden(final_day_5.Imaxload_f, final_day_5.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hover((act_day + 3) Mod 7), row_common.fullcur, final_day_5.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxmodul((act_day + 3) Mod 7), row_common.fullcur, final_day_5.Imaxmodul_f)
      gerundet.function_runden(final_day_5.Imaxmodul_f, final_day_5.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_day_soc((act_day + 3) Mod 7), row_day_state_averange((act_day + 3) Mod 7), final_day_5.soc_morning_f, final_day_5.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_day_state_averange((act_day + 3) Mod 7), final_day_5.load_switch_off_f, final_day_5.fullload_f, final_day_5.modul_overcurrent_f, final_day_5.overcurrent_f, final_day_5.overvoltage_f, final_day_5.overtemp_modul_f, final_day_5.overtemp_load_f)

      '' --- Tagestabelle 6 --- 

      datalogger_functions.voltage_data_calculation(row_day_U_min((act_day + 2) Mod 7), final_value_data.state__2, CX_TYPE, final_day_6.U_min_f)
      gerundet.function_runden(final_day_6.U_min_f, final_day_6.U_min_gerundet_f, 1)

      ' Day table 6, including its U_min call above, uses (act_day + 2) Mod 7, five days back.
      ' Example: 5 days gives act_day 5 and slot 0, row_day_7. 22 days gives act_day 1 and slot 3,
      ' row_day_3.
      datalogger_functions.voltage_data_calculation(row_day_U_max((act_day + 2) Mod 7), final_value_data.state__2, CX_TYPE, final_day_6.U_max_f)
      gerundet.function_runden(final_day_6.U_max_f, final_day_6.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hin((act_day + 2) Mod 7), row_common.fullcur, final_day_6.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hout((act_day + 2) Mod 7), row_common.fullcur, final_day_6.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxload((act_day + 2) Mod 7), row_common.fullcur, final_day_6.Imaxload_f)
      gerundet.function_runden(final_day_6.Imaxload_f, final_day_6.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hover((act_day + 2) Mod 7), row_common.fullcur, final_day_6.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxmodul((act_day + 2) Mod 7), row_common.fullcur, final_day_6.Imaxmodul_f)
      gerundet.function_runden(final_day_6.Imaxmodul_f, final_day_6.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_day_soc((act_day + 2) Mod 7), row_day_state_averange((act_day + 2) Mod 7), final_day_6.soc_morning_f, final_day_6.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_day_state_averange((act_day + 2) Mod 7), final_day_6.load_switch_off_f, final_day_6.fullload_f, final_day_6.modul_overcurrent_f, final_day_6.overcurrent_f, final_day_6.overvoltage_f, final_day_6.overtemp_modul_f, final_day_6.overtemp_load_f)

      '' --- Tagestabelle 7 --- 

      datalogger_functions.voltage_data_calculation(row_day_U_min((act_day + 1) Mod 7), final_value_data.state__2, CX_TYPE, final_day_7.U_min_f)
      gerundet.function_runden(final_day_7.U_min_f, final_day_7.U_min_gerundet_f, 1)

      ' Day table 7, including its U_min call above, uses (act_day + 1) Mod 7, six days back. That
      ' is also the slot act_day moves to when the count rises by one. Example: 6 days gives
      ' act_day 6 and slot 0 here. At 7 days act_day is 0, so day table 1 reads that same slot.
      datalogger_functions.voltage_data_calculation(row_day_U_max((act_day + 1) Mod 7), final_value_data.state__2, CX_TYPE, final_day_7.U_max_f)
      gerundet.function_runden(final_day_7.U_max_f, final_day_7.U_max_gerundet_f, 1)

      ' Nothing in this function compares number_of_days with the table count. With fewer than
      ' seven days, the later day tables still read and convert whatever the remaining slots hold.
      ' With 0 days, table 1 reads slot 0 and table 7 reads slot 1.
      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hin((act_day + 1) Mod 7), row_common.fullcur, final_day_7.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hout((act_day + 1) Mod 7), row_common.fullcur, final_day_7.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxload((act_day + 1) Mod 7), row_common.fullcur, final_day_7.Imaxload_f)
      gerundet.function_runden(final_day_7.Imaxload_f, final_day_7.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_A_Hover((act_day + 1) Mod 7), row_common.fullcur, final_day_7.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_day_Imaxmodul((act_day + 1) Mod 7), row_common.fullcur, final_day_7.Imaxmodul_f)
      gerundet.function_runden(final_day_7.Imaxmodul_f, final_day_7.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_day_soc((act_day + 1) Mod 7), row_day_state_averange((act_day + 1) Mod 7), final_day_7.soc_morning_f, final_day_7.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_day_state_averange((act_day + 1) Mod 7), final_day_7.load_switch_off_f, final_day_7.fullload_f, final_day_7.modul_overcurrent_f, final_day_7.overcurrent_f, final_day_7.overvoltage_f, final_day_7.overtemp_modul_f, final_day_7.overtemp_load_f)

      '''''''' Funktionen von dataloggervariables3_wochenverlauf.vb als variable Deklarieren

      '' Nummer der errechneten Woche (Week 1) 

      Dim act_week As Integer = (final_common.number_of_days_f - final_common.number_of_days_f Mod 7) / 7 Mod 4


      '' Wochenwerte 

      Dim row_week_U_min(0 To 3) As Integer

      ' The week arrays follow the day pattern with four slots, 0 To 3, one per week record. That
      ' matches the range of act_week for a day count of zero or more.
      Dim row_week_U_max(0 To 3) As Integer

      Dim row_week_A_Hin(0 To 3) As Integer

      Dim row_week_A_Hout(0 To 3) As Integer

      Dim row_week_Imaxload(0 To 3) As Integer

      Dim row_week_A_Hover(0 To 3) As Integer

      Dim row_week_Imaxmodul(0 To 3) As Integer

      Dim row_week_soc(0 To 3) As Integer

      ' The week arrays use the same layout with four slots: slot 0 holds row_week_4, so a slot
      ' number is a week number Mod 4. act_week, computed above, is the number of completed weeks
      ' Mod 4 and selects week table 1. Tables 2 to 4 read (act_week + 3), (act_week + 2) and
      ' (act_week + 1) Mod 4, walking backwards. Example: with 10 days, (10 - 3) / 7 = 1, so
      ' tables 1 to 4 read row_week_1, row_week_4, row_week_3 and row_week_2. With 30 days, 28 / 7
      ' = 4 and 4 Mod 4 = 0, so table 1 reads row_week_4.
      row_week_U_min(1) = row_week_1.U_min
      row_week_U_min(2) = row_week_2.U_min
      row_week_U_min(3) = row_week_3.U_min
      ' Worked example for this slot: 28 days is 4 completed weeks and 4 Mod 4 = 0, so week table
      ' 1 reads row_week_4 here. 35 days is 5 weeks, act_week 1, and week table 1 moves to
      ' row_week_1. The week slot changes only every seven days.
      row_week_U_min(0) = row_week_4.U_min

      row_week_U_max(1) = row_week_1.U_max
      row_week_U_max(2) = row_week_2.U_max
      row_week_U_max(3) = row_week_3.U_max
      row_week_U_max(0) = row_week_4.U_max

      row_week_A_Hin(1) = row_week_1.A_Hin
      row_week_A_Hin(2) = row_week_2.A_Hin
      row_week_A_Hin(3) = row_week_3.A_Hin
      row_week_A_Hin(0) = row_week_4.A_Hin

      row_week_A_Hout(1) = row_week_1.A_Hout
      row_week_A_Hout(2) = row_week_2.A_Hout
      row_week_A_Hout(3) = row_week_3.A_Hout
      row_week_A_Hout(0) = row_week_4.A_Hout

      row_week_Imaxload(1) = row_week_1.Imaxload
      row_week_Imaxload(2) = row_week_2.Imaxload
      row_week_Imaxload(3) = row_week_3.Imaxload
      row_week_Imaxload(0) = row_week_4.Imaxload

      row_week_A_Hover(1) = row_week_1.A_Hover
      row_week_A_Hover(2) = row_week_2.A_Hover
      row_week_A_Hover(3) = row_week_3.A_Hover
      row_week_A_Hover(0) = row_week_4.A_Hover

      row_week_Imaxmodul(1) = row_week_1.Imaxmodul
      row_week_Imaxmodul(2) = row_week_2.Imaxmodul
      row_week_Imaxmodul(3) = row_week_3.Imaxmodul
      row_week_Imaxmodul(0) = row_week_4.Imaxmodul

      row_week_soc(1) = row_week_1.Soc
      row_week_soc(2) = row_week_2.Soc
      row_week_soc(3) = row_week_3.Soc
      row_week_soc(0) = row_week_4.Soc

      ' This array is declared after the other week arrays, but it must still be filled before
      ' week table 1, which reads it at act_week for both the SoC split and the flag decode.
      Dim row_week_state_averange(0 To 3) As Integer

      row_week_state_averange(1) = row_week_1.state_averange
      row_week_state_averange(2) = row_week_2.state_averange
      row_week_state_averange(3) = row_week_3.state_averange
      row_week_state_averange(0) = row_week_4.state_averange


      '' --- Wochentabelle 1 --- 

      datalogger_functions.voltage_data_calculation(row_week_U_min(act_week), final_value_data.state__2, CX_TYPE, final_week_1.U_min_f)
      gerundet.function_runden(final_week_1.U_min_f, final_week_1.U_min_gerundet_f, 1)

      ' Week table 1, including its U_min call above, reads act_week directly, as day table 1
      ' reads act_day, because act_week is already reduced Mod 4. Example: 49 days is 7 completed
      ' weeks, 7 Mod 4 = 3, so this table reads row_week_3.
      datalogger_functions.voltage_data_calculation(row_week_U_max(act_week), final_value_data.state__2, CX_TYPE, final_week_1.U_max_f)
      gerundet.function_runden(final_week_1.U_max_f, final_week_1.U_max_gerundet_f, 1)

      ' Week and month amp-hour and current values go through the same two conversions as the day
      ' values, with the same neuer_Regler, type and fullcur arguments. Only the raw value and its
      ' slot differ.
      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hin(act_week), row_common.fullcur, final_week_1.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hout(act_week), row_common.fullcur, final_week_1.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_Imaxload(act_week), row_common.fullcur, final_week_1.Imaxload_f)
      gerundet.function_runden(final_week_1.Imaxload_f, final_week_1.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hover(act_week), row_common.fullcur, final_week_1.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_Imaxmodul(act_week), row_common.fullcur, final_week_1.Imaxmodul_f)
      gerundet.function_runden(final_week_1.Imaxmodul_f, final_week_1.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_week_soc(act_week), row_week_state_averange(act_week), final_week_1.soc_morning_f, final_week_1.soc_evening_f)

      ' The seven flags of each week table are decoded from that week record's own state_averange.
      ' The voltages of the same table use the shared final_value_data.state__2 instead.
      datalogger_functions.state_averange_data_calculation(row_week_state_averange(act_week), final_week_1.load_switch_off_f, final_week_1.fullload_f, final_week_1.modul_overcurrent_f, final_week_1.overcurrent_f, final_week_1.overvoltage_f, final_week_1.overtemp_modul_f, final_week_1.overtemp_load_f)

      '' --- Wochentabelle 2 --- 

      datalogger_functions.voltage_data_calculation(row_week_U_min((act_week + 3) Mod 4), final_value_data.state__2, CX_TYPE, final_week_2.U_min_f)
      gerundet.function_runden(final_week_2.U_min_f, final_week_2.U_min_gerundet_f, 1)

      ' Week table 2, including its U_min call above, uses (act_week + 3) Mod 4, one week back.
      ' Example: 0 to 6 days gives act_week 0 and slot 3, row_week_3. 14 days gives act_week 2, 5
      ' Mod 4 = 1, row_week_1.
      datalogger_functions.voltage_data_calculation(row_week_U_max((act_week + 3) Mod 4), final_value_data.state__2, CX_TYPE, final_week_2.U_max_f)
      gerundet.function_runden(final_week_2.U_max_f, final_week_2.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hin((act_week + 3) Mod 4), row_common.fullcur, final_week_2.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hout((act_week + 3) Mod 4), row_common.fullcur, final_week_2.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_Imaxload((act_week + 3) Mod 4), row_common.fullcur, final_week_2.Imaxload_f)
      gerundet.function_runden(final_week_2.Imaxload_f, final_week_2.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hover((act_week + 3) Mod 4), row_common.fullcur, final_week_2.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_Imaxmodul((act_week + 3) Mod 4), row_common.fullcur, final_week_2.Imaxmodul_f)
      gerundet.function_runden(final_week_2.Imaxmodul_f, final_week_2.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_week_soc((act_week + 3) Mod 4), row_week_state_averange((act_week + 3) Mod 4), final_week_2.soc_morning_f, final_week_2.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_week_state_averange((act_week + 3) Mod 4), final_week_2.load_switch_off_f, final_week_2.fullload_f, final_week_2.modul_overcurrent_f, final_week_2.overcurrent_f, final_week_2.overvoltage_f, final_week_2.overtemp_modul_f, final_week_2.overtemp_load_f)

      '' --- Wochentabelle 3 --- 

      datalogger_functions.voltage_data_calculation(row_week_U_min((act_week + 2) Mod 4), final_value_data.state__2, CX_TYPE, final_week_3.U_min_f)
      gerundet.function_runden(final_week_3.U_min_f, final_week_3.U_min_gerundet_f, 1)

      ' Week table 3, including its U_min call above, uses (act_week + 2) Mod 4, two weeks back.
      ' Example: 14 days gives act_week 2, 4 Mod 4 = 0, row_week_4. 21 days gives act_week 3, 5
      ' Mod 4 = 1, row_week_1.
      datalogger_functions.voltage_data_calculation(row_week_U_max((act_week + 2) Mod 4), final_value_data.state__2, CX_TYPE, final_week_3.U_max_f)
      gerundet.function_runden(final_week_3.U_max_f, final_week_3.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hin((act_week + 2) Mod 4), row_common.fullcur, final_week_3.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hout((act_week + 2) Mod 4), row_common.fullcur, final_week_3.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_Imaxload((act_week + 2) Mod 4), row_common.fullcur, final_week_3.Imaxload_f)
      gerundet.function_runden(final_week_3.Imaxload_f, final_week_3.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hover((act_week + 2) Mod 4), row_common.fullcur, final_week_3.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_Imaxmodul((act_week + 2) Mod 4), row_common.fullcur, final_week_3.Imaxmodul_f)
      gerundet.function_runden(final_week_3.Imaxmodul_f, final_week_3.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_week_soc((act_week + 2) Mod 4), row_week_state_averange((act_week + 2) Mod 4), final_week_3.soc_morning_f, final_week_3.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_week_state_averange((act_week + 2) Mod 4), final_week_3.load_switch_off_f, final_week_3.fullload_f, final_week_3.modul_overcurrent_f, final_week_3.overcurrent_f, final_week_3.overvoltage_f, final_week_3.overtemp_modul_f, final_week_3.overtemp_load_f)

      '' --- Wochentabelle 4 --- 

      datalogger_functions.voltage_data_calculation(row_week_U_min((act_week + 1) Mod 4), final_value_data.state__2, CX_TYPE, final_week_4.U_min_f)
      gerundet.function_runden(final_week_4.U_min_f, final_week_4.U_min_gerundet_f, 1)

      ' Week table 4, including its U_min call above, uses (act_week + 1) Mod 4, three weeks back.
      ' That is the slot week table 1 moves to after seven more days. Example: 21 days gives
      ' act_week 3 and slot 0 here. At 28 days act_week is 0, and week table 1 reads slot 0.
      datalogger_functions.voltage_data_calculation(row_week_U_max((act_week + 1) Mod 4), final_value_data.state__2, CX_TYPE, final_week_4.U_max_f)
      gerundet.function_runden(final_week_4.U_max_f, final_week_4.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hin((act_week + 1) Mod 4), row_common.fullcur, final_week_4.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hout((act_week + 1) Mod 4), row_common.fullcur, final_week_4.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_Imaxload((act_week + 1) Mod 4), row_common.fullcur, final_week_4.Imaxload_f)
      gerundet.function_runden(final_week_4.Imaxload_f, final_week_4.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_A_Hover((act_week + 1) Mod 4), row_common.fullcur, final_week_4.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_week_Imaxmodul((act_week + 1) Mod 4), row_common.fullcur, final_week_4.Imaxmodul_f)
      gerundet.function_runden(final_week_4.Imaxmodul_f, final_week_4.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_week_soc((act_week + 1) Mod 4), row_week_state_averange((act_week + 1) Mod 4), final_week_4.soc_morning_f, final_week_4.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_week_state_averange((act_week + 1) Mod 4), final_week_4.load_switch_off_f, final_week_4.fullload_f, final_week_4.modul_overcurrent_f, final_week_4.overcurrent_f, final_week_4.overvoltage_f, final_week_4.overtemp_modul_f, final_week_4.overtemp_load_f)

      '' Funktion für Monatswerte (aus Binärdaten)

      Dim number_of_weeks As Integer = (final_common.number_of_days_f - final_common.number_of_days_f Mod 7) / 7

      ' Mod binds tighter than the minus. The numerator is therefore the day count rounded down to
      ' a multiple of 7, and the "/" division is exact even though it yields a Double that is then
      ' converted to Integer. number_of_weeks is the count of completed weeks, and act_week above
      ' is that count Mod 4. Example: 200 days gives 200 Mod 7 = 4, (200 - 4) / 7 = 28 weeks, and
      ' 28 Mod 4 = 0.
      ' A month slot here is a block of four completed weeks, that is 28 days. The slot moves
      ' every 28 days and wraps after 12 blocks, which is 336 days. Subtracting act_week first
      ' makes the division by 4 exact. Example: 200 days gives 28 weeks, and (28 - 0) / 4 = 7, 7
      ' Mod 12 = 7, so month table 1 reads row_month_7. With 10 days, (1 - 1) / 4 = 0, which is
      ' slot 0 and holds row_month_12.
      Dim act_month As Integer = (number_of_weeks - act_week) / 4 Mod 12

      ' act_week and act_month both come from number_of_weeks, so act_month changes only when
      ' act_week wraps from 3 to 0. Month table 1 therefore moves every 28 days, on the same day
      ' that week table 1 moves back to slot 0. For a day count of zero or more, act_month stays
      ' within these twelve slots, 0 To 11.
      Dim row_month_U_min(0 To 11) As Integer

      Dim row_month_U_max(0 To 11) As Integer

      Dim row_month_A_Hin(0 To 11) As Integer

      Dim row_month_A_Hout(0 To 11) As Integer

      Dim row_month_Imaxload(0 To 11) As Integer

      Dim row_month_A_Hover(0 To 11) As Integer

      Dim row_month_Imaxmodul(0 To 11) As Integer

      Dim row_month_soc(0 To 11) As Integer

      Dim row_month_state_averange(0 To 11) As Integer

      ' Slot 0 holds row_month_12, so a slot number is a month number Mod 12. Table 1 reads slot
      ' act_month. Tables 2 to 12 each step back one slot, using (act_month + 11) down to
      ' (act_month + 1) Mod 12. Example: with act_month 7, table 1 reads row_month_7, table 8
      ' reads slot 0 (row_month_12) and table 12 reads row_month_8.
      row_month_U_min(1) = row_month_1.U_min
      row_month_U_min(2) = row_month_2.U_min
      row_month_U_min(3) = row_month_3.U_min
      row_month_U_min(4) = row_month_4.U_min
      row_month_U_min(5) = row_month_5.U_min
      row_month_U_min(6) = row_month_6.U_min
      row_month_U_min(7) = row_month_7.U_min
      row_month_U_min(8) = row_month_8.U_min
      row_month_U_min(9) = row_month_9.U_min
      row_month_U_min(10) = row_month_10.U_min
      row_month_U_min(11) = row_month_11.U_min
      ' Worked example for this slot: 336 days is 48 weeks, act_week 0, 48 / 4 = 12 and 12 Mod 12
      ' = 0, so month table 1 reads row_month_12 here. 364 days is 52 weeks, 13 Mod 12 = 1, and
      ' month table 1 moves to row_month_1.
      row_month_U_min(0) = row_month_12.U_min

      row_month_U_max(1) = row_month_1.U_max
      row_month_U_max(2) = row_month_2.U_max
      row_month_U_max(3) = row_month_3.U_max
      row_month_U_max(4) = row_month_4.U_max
      row_month_U_max(5) = row_month_5.U_max
      row_month_U_max(6) = row_month_6.U_max
      row_month_U_max(7) = row_month_7.U_max
      row_month_U_max(8) = row_month_8.U_max
      row_month_U_max(9) = row_month_9.U_max
      row_month_U_max(10) = row_month_10.U_max
      row_month_U_max(11) = row_month_11.U_max
      row_month_U_max(0) = row_month_12.U_max

      row_month_A_Hin(1) = row_month_1.A_Hin
      row_month_A_Hin(2) = row_month_2.A_Hin
      row_month_A_Hin(3) = row_month_3.A_Hin
      row_month_A_Hin(4) = row_month_4.A_Hin
      row_month_A_Hin(5) = row_month_5.A_Hin
      row_month_A_Hin(6) = row_month_6.A_Hin
      row_month_A_Hin(7) = row_month_7.A_Hin
      row_month_A_Hin(8) = row_month_8.A_Hin
      row_month_A_Hin(9) = row_month_9.A_Hin
      row_month_A_Hin(10) = row_month_10.A_Hin
      row_month_A_Hin(11) = row_month_11.A_Hin
      row_month_A_Hin(0) = row_month_12.A_Hin

      row_month_A_Hout(1) = row_month_1.A_Hout
      row_month_A_Hout(2) = row_month_2.A_Hout
      row_month_A_Hout(3) = row_month_3.A_Hout
      row_month_A_Hout(4) = row_month_4.A_Hout
      row_month_A_Hout(5) = row_month_5.A_Hout
      row_month_A_Hout(6) = row_month_6.A_Hout
      row_month_A_Hout(7) = row_month_7.A_Hout
      row_month_A_Hout(8) = row_month_8.A_Hout
      row_month_A_Hout(9) = row_month_9.A_Hout
      row_month_A_Hout(10) = row_month_10.A_Hout
      row_month_A_Hout(11) = row_month_11.A_Hout
      row_month_A_Hout(0) = row_month_12.A_Hout

      row_month_Imaxload(1) = row_month_1.Imaxload
      row_month_Imaxload(2) = row_month_2.Imaxload
      row_month_Imaxload(3) = row_month_3.Imaxload
      row_month_Imaxload(4) = row_month_4.Imaxload
      row_month_Imaxload(5) = row_month_5.Imaxload
      row_month_Imaxload(6) = row_month_6.Imaxload
      row_month_Imaxload(7) = row_month_7.Imaxload
      row_month_Imaxload(8) = row_month_8.Imaxload
      row_month_Imaxload(9) = row_month_9.Imaxload
      row_month_Imaxload(10) = row_month_10.Imaxload
      row_month_Imaxload(11) = row_month_11.Imaxload
      row_month_Imaxload(0) = row_month_12.Imaxload

      row_month_A_Hover(1) = row_month_1.A_Hover
      row_month_A_Hover(2) = row_month_2.A_Hover
      row_month_A_Hover(3) = row_month_3.A_Hover
      row_month_A_Hover(4) = row_month_4.A_Hover
      row_month_A_Hover(5) = row_month_5.A_Hover
      row_month_A_Hover(6) = row_month_6.A_Hover
      row_month_A_Hover(7) = row_month_7.A_Hover
      row_month_A_Hover(8) = row_month_8.A_Hover
      row_month_A_Hover(9) = row_month_9.A_Hover
      row_month_A_Hover(10) = row_month_10.A_Hover
      row_month_A_Hover(11) = row_month_11.A_Hover
      row_month_A_Hover(0) = row_month_12.A_Hover

      row_month_Imaxmodul(1) = row_month_1.Imaxmodul
      row_month_Imaxmodul(2) = row_month_2.Imaxmodul
      row_month_Imaxmodul(3) = row_month_3.Imaxmodul
      row_month_Imaxmodul(4) = row_month_4.Imaxmodul
      row_month_Imaxmodul(5) = row_month_5.Imaxmodul
      row_month_Imaxmodul(6) = row_month_6.Imaxmodul
      row_month_Imaxmodul(7) = row_month_7.Imaxmodul
      row_month_Imaxmodul(8) = row_month_8.Imaxmodul
      row_month_Imaxmodul(9) = row_month_9.Imaxmodul
      row_month_Imaxmodul(10) = row_month_10.Imaxmodul
      row_month_Imaxmodul(11) = row_month_11.Imaxmodul
      row_month_Imaxmodul(0) = row_month_12.Imaxmodul

      row_month_soc(1) = row_month_1.Soc
      row_month_soc(2) = row_month_2.Soc
      row_month_soc(3) = row_month_3.Soc
      row_month_soc(4) = row_month_4.Soc
      row_month_soc(5) = row_month_5.Soc
      row_month_soc(6) = row_month_6.Soc
      row_month_soc(7) = row_month_7.Soc
      row_month_soc(8) = row_month_8.Soc
      row_month_soc(9) = row_month_9.Soc
      row_month_soc(10) = row_month_10.Soc
      row_month_soc(11) = row_month_11.Soc
      row_month_soc(0) = row_month_12.Soc

      row_month_state_averange(1) = row_month_1.state_averange
      row_month_state_averange(2) = row_month_2.state_averange
      row_month_state_averange(3) = row_month_3.state_averange
      row_month_state_averange(4) = row_month_4.state_averange
      row_month_state_averange(5) = row_month_5.state_averange
      row_month_state_averange(6) = row_month_6.state_averange
      row_month_state_averange(7) = row_month_7.state_averange
      row_month_state_averange(8) = row_month_8.state_averange
      row_month_state_averange(9) = row_month_9.state_averange
      row_month_state_averange(10) = row_month_10.state_averange
      row_month_state_averange(11) = row_month_11.state_averange
      row_month_state_averange(0) = row_month_12.state_averange

      '' --- Monatstabelle 1 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min(act_month), final_value_data.state__2, CX_TYPE, final_month_1.U_min_f)
      gerundet.function_runden(final_month_1.U_min_f, final_month_1.U_min_gerundet_f, 1)

      ' Month table k reads (act_month + 13 - k) Mod 12. Table 1, including its U_min call above,
      ' needs no addition, and tables 2 to 12 add 11 down to 1. The addition stands for
      ' subtracting k - 1 while keeping the index at zero or above.
      datalogger_functions.voltage_data_calculation(row_month_U_max(act_month), final_value_data.state__2, CX_TYPE, final_month_1.U_max_f)
      gerundet.function_runden(final_month_1.U_max_f, final_month_1.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin(act_month), row_common.fullcur, final_month_1.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout(act_month), row_common.fullcur, final_month_1.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload(act_month), row_common.fullcur, final_month_1.Imaxload_f)
      gerundet.function_runden(final_month_1.Imaxload_f, final_month_1.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover(act_month), row_common.fullcur, final_month_1.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul(act_month), row_common.fullcur, final_month_1.Imaxmodul_f)
      gerundet.function_runden(final_month_1.Imaxmodul_f, final_month_1.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc(act_month), row_month_state_averange(act_month), final_month_1.soc_morning_f, final_month_1.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_month_state_averange(act_month), final_month_1.load_switch_off_f, final_month_1.fullload_f, final_month_1.modul_overcurrent_f, final_month_1.overcurrent_f, final_month_1.overvoltage_f, final_month_1.overtemp_modul_f, final_month_1.overtemp_load_f)

      '' --- Monatstabelle 2 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min((act_month + 11) Mod 12), final_value_data.state__2, CX_TYPE, final_month_2.U_min_f)
      gerundet.function_runden(final_month_2.U_min_f, final_month_2.U_min_gerundet_f, 1)

      ' Month table 2, including its U_min call above, uses (act_month + 11) Mod 12, one block
      ' back. Example: 0 to 27 days gives act_month 0 and slot 11, row_month_11. 140 to 167 days
      ' gives act_month 5, 16 Mod 12 = 4, row_month_4.
      datalogger_functions.voltage_data_calculation(row_month_U_max((act_month + 11) Mod 12), final_value_data.state__2, CX_TYPE, final_month_2.U_max_f)
      gerundet.function_runden(final_month_2.U_max_f, final_month_2.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin((act_month + 11) Mod 12), row_common.fullcur, final_month_2.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout((act_month + 11) Mod 12), row_common.fullcur, final_month_2.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload((act_month + 11) Mod 12), row_common.fullcur, final_month_2.Imaxload_f)
      gerundet.function_runden(final_month_2.Imaxload_f, final_month_2.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover((act_month + 11) Mod 12), row_common.fullcur, final_month_2.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul((act_month + 11) Mod 12), row_common.fullcur, final_month_2.Imaxmodul_f)
      gerundet.function_runden(final_month_2.Imaxmodul_f, final_month_2.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc((act_month + 11) Mod 12), row_month_state_averange((act_month + 11) Mod 12), final_month_2.soc_morning_f, final_month_2.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_month_state_averange((act_month + 11) Mod 12), final_month_2.load_switch_off_f, final_month_2.fullload_f, final_month_2.modul_overcurrent_f, final_month_2.overcurrent_f, final_month_2.overvoltage_f, final_month_2.overtemp_modul_f, final_month_2.overtemp_load_f)

      '' --- Monatstabelle 3 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min((act_month + 10) Mod 12), final_value_data.state__2, CX_TYPE, final_month_3.U_min_f)
      gerundet.function_runden(final_month_3.U_min_f, final_month_3.U_min_gerundet_f, 1)

      ' Month table 3, including its U_min call above, uses (act_month + 10) Mod 12, two blocks
      ' back. Example: act_month 2, reached at 56 days, gives 12 Mod 12 = 0, row_month_12.
      ' act_month 9 gives 19 Mod 12 = 7, row_month_7.
      datalogger_functions.voltage_data_calculation(row_month_U_max((act_month + 10) Mod 12), final_value_data.state__2, CX_TYPE, final_month_3.U_max_f)
      gerundet.function_runden(final_month_3.U_max_f, final_month_3.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin((act_month + 10) Mod 12), row_common.fullcur, final_month_3.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout((act_month + 10) Mod 12), row_common.fullcur, final_month_3.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload((act_month + 10) Mod 12), row_common.fullcur, final_month_3.Imaxload_f)
      gerundet.function_runden(final_month_3.Imaxload_f, final_month_3.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover((act_month + 10) Mod 12), row_common.fullcur, final_month_3.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul((act_month + 10) Mod 12), row_common.fullcur, final_month_3.Imaxmodul_f)
      gerundet.function_runden(final_month_3.Imaxmodul_f, final_month_3.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc((act_month + 10) Mod 12), row_month_state_averange((act_month + 10) Mod 12), final_month_3.soc_morning_f, final_month_3.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_month_state_averange((act_month + 10) Mod 12), final_month_3.load_switch_off_f, final_month_3.fullload_f, final_month_3.modul_overcurrent_f, final_month_3.overcurrent_f, final_month_3.overvoltage_f, final_month_3.overtemp_modul_f, final_month_3.overtemp_load_f)

      '' --- Monatstabelle 4 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min((act_month + 9) Mod 12), final_value_data.state__2, CX_TYPE, final_month_4.U_min_f)
      gerundet.function_runden(final_month_4.U_min_f, final_month_4.U_min_gerundet_f, 1)

      ' Month table 4, including its U_min call above, uses (act_month + 9) Mod 12, three blocks
      ' back. Example: act_month 3 gives slot 0, row_month_12. act_month 1 gives slot 10,
      ' row_month_10.
      datalogger_functions.voltage_data_calculation(row_month_U_max((act_month + 9) Mod 12), final_value_data.state__2, CX_TYPE, final_month_4.U_max_f)
      gerundet.function_runden(final_month_4.U_max_f, final_month_4.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin((act_month + 9) Mod 12), row_common.fullcur, final_month_4.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout((act_month + 9) Mod 12), row_common.fullcur, final_month_4.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload((act_month + 9) Mod 12), row_common.fullcur, final_month_4.Imaxload_f)
      gerundet.function_runden(final_month_4.Imaxload_f, final_month_4.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover((act_month + 9) Mod 12), row_common.fullcur, final_month_4.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul((act_month + 9) Mod 12), row_common.fullcur, final_month_4.Imaxmodul_f)
      gerundet.function_runden(final_month_4.Imaxmodul_f, final_month_4.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc((act_month + 9) Mod 12), row_month_state_averange((act_month + 9) Mod 12), final_month_4.soc_morning_f, final_month_4.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_month_state_averange((act_month + 9) Mod 12), final_month_4.load_switch_off_f, final_month_4.fullload_f, final_month_4.modul_overcurrent_f, final_month_4.overcurrent_f, final_month_4.overvoltage_f, final_month_4.overtemp_modul_f, final_month_4.overtemp_load_f)

      '' --- Monatstabelle 5 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min((act_month + 8) Mod 12), final_value_data.state__2, CX_TYPE, final_month_5.U_min_f)
      gerundet.function_runden(final_month_5.U_min_f, final_month_5.U_min_gerundet_f, 1)

      ' Month table 5, including its U_min call above, uses (act_month + 8) Mod 12, four blocks
      ' back. Example: act_month 4 gives slot 0. act_month 7, as with 200 days, gives 15 Mod 12 =
      ' 3, row_month_3.
      datalogger_functions.voltage_data_calculation(row_month_U_max((act_month + 8) Mod 12), final_value_data.state__2, CX_TYPE, final_month_5.U_max_f)
      gerundet.function_runden(final_month_5.U_max_f, final_month_5.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin((act_month + 8) Mod 12), row_common.fullcur, final_month_5.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout((act_month + 8) Mod 12), row_common.fullcur, final_month_5.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload((act_month + 8) Mod 12), row_common.fullcur, final_month_5.Imaxload_f)
      gerundet.function_runden(final_month_5.Imaxload_f, final_month_5.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover((act_month + 8) Mod 12), row_common.fullcur, final_month_5.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul((act_month + 8) Mod 12), row_common.fullcur, final_month_5.Imaxmodul_f)
      gerundet.function_runden(final_month_5.Imaxmodul_f, final_month_5.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc((act_month + 8) Mod 12), row_month_state_averange((act_month + 8) Mod 12), final_month_5.soc_morning_f, final_month_5.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_month_state_averange((act_month + 8) Mod 12), final_month_5.load_switch_off_f, final_month_5.fullload_f, final_month_5.modul_overcurrent_f, final_month_5.overcurrent_f, final_month_5.overvoltage_f, final_month_5.overtemp_modul_f, final_month_5.overtemp_load_f)

      '' --- Monatstabelle 6 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min((act_month + 7) Mod 12), final_value_data.state__2, CX_TYPE, final_month_6.U_min_f)
      gerundet.function_runden(final_month_6.U_min_f, final_month_6.U_min_gerundet_f, 1)

      ' Month table 6, including its U_min call above, uses (act_month + 7) Mod 12, five blocks
      ' back. Example: act_month 5 gives slot 0. act_month 11 gives 18 Mod 12 = 6, row_month_6.
      datalogger_functions.voltage_data_calculation(row_month_U_max((act_month + 7) Mod 12), final_value_data.state__2, CX_TYPE, final_month_6.U_max_f)
      gerundet.function_runden(final_month_6.U_max_f, final_month_6.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin((act_month + 7) Mod 12), row_common.fullcur, final_month_6.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout((act_month + 7) Mod 12), row_common.fullcur, final_month_6.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload((act_month + 7) Mod 12), row_common.fullcur, final_month_6.Imaxload_f)
      gerundet.function_runden(final_month_6.Imaxload_f, final_month_6.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover((act_month + 7) Mod 12), row_common.fullcur, final_month_6.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul((act_month + 7) Mod 12), row_common.fullcur, final_month_6.Imaxmodul_f)
      gerundet.function_runden(final_month_6.Imaxmodul_f, final_month_6.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc((act_month + 7) Mod 12), row_month_state_averange((act_month + 7) Mod 12), final_month_6.soc_morning_f, final_month_6.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_month_state_averange((act_month + 7) Mod 12), final_month_6.load_switch_off_f, final_month_6.fullload_f, final_month_6.modul_overcurrent_f, final_month_6.overcurrent_f, final_month_6.overvoltage_f, final_month_6.overtemp_modul_f, final_month_6.overtemp_load_f)

      '' --- Monatstabelle 7 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min((act_month + 6) Mod 12), final_value_data.state__2, CX_TYPE, final_month_7.U_min_f)
      gerundet.function_runden(final_month_7.U_min_f, final_month_7.U_min_gerundet_f, 1)

      ' Month table 7, including its U_min call above, uses (act_month + 6) Mod 12, six blocks
      ' back, the slot opposite act_month in the ring. Example: act_month 6 gives slot 0,
      ' row_month_12. act_month 2 gives slot 8, row_month_8.
      datalogger_functions.voltage_data_calculation(row_month_U_max((act_month + 6) Mod 12), final_value_data.state__2, CX_TYPE, final_month_7.U_max_f)
      gerundet.function_runden(final_month_7.U_max_f, final_month_7.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin((act_month + 6) Mod 12), row_common.fullcur, final_month_7.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout((act_month + 6) Mod 12), row_common.fullcur, final_month_7.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload((act_month + 6) Mod 12), row_common.fullcur, final_month_7.Imaxload_f)
      gerundet.function_runden(final_month_7.Imaxload_f, final_month_7.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover((act_month + 6) Mod 12), row_common.fullcur, final_month_7.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul((act_month + 6) Mod 12), row_common.fullcur, final_month_7.Imaxmodul_f)
      gerundet.function_runden(final_month_7.Imaxmodul_f, final_month_7.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc((act_month + 6) Mod 12), row_month_state_averange((act_month + 6) Mod 12), final_month_7.soc_morning_f, final_month_7.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_month_state_averange((act_month + 6) Mod 12), final_month_7.load_switch_off_f, final_month_7.fullload_f, final_month_7.modul_overcurrent_f, final_month_7.overcurrent_f, final_month_7.overvoltage_f, final_month_7.overtemp_modul_f, final_month_7.overtemp_load_f)

      '' --- Monatstabelle 8 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min((act_month + 5) Mod 12), final_value_data.state__2, CX_TYPE, final_month_8.U_min_f)
      gerundet.function_runden(final_month_8.U_min_f, final_month_8.U_min_gerundet_f, 1)

      ' Month table 8, including its U_min call above, uses (act_month + 5) Mod 12, seven blocks
      ' back. Example: act_month 0 gives slot 5, row_month_5. act_month 10 gives 15 Mod 12 = 3,
      ' row_month_3.
      datalogger_functions.voltage_data_calculation(row_month_U_max((act_month + 5) Mod 12), final_value_data.state__2, CX_TYPE, final_month_8.U_max_f)
      gerundet.function_runden(final_month_8.U_max_f, final_month_8.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin((act_month + 5) Mod 12), row_common.fullcur, final_month_8.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout((act_month + 5) Mod 12), row_common.fullcur, final_month_8.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload((act_month + 5) Mod 12), row_common.fullcur, final_month_8.Imaxload_f)
      gerundet.function_runden(final_month_8.Imaxload_f, final_month_8.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover((act_month + 5) Mod 12), row_common.fullcur, final_month_8.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul((act_month + 5) Mod 12), row_common.fullcur, final_month_8.Imaxmodul_f)
      gerundet.function_runden(final_month_8.Imaxmodul_f, final_month_8.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc((act_month + 5) Mod 12), row_month_state_averange((act_month + 5) Mod 12), final_month_8.soc_morning_f, final_month_8.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_month_state_averange((act_month + 5) Mod 12), final_month_8.load_switch_off_f, final_month_8.fullload_f, final_month_8.modul_overcurrent_f, final_month_8.overcurrent_f, final_month_8.overvoltage_f, final_month_8.overtemp_modul_f, final_month_8.overtemp_load_f)

      '' --- Monatstabelle 9 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min((act_month + 4) Mod 12), final_value_data.state__2, CX_TYPE, final_month_9.U_min_f)
      gerundet.function_runden(final_month_9.U_min_f, final_month_9.U_min_gerundet_f, 1)

      ' Month table 9, including its U_min call above, uses (act_month + 4) Mod 12, eight blocks
      ' back. Example: act_month 8 gives slot 0. act_month 1 gives slot 5, row_month_5.
      datalogger_functions.voltage_data_calculation(row_month_U_max((act_month + 4) Mod 12), final_value_data.state__2, CX_TYPE, final_month_9.U_max_f)
      gerundet.function_runden(final_month_9.U_max_f, final_month_9.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin((act_month + 4) Mod 12), row_common.fullcur, final_month_9.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout((act_month + 4) Mod 12), row_common.fullcur, final_month_9.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload((act_month + 4) Mod 12), row_common.fullcur, final_month_9.Imaxload_f)
      gerundet.function_runden(final_month_9.Imaxload_f, final_month_9.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover((act_month + 4) Mod 12), row_common.fullcur, final_month_9.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul((act_month + 4) Mod 12), row_common.fullcur, final_month_9.Imaxmodul_f)
      gerundet.function_runden(final_month_9.Imaxmodul_f, final_month_9.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc((act_month + 4) Mod 12), row_month_state_averange((act_month + 4) Mod 12), final_month_9.soc_morning_f, final_month_9.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_month_state_averange((act_month + 4) Mod 12), final_month_9.load_switch_off_f, final_month_9.fullload_f, final_month_9.modul_overcurrent_f, final_month_9.overcurrent_f, final_month_9.overvoltage_f, final_month_9.overtemp_modul_f, final_month_9.overtemp_load_f)

      '' --- Monatstabelle 10 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min((act_month + 3) Mod 12), final_value_data.state__2, CX_TYPE, final_month_10.U_min_f)
      gerundet.function_runden(final_month_10.U_min_f, final_month_10.U_min_gerundet_f, 1)

      ' Month table 10, including its U_min call above, uses (act_month + 3) Mod 12, nine blocks
      ' back. Example: act_month 9 gives slot 0. act_month 4 gives slot 7, row_month_7.
      datalogger_functions.voltage_data_calculation(row_month_U_max((act_month + 3) Mod 12), final_value_data.state__2, CX_TYPE, final_month_10.U_max_f)
      gerundet.function_runden(final_month_10.U_max_f, final_month_10.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin((act_month + 3) Mod 12), row_common.fullcur, final_month_10.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout((act_month + 3) Mod 12), row_common.fullcur, final_month_10.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload((act_month + 3) Mod 12), row_common.fullcur, final_month_10.Imaxload_f)
      gerundet.function_runden(final_month_10.Imaxload_f, final_month_10.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover((act_month + 3) Mod 12), row_common.fullcur, final_month_10.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul((act_month + 3) Mod 12), row_common.fullcur, final_month_10.Imaxmodul_f)
      gerundet.function_runden(final_month_10.Imaxmodul_f, final_month_10.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc((act_month + 3) Mod 12), row_month_state_averange((act_month + 3) Mod 12), final_month_10.soc_morning_f, final_month_10.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_month_state_averange((act_month + 3) Mod 12), final_month_10.load_switch_off_f, final_month_10.fullload_f, final_month_10.modul_overcurrent_f, final_month_10.overcurrent_f, final_month_10.overvoltage_f, final_month_10.overtemp_modul_f, final_month_10.overtemp_load_f)

      '' --- Monatstabelle 11 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min((act_month + 2) Mod 12), final_value_data.state__2, CX_TYPE, final_month_11.U_min_f)
      gerundet.function_runden(final_month_11.U_min_f, final_month_11.U_min_gerundet_f, 1)

      ' Month table 11, including its U_min call above, uses (act_month + 2) Mod 12, ten blocks
      ' back. Example: act_month 10 gives slot 0. act_month 6 gives slot 8, row_month_8.
      datalogger_functions.voltage_data_calculation(row_month_U_max((act_month + 2) Mod 12), final_value_data.state__2, CX_TYPE, final_month_11.U_max_f)
      gerundet.function_runden(final_month_11.U_max_f, final_month_11.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin((act_month + 2) Mod 12), row_common.fullcur, final_month_11.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout((act_month + 2) Mod 12), row_common.fullcur, final_month_11.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload((act_month + 2) Mod 12), row_common.fullcur, final_month_11.Imaxload_f)
      gerundet.function_runden(final_month_11.Imaxload_f, final_month_11.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover((act_month + 2) Mod 12), row_common.fullcur, final_month_11.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul((act_month + 2) Mod 12), row_common.fullcur, final_month_11.Imaxmodul_f)
      gerundet.function_runden(final_month_11.Imaxmodul_f, final_month_11.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc((act_month + 2) Mod 12), row_month_state_averange((act_month + 2) Mod 12), final_month_11.soc_morning_f, final_month_11.soc_evening_f)

      datalogger_functions.state_averange_data_calculation(row_month_state_averange((act_month + 2) Mod 12), final_month_11.load_switch_off_f, final_month_11.fullload_f, final_month_11.modul_overcurrent_f, final_month_11.overcurrent_f, final_month_11.overvoltage_f, final_month_11.overtemp_modul_f, final_month_11.overtemp_load_f)

      '' --- Monatstabelle 12 --- 

      datalogger_functions.voltage_data_calculation(row_month_U_min((act_month + 1) Mod 12), final_value_data.state__2, CX_TYPE, final_month_12.U_min_f)
      gerundet.function_runden(final_month_12.U_min_f, final_month_12.U_min_gerundet_f, 1)

      ' Month table 12, including its U_min call above, uses (act_month + 1) Mod 12, eleven blocks
      ' back. That is the slot month table 1 moves to 28 days later. Example: 0 to 27 days gives
      ' act_month 0 and slot 1 here, row_month_1. From 28 days on, act_month is 1 and month table
      ' 1 reads slot 1.
      datalogger_functions.voltage_data_calculation(row_month_U_max((act_month + 1) Mod 12), final_value_data.state__2, CX_TYPE, final_month_12.U_max_f)
      gerundet.function_runden(final_month_12.U_max_f, final_month_12.U_max_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hin((act_month + 1) Mod 12), row_common.fullcur, final_month_12.A_Hin_f)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hout((act_month + 1) Mod 12), row_common.fullcur, final_month_12.A_Hout_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxload((act_month + 1) Mod 12), row_common.fullcur, final_month_12.Imaxload_f)
      gerundet.function_runden(final_month_12.Imaxload_f, final_month_12.Imaxload_gerundet_f, 1)

      datalogger_functions.ampere_hours_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_A_Hover((act_month + 1) Mod 12), row_common.fullcur, final_month_12.A_Hover_f)

      datalogger_functions.currents_data_calculation(neuer_Regler, final_value_datalogger.typ_f, row_month_Imaxmodul((act_month + 1) Mod 12), row_common.fullcur, final_month_12.Imaxmodul_f)
      gerundet.function_runden(final_month_12.Imaxmodul_f, final_month_12.Imaxmodul_gerundet_f, 1)

      datalogger_functions.Soc_data_calculation(row_month_soc((act_month + 1) Mod 12), row_month_state_averange((act_month + 1) Mod 12), final_month_12.soc_morning_f, final_month_12.soc_evening_f)

      ' This is the last conversion. All 23 history tables are written by now, and the function
      ' returns without reading any of them back.
      datalogger_functions.state_averange_data_calculation(row_month_state_averange((act_month + 1) Mod 12), final_month_12.load_switch_off_f, final_month_12.fullload_f, final_month_12.modul_overcurrent_f, final_month_12.overcurrent_f, final_month_12.overvoltage_f, final_month_12.overtemp_modul_f, final_month_12.overtemp_load_f)

      Return process_1

   End Function

End Module
