''' <summary>
''' Maps the downloaded data log, held in dataloggervalues_area, onto the settings, counter and
''' period records. Every field is found by a fixed position, so the reads below only fit a log laid
''' out exactly in this order and spacing.
''' </summary>
Module variables_datalogger
    ''' <summary>
    ''' Fills common_variables and the 23 period records from dataloggervalues_area, reading
    ''' strictly front to back. The parameters are ByRef so the values written here land in the
    ''' caller's variables; with ByVal and value-type records the writes would be lost on return.
    ''' The period records are filled in the order day_1 to day_7, week_1 to week_4, month_1 to
    ''' month_12, which is also their order in the data, so swapping two arguments at the call site
    ''' swaps their contents without any error. This function only reads dataloggervalues_area. It
    ''' must hold at least index 767 before the call, and nothing here checks its length first.
    ''' </summary>
    Function datalogger_variables(ByRef common_variables As Structures.dataloggervariables, ByRef day_1 As Structures.datalogger_averange, ByRef day_2 As Structures.datalogger_averange, _
                                  ByRef day_3 As Structures.datalogger_averange, ByRef day_4 As Structures.datalogger_averange, ByRef day_5 As Structures.datalogger_averange, ByRef day_6 As Structures.datalogger_averange, _
                                  ByRef day_7 As Structures.datalogger_averange, ByRef week_1 As Structures.datalogger_averange, ByRef week_2 As Structures.datalogger_averange, ByRef week_3 As Structures.datalogger_averange, _
                                  ByRef week_4 As Structures.datalogger_averange, ByRef month_1 As Structures.datalogger_averange, ByRef month_2 As Structures.datalogger_averange, ByRef month_3 As Structures.datalogger_averange, _
                                  ByRef month_4 As Structures.datalogger_averange, ByRef month_5 As Structures.datalogger_averange, ByRef month_6 As Structures.datalogger_averange, ByRef month_7 As Structures.datalogger_averange, _
                                  ByRef month_8 As Structures.datalogger_averange, ByRef month_9 As Structures.datalogger_averange, ByRef month_10 As Structures.datalogger_averange, ByRef month_11 As Structures.datalogger_averange, _
                                  ByRef month_12 As Structures.datalogger_averange) As Integer

        ' The cursor starts at 1, so index 0 of dataloggervalues_area is never read. The cursor is
        ' the only state the reads share. Each field is read at the current cursor and the cursor
        ' is then stepped past it, so adding, removing or reordering one read moves the position
        ' of every field after it.
        Dim count_values_datalogger As Integer = 1


        ' A one-pair field passes the elements at the cursor and cursor + 1 in the last two of the
        ' six converter slots, with 0 in the four leading slots. The checksum is stored like any
        ' other field; nothing in this function compares it with the rest of the data.
        common_variables.Checksum = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Each group takes three positions, two read and one skipped, so a one-pair field always
        ' steps 3. The checksum uses 1 and 2, and the cursor moves to 4. The steps of 6 and 9
        ' below are two and three such groups.
        count_values_datalogger = count_values_datalogger + 3
        ' One-pair field at 4 and 5; the cursor then moves to 7.
        common_variables.ichargezero = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' ichargezero has just read 4 and 5, so this step passes over 6, the unused third place of
        ' its group, and lands on 7. A step of 2 here would make fullcur read 6 and 7, and every
        ' later field would then sit one place early with nothing to signal the shift.
        count_values_datalogger = count_values_datalogger + 3
        ' One-pair field at 7 and 8; the cursor then moves to 10.
        common_variables.fullcur = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Moves the cursor from 7 to 10, leaving 9 unread. The cursor now sits on the first of the
        ' two temperature parts, which take the groups at 10 and 13 in high-then-low order.
        count_values_datalogger = count_values_datalogger + 3
        ' The high and low parts are read as two independent one-pair fields, at 10 and 13. They
        ' are not combined here, so any code that needs one value must join them itself, keeping
        ' this order.
        common_variables.temper_high_byte = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 10 to 13, skipping 12. Only the read order decides which pair lands in which
        ' part. Both parts are one-pair fields with the same step, so exchanging the two
        ' temperature assignments would swap their values but leave every later position
        ' unchanged.
        count_values_datalogger = count_values_datalogger + 3
        ' Low temperature part: the pair at 13 and 14. Its converter arguments differ from those
        ' of the high part only in the cursor value, 13 instead of 10, so the two parts are read
        ' in exactly the same way.
        common_variables.temper_low_byte = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 13 to 16, skipping 15. Five one-pair groups starting at 1 bring the cursor to
        ' 1 + 5 × 3 = 16, where the span base parts begin: the checksum, ichargezero, fullcur and
        ' the two temperature parts.
        count_values_datalogger = count_values_datalogger + 3
        ' Same pattern as the temperature parts: two separate one-pair fields, at 16 and 19, left
        ' uncombined.
        common_variables.spanbase_high_byte = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 16 to 19, skipping 18, so the low span base part is read three places after
        ' the high one, at 19 and 20.
        count_values_datalogger = count_values_datalogger + 3
        ' Low span base part at 19 and 20. As with the temperature parts, the field named high is
        ' read first and this one second.
        common_variables.spanbase_low_byte = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 19 to 22, skipping 21, to spanres. spanres is the last one-pair field before
        ' reserved1, which spans two groups.
        count_values_datalogger = count_values_datalogger + 3
        ' One-pair field at 22 and 23; the cursor then moves to 25.
        common_variables.spanres = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 22 to 25, skipping 24. This is the last step of 3 before a wider field. The
        ' cursor must reach 25 exactly for reserved1 to read 25, 26, 28 and 29.
        count_values_datalogger = count_values_datalogger + 3
        ' A two-pair field passes the pairs at cursor, cursor + 1 and cursor + 3, cursor + 4 in
        ' converter slots 3 to 6, with 0 in the first two. Here that is 25, 26 and 28, 29;
        ' position 27 is the skipped third place of the first group.
        common_variables.reserved1 = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1), dataloggervalues_area(count_values_datalogger + 3), dataloggervalues_area(count_values_datalogger + 4))
        ' Two groups of three, so the cursor goes from 25 to 31.
        count_values_datalogger = count_values_datalogger + 6
        ' One-pair field at 31 and 32.
        common_variables.menuestate2 = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 31 to 34, skipping 33. menuestate2 is read before menuestate, at 31 against
        ' 40, so the number in the name says nothing about the field's place in the data.
        count_values_datalogger = count_values_datalogger + 3
        ' eveninghours: the pair at 34 and 35, read before morninghours. The two fields take
        ' adjacent groups.
        common_variables.eveninghours = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 34 to 37, skipping 36.
        count_values_datalogger = count_values_datalogger + 3
        ' morninghours: the pair at 37 and 38. Exchanging this read with the eveninghours read
        ' would swap the two values without moving any later field.
        common_variables.morninghours = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 37 to 40, skipping 39. menuestate thus sits nine places after menuestate2:
        ' three groups, with eveninghours and morninghours between them.
        count_values_datalogger = count_values_datalogger + 3
        ' One-pair field at 40 and 41.
        common_variables.menuestate = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 40 to 43, skipping 42, to nightlevel, the last one-pair field before the
        ' single-element read.
        count_values_datalogger = count_values_datalogger + 3
        ' One-pair field at 43 and 44; the cursor then moves to 46.
        common_variables.nightlevel = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 43 to 46, skipping 45. From 46 the read shape changes: reserved2 takes one
        ' element instead of a pair. So 47 is left unread, even though it would be the partner
        ' place of a normal group.
        count_values_datalogger = count_values_datalogger + 3
        ' Only the single element at 46 is passed, in the last converter slot, with 0 in the other
        ' five.
        common_variables.reserved2 = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, 0, dataloggervalues_area(count_values_datalogger))
        ' The step of 9 moves from 46 to 55, the width of three groups, and positions 47 to 54 are
        ' not read by this function. type must stay at 55, so changing this step shifts every
        ' field after it.
        count_values_datalogger = count_values_datalogger + 9
        ' First field after the gap, at 55 and 56.
        common_variables.type = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 55 to 58, skipping 57. Every pair read in this function starts at an index of
        ' the form 1 + 3n and takes only that element and the one above it; here 55 = 1 + 3 × 18.
        ' The single read at 46 = 1 + 3 × 15 fits the same form. So no index divisible by 3,
        ' including 0, is ever passed to the converter.
        count_values_datalogger = count_values_datalogger + 3
        ' One-pair field at 58 and 59; the cursor then moves to 61.
        common_variables.versionsnumber = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 58 to 61, skipping 60. versionsnumber and type are therefore adjacent groups
        ' at 55 and 58, both after the unread gap.
        count_values_datalogger = count_values_datalogger + 3
        ' Two-pair field at 61, 62 and 64, 65, so it steps 6 and the cursor moves to 67.
        common_variables.switch_off_load = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1), dataloggervalues_area(count_values_datalogger + 3), dataloggervalues_area(count_values_datalogger + 4))
        ' Two groups, 61 to 67. Inside switch_off_load's span, the places 63 and 66 are not read.
        ' Its second pair starts at 64, three places after its first.
        count_values_datalogger = count_values_datalogger + 6
        ' One-pair field at 67 and 68.
        common_variables.weeks_without_fullload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 67 to 70, skipping 69.
        count_values_datalogger = count_values_datalogger + 3
        ' One-pair field at 70 and 71; the cursor then moves to 73.
        common_variables.months_without_fullload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 70 to 73, skipping 72. weeks_without_fullload and months_without_fullload are
        ' adjacent groups at 67 and 70, so exchanging their reads swaps their values without
        ' moving sulfationscontrol.
        count_values_datalogger = count_values_datalogger + 3
        ' Two-pair field at 73, 74 and 76, 77; the cursor then moves to 79.
        common_variables.sulfationscontrol = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1), dataloggervalues_area(count_values_datalogger + 3), dataloggervalues_area(count_values_datalogger + 4))
        ' Two groups, 73 to 79, skipping 75 and 78. The next two fields each span three groups,
        ' the widest reads in this function, and together they cover 79 to 96.
        count_values_datalogger = count_values_datalogger + 6
        ' A three-pair field fills all six converter slots in read order: 79, 80, then 82, 83,
        ' then 85, 86. For one-, two- and three-pair fields alike, the pair read first always sits
        ' in the leftmost slot pair that is used.
        common_variables.solar_ah = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1), dataloggervalues_area(count_values_datalogger + 3), dataloggervalues_area(count_values_datalogger + 4), dataloggervalues_area(count_values_datalogger + 6), dataloggervalues_area(count_values_datalogger + 7))
        ' Three groups, so the cursor goes from 79 to 88.
        count_values_datalogger = count_values_datalogger + 9
        ' Same three-pair layout as solar_ah, at 88, 89, 91, 92, 94 and 95; the cursor then moves
        ' to 97.
        common_variables.load_ah = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1), dataloggervalues_area(count_values_datalogger + 3), dataloggervalues_area(count_values_datalogger + 4), dataloggervalues_area(count_values_datalogger + 6), dataloggervalues_area(count_values_datalogger + 7))
        ' Three groups, 88 to 97, skipping 90, 93 and 96. load_ah thus ends exactly where
        ' number_of_days begins. After number_of_days and its step of 6, the fields before the
        ' first period block have used 1 to 102.
        count_values_datalogger = count_values_datalogger + 9
        ' Two-pair field at 97, 98 and 100, 101. Its value does not change how many period blocks
        ' are read: all seven day blocks are filled whatever it holds.
        common_variables.number_of_days = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1), dataloggervalues_area(count_values_datalogger + 3), dataloggervalues_area(count_values_datalogger + 4))
        ' The cursor is now 103, where day_1 begins. From here on every field is one pair. Each
        ' period record takes 9 fields × 3 = 27 positions, so block k, counting from 0 over days,
        ' then weeks, then months, starts at 103 + 27 × k. month_12 is k = 22 and starts at 697.
        count_values_datalogger = count_values_datalogger + 6
        'DAY 1-----------------------------------------------------------------------------------
        day_1.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 103 to 106, leaving 105 unread. Each of the 23 period blocks reads 18 of its
        ' 27 elements, nine pairs, and leaves nine third places untouched. So the period section
        ' from 103 to 723 reads 23 × 18 = 414 elements.
        count_values_datalogger = count_values_datalogger + 3
        ' Within every block the fields sit at fixed offsets from the block start: U_max +0, U_min
        ' +3, A_Hin +6, A_Hout +9, Imaxload +12, A_Hover +15, Imaxmodul +18, Soc +21,
        ' state_averange +24. For day_1 that puts U_max at 103 and state_averange at 127.
        day_1.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 106 to 109. U_min has just read 106 and 107, and 108 is its unread third
        ' place.
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hin of day_1: 109 and 110.
        day_1.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hout of day_1: 112 and 113, offset 9 from the block start at 103.
        day_1.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of day_1: 115 and 116, the fifth of the nine reads in the block.
        day_1.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hover of day_1: 118 and 119, offset 15 from the block start at 103.
        day_1.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxmodul of day_1: 121 and 122. A_Hover, read just before, took 118 and 119, and the
        ' skipped 120 lies between them.
        day_1.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Soc of day_1: 124 and 125. After the step below, only state_averange, at 127 and 128, is
        ' left in this block.
        day_1.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Last field of day_1, at 127 and 128.
        day_1.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' This step closes the block at 127 + 3 = 130, where day_2 begins. Every block ends with
        ' such a step, so the next block's first read needs no separate advance.
        count_values_datalogger = count_values_datalogger + 3
        'DAY 2-----------------------------------------------------------------------------------------
        day_2.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 130 to 133, skipping 132. If the caller passes one variable for both day_1
        ' and day_2, the two ByRef parameters share its storage. day_2's reads then overwrite
        ' day_1's, and the variable ends with the values read from 130 to 155.
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of day_2: 133 and 134, three above U_max at 130.
        day_2.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hin of day_2: 136 and 137, exactly 27 above day_1's A_Hin at 109. Every field of a
        ' block sits at the same field of the previous block plus 27.
        day_2.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hout of day_2: 139 and 140. The skipped 138 sits between it and A_Hin's pair at 136
        ' and 137.
        day_2.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of day_2: 142 and 143. No value is range-checked or compared with another
        ' before it is stored, so whatever the converter returns for this pair goes straight into
        ' the record.
        day_2.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hover of day_2: 145 and 146, offset 15 from the block start at 130.
        day_2.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_2.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Soc of day_2: 151 and 152. state_averange follows at 154 and 155, the last read of the
        ' block.
        day_2.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of day_2: 154 and 155, 27 above day_1's state_averange at 127. Each
        ' record is written field by field, not replaced whole. Any field of these records that is
        ' not one of the nine read here keeps what the caller put in it.
        day_2.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes day_2 at 157 = 103 + 2 × 27, the start of day_3.
        count_values_datalogger = count_values_datalogger + 3
        'DAY 3-----------------------------------------------------------------------------------------
        day_3.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of day_3: 160 and 161, three above U_max at 157. The skipped place between them,
        ' 159, is never passed to the converter.
        day_3.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_3.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hout of day_3: 166 and 167. Imaxload follows at 169.
        day_3.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_3.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hover of day_3 at 172 and 173: 157 + 15 = 172. Imaxmodul follows at 175, Soc at 178
        ' and state_averange at 181.
        day_3.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_3.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_3.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of day_3, at 181 and 182, is the block's highest read. 183, the last
        ' element of the block, is the skipped third place.
        day_3.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes day_3 at 184, the start of day_4.
        count_values_datalogger = count_values_datalogger + 3
        'DAY 4-----------------------------------------------------------------------------------------
        day_4.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of day_4: 187 and 188. day_4 is block k = 3, so this is 103 + 3 × 27 + 3 = 187.
        day_4.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_4.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_4.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of day_4: 196 and 197, offset 12 from the start at 184.
        day_4.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_4.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_4.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Soc of day_4: 205 and 206, offset 21 from the start at 184. A mistyped record name in
        ' this section, such as day_3.Soc, would still compile. It would overwrite the other
        ' record and leave day_4.Soc as the caller passed it.
        day_4.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_4.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes day_4 at 211, the start of day_5.
        count_values_datalogger = count_values_datalogger + 3
        'DAY 5-----------------------------------------------------------------------------------------
        day_5.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_5.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hin of day_5: 217 and 218, offset 6 from the start at 211. No assignment is undone if
        ' a read in this block fails. When the caller passes plain variables, the common fields
        ' and day_1 to day_4 already hold their new values, while the rest keep what the caller
        ' passed in.
        day_5.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_5.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of day_5: 223 and 224, offset 12 from 211.
        day_5.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_5.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxmodul of day_5: 229 and 230. Soc follows at 232 and state_averange at 235.
        day_5.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_5.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of day_5: 235 and 236. 237 stays unread before day_6 starts.
        day_5.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes day_5 at 238, the start of day_6.
        count_values_datalogger = count_values_datalogger + 3
        'DAY 6-----------------------------------------------------------------------------------------
        day_6.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_6.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hin of day_6: 244 and 245. day_6 is block k = 5, and 103 + 5 × 27 + 6 = 244.
        day_6.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_6.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of day_6: 250 and 251.
        day_6.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_6.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxmodul of day_6: 256 and 257, offset 18 from the block start at 238.
        day_6.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_6.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of day_6: 262 and 263. 264 stays unread before day_7 starts.
        day_6.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes day_6 at 265, the start of day_7, the last day block.
        count_values_datalogger = count_values_datalogger + 3
        'DAY 7------------------------------------------------------------------------------------------
        day_7.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of day_7: 268 and 269. day_7 is block k = 6, so 103 + 6 × 27 + 3 = 268.
        day_7.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_7.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hout of day_7: 274 and 275, offset 9 from the block start at 265.
        day_7.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_7.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_7.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxmodul of day_7: 283 and 284, offset 18 from 265.
        day_7.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Soc of day_7: 286 and 287. The seven day blocks together occupy 103 to 291, 7 × 27 = 189
        ' elements.
        day_7.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        day_7.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' After seven day blocks the cursor is 103 + 7 × 27 = 292, the start of week_1. Week
        ' blocks keep the day layout: the same nine fields in the same order at the same offsets.
        count_values_datalogger = count_values_datalogger + 3
        'WEEK 1------------------------------------------------------------------------------------------
        week_1.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 292 to 295, skipping 294. Each block repeats its own nine reads instead of
        ' sharing one routine. A change to the field order inside a block must therefore be copied
        ' into all 23 blocks to keep them aligned with the data.
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of week_1: 295 and 296.
        week_1.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_1.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hout of week_1: 301 and 302, offset 9 from 292.
        week_1.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_1.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hover of week_1: 307 and 308. week_1 is block k = 7, and 103 + 7 × 27 + 15 = 307.
        week_1.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_1.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_1.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of week_1: 316 and 317, the last read before week_2 at 319.
        week_1.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes week_1 at 319, the start of week_2.
        count_values_datalogger = count_values_datalogger + 3
        'WEEK 2-----------------------------------------------------------------------------------------
        week_2.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of week_2: 322 and 323, three above U_max at 319.
        week_2.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_2.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_2.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of week_2: 331 and 332, offset 12 from 319.
        week_2.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_2.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_2.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Soc of week_2: 340 and 341, offset 21 from 319. week_2's values come only from these
        ' positions, not from anything read for week_1.
        week_2.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_2.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes week_2 at 346, the start of week_3.
        count_values_datalogger = count_values_datalogger + 3
        'WEEK 3------------------------------------------------------------------------------------------
        week_3.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_3.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hin of week_3: 352 and 353. As block k = 9, week_3 starts at 103 + 9 × 27 = 346, and
        ' 346 + 6 = 352.
        week_3.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_3.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_3.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hover of week_3: 361 and 362. Imaxmodul then reads 364, Soc 367 and state_averange
        ' 370.
        week_3.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_3.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_3.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of week_3: 370 and 371, offset 24 from 346.
        week_3.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes week_3 at 373, the start of week_4.
        count_values_datalogger = count_values_datalogger + 3
        'WEEK 4------------------------------------------------------------------------------------------
        week_4.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of week_4: 376 and 377, three above U_max at 373.
        week_4.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_4.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hout of week_4: 382 and 383, offset 9 from the start at 373.
        week_4.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_4.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hover of week_4: 388 and 389, offset 15 from 373.
        week_4.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_4.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Soc of week_4: 394 and 395. The four week blocks together occupy 292 to 399, 4 × 27 =
        ' 108 elements.
        week_4.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        week_4.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' After four week blocks the cursor is 103 + 11 × 27 = 400, the start of month_1. Month
        ' blocks also keep the same nine-field layout.
        count_values_datalogger = count_values_datalogger + 3
        'MONTH 1-----------------------------------------------------------------------------------------
        month_1.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 400 to 403, skipping 402. For month_m the block index is k = 10 + m. So
        ' month_6 starts at 103 + 16 × 27 = 535 and month_9 at 103 + 19 × 27 = 616.
        count_values_datalogger = count_values_datalogger + 3
        month_1.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_1.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hout of month_1: 409 and 410, offset 9 from 400.
        month_1.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_1.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_1.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_1.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Soc of month_1: 421 and 422, offset 21 from 400.
        month_1.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of month_1: 424 and 425, offset 24 from 400.
        month_1.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes month_1 at 427, the start of month_2.
        count_values_datalogger = count_values_datalogger + 3
        ' MONTH 2-----------------------------------------------------------------------------------------
        month_2.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_2.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hin of month_2: 433 and 434, 27 above month_1's A_Hin at 406.
        month_2.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_2.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_2.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hover of month_2: 442 and 443, offset 15 from 427.
        month_2.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_2.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_2.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of month_2: 451 and 452. 453 is left unread at the end of the block.
        month_2.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes month_2 at 454, the start of month_3.
        count_values_datalogger = count_values_datalogger + 3
        'MONTH 3-----------------------------------------------------------------------------------------
        month_3.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of month_3: 457 and 458, three above U_max at 454.
        month_3.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_3.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_3.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of month_3: 466 and 467, offset 12 from 454.
        month_3.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_3.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_3.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Soc of month_3: 475 and 476. The cursor is a local variable, so the positions reached
        ' here exist only during the call. Callers get the converted values, not the offsets they
        ' came from.
        month_3.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_3.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes month_3 at 481, the start of month_4.
        count_values_datalogger = count_values_datalogger + 3
        'MONTH 4-----------------------------------------------------------------------------------------
        month_4.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of month_4: 484 and 485.
        month_4.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_4.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_4.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of month_4: 493 and 494, offset 12 from the start at 481.
        month_4.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_4.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_4.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_4.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of month_4: 505 and 506, the highest read in the block.
        month_4.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes month_4 at 508, the start of month_5.
        count_values_datalogger = count_values_datalogger + 3
        'MONTH 5-----------------------------------------------------------------------------------------
        month_5.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_5.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_5.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hout of month_5: 517 and 518. month_5 is k = 15, and 103 + 15 × 27 + 9 = 517.
        month_5.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_5.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hover of month_5: 523 and 524, offset 15 from 508.
        month_5.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_5.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Soc of month_5: 529 and 530. state_averange follows at 532.
        month_5.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_5.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes month_5 at 535, the start of month_6.
        count_values_datalogger = count_values_datalogger + 3
        'MONTH 6-----------------------------------------------------------------------------------------
        month_6.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of month_6: 538 and 539, three above U_max at 535.
        month_6.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_6.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_6.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of month_6: 547 and 548, offset 12 from 535.
        month_6.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_6.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_6.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Soc of month_6: 556 and 557, traced as 103 + 16 × 27 + 21 = 556.
        month_6.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of month_6: 559 and 560.
        month_6.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes month_6 at 562, the start of month_7.
        count_values_datalogger = count_values_datalogger + 3
        'MONTH 7-----------------------------------------------------------------------------------------
        month_7.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of month_7: 565 and 566, three above U_max at 562.
        month_7.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_7.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_7.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of month_7: 574 and 575.
        month_7.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_7.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxmodul of month_7: 580 and 581, offset 18 from 562.
        month_7.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_7.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of month_7: 586 and 587. 588 is the unread last element of the block.
        month_7.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes month_7 at 589, the start of month_8.
        count_values_datalogger = count_values_datalogger + 3
        'MONTH 8------------------------------------------------------------------------------------------
        month_8.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_8.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hin of month_8: 595 and 596, offset 6 from 589.
        month_8.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_8.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of month_8: 601 and 602, offset 12 from 589.
        month_8.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_8.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_8.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_8.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of month_8: 613 and 614. The step below skips 615.
        month_8.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes month_8 at 616, the start of month_9.
        count_values_datalogger = count_values_datalogger + 3
        'MONTH 9-----------------------------------------------------------------------------------------
        month_9.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of month_9: 619 and 620.
        month_9.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_9.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hout of month_9: 625 and 626, offset 9 from 616.
        month_9.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_9.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hover of month_9: 631 and 632, since 103 + 19 × 27 + 15 = 631.
        month_9.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_9.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_9.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of month_9: 640 and 641.
        month_9.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes month_9 at 643, the start of month_10.
        count_values_datalogger = count_values_datalogger + 3
        'MONTH 10-----------------------------------------------------------------------------------------
        month_10.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' U_min of month_10: 646 and 647, three above U_max at 643.
        month_10.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_10.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hout of month_10: 652 and 653, offset 9 from the start at 643.
        month_10.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_10.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_10.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_10.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Soc of month_10: 664 and 665.
        month_10.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of month_10: 667 and 668.
        month_10.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes month_10 at 670, the start of month_11.
        count_values_datalogger = count_values_datalogger + 3
        'MONTH 11------------------------------------------------------------------------------------------
        month_11.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_11.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hin of month_11: 676 and 677, offset 6 from 670.
        month_11.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_11.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxload of month_11: 682 and 683, offset 12 from 670.
        month_11.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_11.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxmodul of month_11: 688 and 689.
        month_11.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_11.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' state_averange of month_11: 694 and 695, the last read before month_12 at 697.
        month_11.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Closes month_11 at 697 = 103 + 22 × 27, the start of month_12.
        count_values_datalogger = count_values_datalogger + 3
        'MONTH 12------------------------------------------------------------------------------------------
        month_12.U_max = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 697 to 700, skipping 699.
        count_values_datalogger = count_values_datalogger + 3
        month_12.U_min = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hin of month_12: 703 and 704, offset 6 from 697.
        month_12.A_Hin = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_12.A_Hout = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_12.Imaxload = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' A_Hover of month_12: 712 and 713. Imaxmodul follows at 715 and Soc at 718.
        month_12.A_Hover = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        ' Imaxmodul of month_12: 715 and 716.
        month_12.Imaxmodul = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        count_values_datalogger = count_values_datalogger + 3
        month_12.Soc = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 718 to 721, skipping 720, so state_averange, the final period read, takes 721
        ' and 722.
        count_values_datalogger = count_values_datalogger + 3
        ' Last period field, at 721 and 722. Unlike every other block there is no step of 3 after
        ' it; that step is counted in the step of 33 that follows.
        month_12.state_averange = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        'LOAD SOLAR AM
        count_values_datalogger = count_values_datalogger + 33
        ' The step of 33 moves the cursor from 721 to 754. Three of it finishes the month_12 block
        ' at 724, and the other 30 are ten groups this function does not read. The five serial
        ' number parts that follow are one-pair fields at 754, 757, 760, 763 and 766.
        common_variables.serialnumber_1 = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' The serial number parts stay in five separate fields in read order, and nothing here
        ' joins them, so their field names are the only record of which part came first.
        count_values_datalogger = count_values_datalogger + 3
        ' serialnumber_2: 757 and 758, three above serialnumber_1 at 754.
        common_variables.serialnumber_2 = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 757 to 760, skipping 759.
        count_values_datalogger = count_values_datalogger + 3
        ' serialnumber_3: 760 and 761.
        common_variables.serialnumber_3 = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 760 to 763, skipping 762.
        count_values_datalogger = count_values_datalogger + 3
        ' serialnumber_4: 763 and 764. The five parts together span 754 to 767, and 756, 759, 762
        ' and 765 between them are skipped.
        common_variables.serialnumber_4 = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
        ' Steps from 763 to 766, skipping 765, to the last serial number part.
        count_values_datalogger = count_values_datalogger + 3
        ' The last read uses indexes 766 and 767, the highest positions this function touches. No
        ' step follows it because nothing else is read.
        common_variables.serialnumber_5 = ASCII_HEX_DEZ_function.Ascii_hex_dez_converter(0, 0, 0, 0, dataloggervalues_area(count_values_datalogger), dataloggervalues_area(count_values_datalogger + 1))
    End Function
End Module
