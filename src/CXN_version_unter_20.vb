''' <summary>
''' Scales down and re-flags a fixed set of twenty-three shared result records: seven daily, four
''' weekly and twelve monthly. The records are read and written in place, not passed in. First each
''' record's A_Hover_f is divided by ten. Then each record's fullload_f is recomputed from its
''' U_max_f. Every flag is cleared before any range test runs, so it ends True only when U_max_f
''' lies strictly inside 14.1 to 16.1 or strictly inside 28.2 to 32.1. The scaling applies on every
''' call, so two calls leave A_Hover_f at one hundredth of its starting value, while the flag pass
''' gives the same result however often it runs.
''' </summary>
Module CXN_version_unter_20
    ''' <summary>
    ''' Takes no arguments and works in two passes over the shared records: scaling first, then flag
    ''' recomputation.
    ''' </summary>
    Function Version_unter_20_CXN()
        ' Each A_Hover_f is overwritten with one tenth of its current value, so 230 becomes 23,
        ' and running the function a second time turns it into 2.3.
        final_value_day_1.A_Hover_f = final_value_day_1.A_Hover_f / 10
        final_value_day_2.A_Hover_f = final_value_day_2.A_Hover_f / 10
        final_value_day_3.A_Hover_f = final_value_day_3.A_Hover_f / 10
        final_value_day_4.A_Hover_f = final_value_day_4.A_Hover_f / 10
        final_value_day_5.A_Hover_f = final_value_day_5.A_Hover_f / 10
        final_value_day_6.A_Hover_f = final_value_day_6.A_Hover_f / 10
        final_value_day_7.A_Hover_f = final_value_day_7.A_Hover_f / 10
        ' The four weekly records get the same one-tenth scaling as the daily ones.
        final_value_week_1.A_Hover_f = final_value_week_1.A_Hover_f / 10
        final_value_week_2.A_Hover_f = final_value_week_2.A_Hover_f / 10
        final_value_week_3.A_Hover_f = final_value_week_3.A_Hover_f / 10
        final_value_week_4.A_Hover_f = final_value_week_4.A_Hover_f / 10
        ' The twelve monthly records follow, which completes the scaling of all twenty-three
        ' records before any flag is touched.
        final_value_month_1.A_Hover_f = final_value_month_1.A_Hover_f / 10
        final_value_month_2.A_Hover_f = final_value_month_2.A_Hover_f / 10
        final_value_month_3.A_Hover_f = final_value_month_3.A_Hover_f / 10
        final_value_month_4.A_Hover_f = final_value_month_4.A_Hover_f / 10
        final_value_month_5.A_Hover_f = final_value_month_5.A_Hover_f / 10
        final_value_month_6.A_Hover_f = final_value_month_6.A_Hover_f / 10
        final_value_month_7.A_Hover_f = final_value_month_7.A_Hover_f / 10
        final_value_month_8.A_Hover_f = final_value_month_8.A_Hover_f / 10
        final_value_month_9.A_Hover_f = final_value_month_9.A_Hover_f / 10
        final_value_month_10.A_Hover_f = final_value_month_10.A_Hover_f / 10
        final_value_month_11.A_Hover_f = final_value_month_11.A_Hover_f / 10
        final_value_month_12.A_Hover_f = final_value_month_12.A_Hover_f / 10
        ' Every flag is reset here because the tests below can only set True. Without this reset,
        ' a record that qualified on an earlier run would keep its True after its U_max_f left
        ' both ranges.
        final_value_day_1.fullload_f = False
        final_value_day_2.fullload_f = False
        final_value_day_3.fullload_f = False
        final_value_day_4.fullload_f = False
        final_value_day_5.fullload_f = False
        final_value_day_6.fullload_f = False
        final_value_day_7.fullload_f = False
        ' The weekly flags are cleared the same way, for the same reason.
        final_value_week_1.fullload_f = False
        final_value_week_2.fullload_f = False
        final_value_week_3.fullload_f = False
        final_value_week_4.fullload_f = False
        ' The monthly flags are cleared last, so all twenty-three start from False before the
        ' range tests.
        final_value_month_1.fullload_f = False
        final_value_month_2.fullload_f = False
        final_value_month_3.fullload_f = False
        final_value_month_4.fullload_f = False
        final_value_month_5.fullload_f = False
        final_value_month_6.fullload_f = False
        final_value_month_7.fullload_f = False
        final_value_month_8.fullload_f = False
        final_value_month_9.fullload_f = False
        final_value_month_10.fullload_f = False
        final_value_month_11.fullload_f = False
        final_value_month_12.fullload_f = False

        ' Both bounds are strict: a U_max_f of 15.0 sets the flag, while exactly 14.1 or exactly
        ' 16.1 leaves it False. Visual Basic's And evaluates both comparisons, which changes
        ' nothing here since they only read the value.
        If final_value_day_1.U_max_f > 14.1 And final_value_day_1.U_max_f < 16.1 Then final_value_day_1.fullload_f = True
        ' The second window runs from 28.2 to 32.1, exclusive, so 30.0 qualifies while 20.0 falls
        ' between the windows and stays False. The windows do not overlap, so at most one of the
        ' pair fires per record. The earlier A_Hover_f scaling has no bearing here, since only
        ' U_max_f is read.
        If final_value_day_1.U_max_f > 28.2 And final_value_day_1.U_max_f < 32.1 Then final_value_day_1.fullload_f = True
        ' Each following record gets the same pair of tests on its own U_max_f, and no record's
        ' result depends on another's.
        If final_value_day_2.U_max_f > 14.1 And final_value_day_2.U_max_f < 16.1 Then final_value_day_2.fullload_f = True
        If final_value_day_2.U_max_f > 28.2 And final_value_day_2.U_max_f < 32.1 Then final_value_day_2.fullload_f = True
        If final_value_day_3.U_max_f > 14.1 And final_value_day_3.U_max_f < 16.1 Then final_value_day_3.fullload_f = True
        If final_value_day_3.U_max_f > 28.2 And final_value_day_3.U_max_f < 32.1 Then final_value_day_3.fullload_f = True
        If final_value_day_4.U_max_f > 14.1 And final_value_day_4.U_max_f < 16.1 Then final_value_day_4.fullload_f = True
        If final_value_day_4.U_max_f > 28.2 And final_value_day_4.U_max_f < 32.1 Then final_value_day_4.fullload_f = True
        If final_value_day_5.U_max_f > 14.1 And final_value_day_5.U_max_f < 16.1 Then final_value_day_5.fullload_f = True
        If final_value_day_5.U_max_f > 28.2 And final_value_day_5.U_max_f < 32.1 Then final_value_day_5.fullload_f = True
        If final_value_day_6.U_max_f > 14.1 And final_value_day_6.U_max_f < 16.1 Then final_value_day_6.fullload_f = True
        If final_value_day_6.U_max_f > 28.2 And final_value_day_6.U_max_f < 32.1 Then final_value_day_6.fullload_f = True
        If final_value_day_7.U_max_f > 14.1 And final_value_day_7.U_max_f < 16.1 Then final_value_day_7.fullload_f = True
        If final_value_day_7.U_max_f > 28.2 And final_value_day_7.U_max_f < 32.1 Then final_value_day_7.fullload_f = True
        ' The weekly records use the same two windows as the daily ones.
        If final_value_week_1.U_max_f > 14.1 And final_value_week_1.U_max_f < 16.1 Then final_value_week_1.fullload_f = True
        If final_value_week_1.U_max_f > 28.2 And final_value_week_1.U_max_f < 32.1 Then final_value_week_1.fullload_f = True
        If final_value_week_2.U_max_f > 14.1 And final_value_week_2.U_max_f < 16.1 Then final_value_week_2.fullload_f = True
        If final_value_week_2.U_max_f > 28.2 And final_value_week_2.U_max_f < 32.1 Then final_value_week_2.fullload_f = True
        If final_value_week_3.U_max_f > 14.1 And final_value_week_3.U_max_f < 16.1 Then final_value_week_3.fullload_f = True
        If final_value_week_3.U_max_f > 28.2 And final_value_week_3.U_max_f < 32.1 Then final_value_week_3.fullload_f = True
        If final_value_week_4.U_max_f > 14.1 And final_value_week_4.U_max_f < 16.1 Then final_value_week_4.fullload_f = True
        If final_value_week_4.U_max_f > 28.2 And final_value_week_4.U_max_f < 32.1 Then final_value_week_4.fullload_f = True
        ' The monthly records use the same two windows as well.
        If final_value_month_1.U_max_f > 14.1 And final_value_month_1.U_max_f < 16.1 Then final_value_month_1.fullload_f = True
        If final_value_month_1.U_max_f > 28.2 And final_value_month_1.U_max_f < 32.1 Then final_value_month_1.fullload_f = True
        If final_value_month_2.U_max_f > 14.1 And final_value_month_2.U_max_f < 16.1 Then final_value_month_2.fullload_f = True
        If final_value_month_2.U_max_f > 28.2 And final_value_month_2.U_max_f < 32.1 Then final_value_month_2.fullload_f = True
        If final_value_month_3.U_max_f > 14.1 And final_value_month_3.U_max_f < 16.1 Then final_value_month_3.fullload_f = True
        If final_value_month_3.U_max_f > 28.2 And final_value_month_3.U_max_f < 32.1 Then final_value_month_3.fullload_f = True
        If final_value_month_4.U_max_f > 14.1 And final_value_month_4.U_max_f < 16.1 Then final_value_month_4.fullload_f = True
        If final_value_month_4.U_max_f > 28.2 And final_value_month_4.U_max_f < 32.1 Then final_value_month_4.fullload_f = True
        If final_value_month_5.U_max_f > 14.1 And final_value_month_5.U_max_f < 16.1 Then final_value_month_5.fullload_f = True
        If final_value_month_5.U_max_f > 28.2 And final_value_month_5.U_max_f < 32.1 Then final_value_month_5.fullload_f = True
        If final_value_month_6.U_max_f > 14.1 And final_value_month_6.U_max_f < 16.1 Then final_value_month_6.fullload_f = True
        If final_value_month_6.U_max_f > 28.2 And final_value_month_6.U_max_f < 32.1 Then final_value_month_6.fullload_f = True
        If final_value_month_7.U_max_f > 14.1 And final_value_month_7.U_max_f < 16.1 Then final_value_month_7.fullload_f = True
        If final_value_month_7.U_max_f > 28.2 And final_value_month_7.U_max_f < 32.1 Then final_value_month_7.fullload_f = True
        If final_value_month_8.U_max_f > 14.1 And final_value_month_8.U_max_f < 16.1 Then final_value_month_8.fullload_f = True
        If final_value_month_8.U_max_f > 28.2 And final_value_month_8.U_max_f < 32.1 Then final_value_month_8.fullload_f = True
        If final_value_month_9.U_max_f > 14.1 And final_value_month_9.U_max_f < 16.1 Then final_value_month_9.fullload_f = True
        If final_value_month_9.U_max_f > 28.2 And final_value_month_9.U_max_f < 32.1 Then final_value_month_9.fullload_f = True
        If final_value_month_10.U_max_f > 14.1 And final_value_month_10.U_max_f < 16.1 Then final_value_month_10.fullload_f = True
        If final_value_month_10.U_max_f > 28.2 And final_value_month_10.U_max_f < 32.1 Then final_value_month_10.fullload_f = True
        If final_value_month_11.U_max_f > 14.1 And final_value_month_11.U_max_f < 16.1 Then final_value_month_11.fullload_f = True
        If final_value_month_11.U_max_f > 28.2 And final_value_month_11.U_max_f < 32.1 Then final_value_month_11.fullload_f = True
        If final_value_month_12.U_max_f > 14.1 And final_value_month_12.U_max_f < 16.1 Then final_value_month_12.fullload_f = True
        ' After this last pair, every record's fullload_f reflects only its current U_max_f,
        ' whatever its flag held before the call.
        If final_value_month_12.U_max_f > 28.2 And final_value_month_12.U_max_f < 32.1 Then final_value_month_12.fullload_f = True


    End Function

End Module
