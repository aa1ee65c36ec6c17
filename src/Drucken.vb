''' <summary>
''' Both functions draw straight onto a Graphics supplied by the caller. They read the module-level
''' final_value_datalogger, final_value_day_1..7, final_value_week_1..4 and final_value_month_1..12
''' records as they are, so those must be filled before a page is drawn. Neither function assigns a
''' return value, so callers receive Nothing.
''' </summary>
Module Drucken

    ''' <summary>
    ''' Draws the fixed one-page layout. It has a framed header with serial number, title and date,
    ''' a logo near the bottom, and the day, week and month tables. Every position is an absolute
    ''' number in the Graphics' current page units; nothing is scaled to dd or to fnt. A different
    ''' paper size or font therefore means changing the numbers below by hand.
    ''' </summary>
    Function Datenlogger_ausdrucken(ByRef bb As Graphics, ByRef dd As Rectangle, ByRef fnt As Font, ByRef Druck_TextBox As System.Windows.Forms.TextBox)

        ' The folder comes from actual_path.function_actual_path and is read once, before anything
        ' is drawn. The frame, header and tables never use it; only the Bitmap load further down
        ' does. A different install location can therefore change only whether and which logo
        ' appears, not where anything else lands on the page.
        Dim file_path As String
        ' file_path is used only to locate the logo image.
        file_path = actual_path.function_actual_path()

        Dim myBrush As SolidBrush


        ' Punkte is the point array handed to DrawImage for the logo. It is not filled here; it is
        ' made to refer to Punkte_logo once the three logo corners have been worked out.
        Dim Punkte() As Point
        Dim buffer_pen As Pen
        Dim gesamt_ausdruck_pen As Pen
        Dim logo_printed As Bitmap

        Dim text_format As StringFormat

        ' These seven values are offsets from the table's label column, not absolute x positions,
        ' and every draw call adds print_position_x_day to them. For example, day3 ends up as 130
        ' + 2·50 = 230, so its heading and all of its values are drawn at x 50 + 230 = 280.
        Dim print_position_x_day_1 As Integer
        Dim print_position_x_day_2 As Integer
        Dim print_position_x_day_3 As Integer

        Dim print_position_x_day_4 As Integer
        Dim print_position_x_day_5 As Integer
        Dim print_position_x_day_6 As Integer

        Dim print_position_x_day_7 As Integer

        ' This is the column pitch of the day table. Days 2 to 7 are chained from day1 by adding
        ' it once per step, so one change here moves every later column. With 60 instead of 50,
        ' day7 would sit at 50 + 130 + 6·60 = 540 instead of 480.
        Dim print_deltaX_days As Integer


        ' The week offsets are computed from their own start value and pitch, not from the day
        ' offsets. Keeping week1 to week4 exactly under day1 to day4 therefore means editing both
        ' sets of numbers together whenever either is changed.
        Dim print_position_x_week_1 As Integer
        Dim print_position_x_week_2 As Integer
        Dim print_position_x_week_3 As Integer
        Dim print_position_x_week_4 As Integer

        Dim print_deltaX_weeks As Integer


        ' After the chain below, month n sits at offset 130 + (n − 1)·50. For example, month6 is
        ' at 380 and is drawn at 50 + 380 = 430. The month table is the widest of the three, so it
        ' decides how close any value comes to the frame's right edge.
        Dim print_position_x_month_1 As Integer
        Dim print_position_x_month_2 As Integer
        Dim print_position_x_month_3 As Integer
        Dim print_position_x_month_4 As Integer
        Dim print_position_x_month_5 As Integer
        Dim print_position_x_month_6 As Integer
        Dim print_position_x_month_7 As Integer
        Dim print_position_x_month_8 As Integer
        Dim print_position_x_month_9 As Integer
        Dim print_position_x_month_10 As Integer
        Dim print_position_x_month_11 As Integer
        Dim print_position_x_month_12 As Integer

        ' The month pitch equals the day and week pitch, so month1 to month7 fall directly under
        ' day1 to day7 and month1 to month4 under week1 to week4.
        Dim print_deltaX_months As Integer


        ' These hold the label column x of each table. All three are set from dx further down, so
        ' moving dx shifts the row labels and every value column of all three tables by the same
        ' amount.
        Dim print_position_x_day As Integer
        Dim print_position_x_week As Integer
        Dim print_position_x_month As Integer

        ' These hold the top y of each table's heading row. Every row of a table is drawn at this
        ' top plus a fixed offset from 20 to 140, so changing only this value moves a table as a
        ' whole without changing its inner spacing.
        Dim print_position_y_day As Integer
        Dim print_position_y_week As Integer
        Dim print_position_y_month As Integer


        print_position_y_week = 200


        gesamt_ausdruck_pen = New Pen(schwarz_dia, 1)

        myBrush = New SolidBrush(schwarz_dia)


        text_format = New StringFormat(StringFormatFlags.NoWrap)

        ' The header band runs from y 40 to 90 and is split at x 290 and 540. The serial number
        ' goes in the left cell, the title in the middle cell and the date in the right cell.
        ' Values start at y 70, so a font taller than 20 units reaches the separator line at y 90.
        bb.DrawString("serialnumber:", fnt, Brushes.Black, 50, 50)
        ' The serial number is drawn at a point origin, so DrawString neither wraps nor clips it.
        ' The left cell runs from x 50 to the divider at 290, which leaves 240 units; a wider
        ' value runs across the divider into the title cell.
        bb.DrawString(final_value_datalogger.serialnumber_f, fnt, Brushes.Black, 50, 70)
        ' The title's x of 370 is a fixed literal inside the cell from 290 to 540. It is not
        ' worked out from the measured text width, so a longer title or a larger fnt shifts where
        ' the text appears to be centred instead of keeping it in the middle of the cell.
        bb.DrawString("System data", fnt, Brushes.Black, 370, 60)


        ' The date cell spans x 540 to 790. Both the caption and the date start 60 units into it
        ' at x 600, which leaves 190 units for the culture-formatted date and time string before
        ' it reaches the frame's right edge.
        bb.DrawString("Date:", fnt, Brushes.Black, 600, 50)
        ' Convert.ToString on a DateTime uses the current culture's general format, which includes
        ' a time part. For DateTime.Today that time part always prints as midnight, 00:00:00.
        bb.DrawString(Convert.ToString(DateTime.Today), fnt, Brushes.Black, 600, 70)

        ' GDI+ centres a pen on the line it draws, so each 3-unit frame line covers 1.5 units on
        ' either side of its coordinate. For example, the left edge spans x 38.5 to 41.5.
        buffer_pen = New Pen(schwarz_dia, 3)
        ' dx and dy are declared here but assigned only after the logo has been drawn. Until then
        ' every drawing call uses literal coordinates or the frame variables.
        Dim dx As Integer
        Dim dy As Integer



        ' Both values are lengths added to the start point, not end coordinates. Changing
        ' line_end_horizontal alone widens or narrows the frame, but the two header dividers keep
        ' their offsets from line_x_start, so the three header cells stop being equal.
        Dim line_end_horizontal As Integer
        Dim line_end_vertical As Integer

        Dim line_x_start As Integer
        Dim line_y_start As Integer

        ' The frame's top-left corner is (40, 40), and every frame and divider coordinate is
        ' worked out from these two starts. The header text, logo and tables use their own literal
        ' positions, so moving these starts moves the lines but not the content drawn inside them.
        line_x_start = 40
        line_y_start = 40


        ' The frame's right edge is at 40 + 750 = 790 and its bottom edge at 40 + 1090 = 1130.
        ' Table columns and the logo are placed to stay inside these limits.
        line_end_horizontal = 750
        line_end_vertical = 1090

        Dim rect_mid_y As Integer

        ' rect_mid_y is the height of the header band measured down from line_y_start, not a
        ' midpoint. With 50 the separator falls at y 90, and the header strings placed at y 50 and
        ' 70 assume that band height.
        rect_mid_y = 50

        Dim line_v_1 As Integer
        Dim line_v_2 As Integer

        ' These are offsets from line_x_start. Together with the frame width they split the header
        ' into three equal cells, 250, 500 − 250 = 250 and 750 − 500 = 250 units wide, with
        ' borders at x 40, 290, 540 and 790.
        line_v_1 = 250
        line_v_2 = 500

        ' The four frame edges are drawn left, top, right and bottom, in that order, all with the
        ' same 3-unit pen. The right edge lands at x 790 and the bottom at y 1130. Because each
        ' comes from start plus length, all four follow any change to those four variables.
        bb.DrawLine(buffer_pen, line_x_start, line_y_start, line_x_start, line_y_start + line_end_vertical)
        bb.DrawLine(buffer_pen, line_x_start, line_y_start, line_x_start + line_end_horizontal, line_y_start)
        bb.DrawLine(buffer_pen, line_x_start + line_end_horizontal, line_y_start, line_x_start + line_end_horizontal, line_y_start + line_end_vertical)
        bb.DrawLine(buffer_pen, line_x_start, line_y_start + line_end_vertical, line_x_start + line_end_horizontal, line_y_start + line_end_vertical)
        ' This is the header separator at y 40 + 50 = 90. The two dividers below stop at this
        ' line, so only the header band is split into three cells.
        bb.DrawLine(buffer_pen, line_x_start, line_y_start + rect_mid_y, line_x_start + line_end_horizontal, line_y_start + rect_mid_y)
        ' The dividers sit at x 40 + 250 = 290 and x 40 + 500 = 540, and they run only the height
        ' of the header band.
        bb.DrawLine(buffer_pen, line_x_start + line_v_1, line_y_start, line_x_start + line_v_1, line_y_start + rect_mid_y)
        ' The second divider at x 540 separates the title cell from the date cell. It uses the
        ' same start y and band height as the first divider, so both end exactly on the separator
        ' at y 90.
        bb.DrawLine(buffer_pen, line_x_start + line_v_2, line_y_start, line_x_start + line_v_2, line_y_start + rect_mid_y)


        Dim picture_offset_x As Integer
        Dim picture_offset_y As Integer

        ' The logo's upper-left corner is given as absolute literals, not worked out from
        ' line_x_start. Its box spans x 230 to 530, which puts its centre at x 380, while the
        ' frame's centre is at (40 + 790) / 2 = 415.
        picture_offset_x = 230
        picture_offset_y = 1050


        Dim p_logo_width As Integer
        Dim p_logo_length As Integer

        ' p_logo_width is the vertical extent (50) and p_logo_length the horizontal one (300). The
        ' logo therefore covers x 230 to 530 and y 1050 to 1100, above the frame's bottom edge at
        ' 1130.
        p_logo_width = 50
        p_logo_length = 300

        ' The Bitmap constructor throws if the logo file is missing or cannot be read as an image.
        ' By then the frame and header are already drawn, but none of the three tables are,
        ' because they come after this call.
        logo_printed = New Bitmap(IO.Path.Combine(file_path, "folder", "ixsara_logo.png"))

        ' The three corners are built from the offset plus length across and plus width down:
        ' (230, 1050), (530, 1050) and (230, 1100). Swapping p_logo_length and p_logo_width in
        ' these three lines would turn the box into one 50 wide and 300 tall.
        Dim punkt1_logo As New Point(picture_offset_x, picture_offset_y)
        Dim punkt2_logo As New Point(picture_offset_x + p_logo_length, picture_offset_y)
        Dim punkt3_logo As New Point(picture_offset_x, picture_offset_y + p_logo_width)

        ' Punkte_logo(2) declares an upper bound of 2. In Visual Basic that gives three elements
        ' indexed 0 to 2, which is the number of points the three-point DrawImage overload takes.
        Dim Punkte_logo(2) As Point

        Punkte_logo(0) = punkt1_logo
        Punkte_logo(1) = punkt2_logo
        Punkte_logo(2) = punkt3_logo
        ' Arrays are reference types, so this assignment makes Punkte and Punkte_logo refer to the
        ' same three-element array; no elements are copied.
        Punkte = Punkte_logo
        ' DrawImage with three points takes them as upper-left, upper-right and lower-left, and
        ' infers the fourth corner. The logo is stretched to this 300 by 50 box whatever its own
        ' pixel size or aspect ratio.
        bb.DrawImage(logo_printed, Punkte)
        ' A Bitmap loaded from a file keeps that file locked until it is disposed. Releasing it
        ' right after the single draw frees the image file while the rest of the page is still
        ' being drawn.
        logo_printed.Dispose()

        ''''''''''''''''''''' 1.tages tabele

        dx = 50
        ' dx is the x of the row-label column shared by all three tables. dy is the top of the day
        ' table; the week and month tables are placed at dy + 200 and dy + 400.
        dy = 120

        ' The day table uses dx and dy unchanged, so its labels start at x 50 and its headings at
        ' y 120. That is 30 units below the header separator at y 90.
        print_position_x_day = dx
        print_position_y_day = dy

        ' This is the pitch between neighbouring day columns, added once per step in the chain
        ' below.
        print_deltaX_days = 50
        ' Day values start 130 right of the labels at 50 + 130 = 180 and step by 50, so day7 is at
        ' 480. The labels get 130 units before the first value. A value wider than 50 runs into
        ' the next column, because nothing is clipped.
        print_position_x_day_1 = 130

        ' The chain gives offsets 180, 230, 280, 330, 380 and 430 for day2 to day7. Each line
        ' depends on the one before it, so editing any single intermediate offset also shifts
        ' every column after it.
        print_position_x_day_2 = print_position_x_day_1 + print_deltaX_days
        print_position_x_day_3 = print_position_x_day_2 + print_deltaX_days
        print_position_x_day_4 = print_position_x_day_3 + print_deltaX_days
        print_position_x_day_5 = print_position_x_day_4 + print_deltaX_days
        print_position_x_day_6 = print_position_x_day_5 + print_deltaX_days
        print_position_x_day_7 = print_position_x_day_6 + print_deltaX_days

        ' The headings are literal text numbered 1 to 7, and each column n always reads
        ' final_value_day_n. Reordering a heading without reordering its data would mislabel the
        ' column.
        bb.DrawString("day1", fnt, Brushes.Black, print_position_x_day + print_position_x_day_1, print_position_y_day)
        ' The headings use the table's top y of 120 and exactly the same x as the values below
        ' them, so each column's values start left-aligned under its heading text.
        bb.DrawString("day2", fnt, Brushes.Black, print_position_x_day + print_position_x_day_2, print_position_y_day)
        bb.DrawString("day3", fnt, Brushes.Black, print_position_x_day + print_position_x_day_3, print_position_y_day)
        bb.DrawString("day4", fnt, Brushes.Black, print_position_x_day + print_position_x_day_4, print_position_y_day)
        bb.DrawString("day5", fnt, Brushes.Black, print_position_x_day + print_position_x_day_5, print_position_y_day)
        bb.DrawString("day6", fnt, Brushes.Black, print_position_x_day + print_position_x_day_6, print_position_y_day)
        ' day7's heading and values start at x 50 + 430 = 480. That leaves 310 units up to the
        ' frame's right edge at 790, which the day table does not use.
        bb.DrawString("day7", fnt, Brushes.Black, print_position_x_day + print_position_x_day_7, print_position_y_day)

        ' Rows sit 20 below the column headings and then 15 apart, so the last row is at +140. The
        ' pitch is a fixed 15, not the measured font height, so a font whose line is taller than
        ' 15 makes neighbouring rows overlap.
        bb.DrawString("max battery voltage:", fnt, Brushes.Black, print_position_x_day, print_position_y_day + 20)

        ' Only the two voltage rows pass through kommazahl_into_punktzahl. The other rows use
        ' CStr, which formats with the current culture, so their decimal separator follows the
        ' machine's regional settings.
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_1.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_1, print_position_y_day + 20)
        ' The max voltage row is at y 120 + 20 = 140. Each day's rounded maximum goes through
        ' kommazahl_into_punktzahl first, and the string that function returns is drawn as is,
        ' with no further formatting or padding here.
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_2.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_2, print_position_y_day + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_3.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_3, print_position_y_day + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_4.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_4, print_position_y_day + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_5.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_5, print_position_y_day + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_6.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_6, print_position_y_day + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_7.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_7, print_position_y_day + 20)

        ' The min voltage row is at y 155, one 15-unit pitch below the max row. The label is drawn
        ' at a point origin, so if it measures wider than the gap to the first value column it is
        ' not clipped but runs under day1's value.
        bb.DrawString("min battery voltage:", fnt, Brushes.Black, print_position_x_day, print_position_y_day + 35)

        bb.DrawString(kommazahl_into_punktzahl(final_value_day_1.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_1, print_position_y_day + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_2.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_2, print_position_y_day + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_3.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_3, print_position_y_day + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_4.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_4, print_position_y_day + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_5.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_5, print_position_y_day + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_6.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_6, print_position_y_day + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_day_7.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_7, print_position_y_day + 35)

        ' The soc morning row is at y 170. From this row down every value goes through CStr, so
        ' all of these rows use one formatting path and look alike, even where their decimal
        ' separator differs from the two voltage rows above.
        bb.DrawString("soc morning:", fnt, Brushes.Black, print_position_x_day, print_position_y_day + 50)

        bb.DrawString(CStr(final_value_day_1.soc_morning_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_1, print_position_y_day + 50)
        bb.DrawString(CStr(final_value_day_2.soc_morning_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_2, print_position_y_day + 50)
        bb.DrawString(CStr(final_value_day_3.soc_morning_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_3, print_position_y_day + 50)
        bb.DrawString(CStr(final_value_day_4.soc_morning_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_4, print_position_y_day + 50)
        bb.DrawString(CStr(final_value_day_5.soc_morning_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_5, print_position_y_day + 50)
        bb.DrawString(CStr(final_value_day_6.soc_morning_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_6, print_position_y_day + 50)
        bb.DrawString(CStr(final_value_day_7.soc_morning_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_7, print_position_y_day + 50)


        ' The soc evening row is at y 185. As in every row, column n reads the record with the
        ' same index n as the heading above it, so heading order and record order must stay
        ' together.
        bb.DrawString("soc evening:", fnt, Brushes.Black, print_position_x_day, print_position_y_day + 65)

        bb.DrawString(CStr(final_value_day_1.soc_evening_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_1, print_position_y_day + 65)
        bb.DrawString(CStr(final_value_day_2.soc_evening_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_2, print_position_y_day + 65)
        bb.DrawString(CStr(final_value_day_3.soc_evening_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_3, print_position_y_day + 65)
        bb.DrawString(CStr(final_value_day_4.soc_evening_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_4, print_position_y_day + 65)
        bb.DrawString(CStr(final_value_day_5.soc_evening_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_5, print_position_y_day + 65)
        bb.DrawString(CStr(final_value_day_6.soc_evening_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_6, print_position_y_day + 65)
        bb.DrawString(CStr(final_value_day_7.soc_evening_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_7, print_position_y_day + 65)

        ' The row labelled "PV Amperehours:" is at y 200 and shows each day's A_Hin_f.
        bb.DrawString("PV Amperehours:", fnt, Brushes.Black, print_position_x_day, print_position_y_day + 80)

        bb.DrawString(CStr(final_value_day_1.A_Hin_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_1, print_position_y_day + 80)
        bb.DrawString(CStr(final_value_day_2.A_Hin_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_2, print_position_y_day + 80)
        bb.DrawString(CStr(final_value_day_3.A_Hin_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_3, print_position_y_day + 80)

        bb.DrawString(CStr(final_value_day_4.A_Hin_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_4, print_position_y_day + 80)
        bb.DrawString(CStr(final_value_day_5.A_Hin_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_5, print_position_y_day + 80)
        bb.DrawString(CStr(final_value_day_6.A_Hin_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_6, print_position_y_day + 80)
        bb.DrawString(CStr(final_value_day_7.A_Hin_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_7, print_position_y_day + 80)

        ' The row labelled "Load Amperehours:" is at y 215 and shows A_Hout_f. The label string is
        ' the only thing on the page that tells the reader what a field's numbers mean.
        bb.DrawString("Load Amperehours:", fnt, Brushes.Black, print_position_x_day, print_position_y_day + 95)

        bb.DrawString(CStr(final_value_day_1.A_Hout_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_1, print_position_y_day + 95)
        bb.DrawString(CStr(final_value_day_2.A_Hout_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_2, print_position_y_day + 95)
        bb.DrawString(CStr(final_value_day_3.A_Hout_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_3, print_position_y_day + 95)
        bb.DrawString(CStr(final_value_day_4.A_Hout_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_4, print_position_y_day + 95)
        bb.DrawString(CStr(final_value_day_5.A_Hout_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_5, print_position_y_day + 95)
        bb.DrawString(CStr(final_value_day_6.A_Hout_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_6, print_position_y_day + 95)
        bb.DrawString(CStr(final_value_day_7.A_Hout_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_7, print_position_y_day + 95)

        ' The row labelled "Excess Amperehours:" is at y 230 and shows A_Hover_f. Each value is
        ' printed exactly as stored in its record; nothing here derives it from the rows above.
        bb.DrawString("Excess Amperehours:", fnt, Brushes.Black, print_position_x_day, print_position_y_day + 110)

        bb.DrawString(CStr(final_value_day_1.A_Hover_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_1, print_position_y_day + 110)
        bb.DrawString(CStr(final_value_day_2.A_Hover_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_2, print_position_y_day + 110)
        bb.DrawString(CStr(final_value_day_3.A_Hover_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_3, print_position_y_day + 110)
        bb.DrawString(CStr(final_value_day_4.A_Hover_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_4, print_position_y_day + 110)
        bb.DrawString(CStr(final_value_day_5.A_Hover_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_5, print_position_y_day + 110)
        bb.DrawString(CStr(final_value_day_6.A_Hover_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_6, print_position_y_day + 110)
        bb.DrawString(CStr(final_value_day_7.A_Hover_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_7, print_position_y_day + 110)

        ' The row labelled "max PV current:" is at y 245 and shows Imaxmodul_f for each day.
        bb.DrawString("max PV current:", fnt, Brushes.Black, print_position_x_day, print_position_y_day + 125)

        bb.DrawString(CStr(final_value_day_1.Imaxmodul_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_1, print_position_y_day + 125)
        bb.DrawString(CStr(final_value_day_2.Imaxmodul_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_2, print_position_y_day + 125)
        bb.DrawString(CStr(final_value_day_3.Imaxmodul_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_3, print_position_y_day + 125)

        bb.DrawString(CStr(final_value_day_4.Imaxmodul_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_4, print_position_y_day + 125)
        bb.DrawString(CStr(final_value_day_5.Imaxmodul_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_5, print_position_y_day + 125)
        bb.DrawString(CStr(final_value_day_6.Imaxmodul_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_6, print_position_y_day + 125)
        bb.DrawString(CStr(final_value_day_7.Imaxmodul_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_7, print_position_y_day + 125)

        ' "max Load current:" at y 260 is the day table's last row. A further row at offset +155
        ' would land at y 275, still 45 units above the week headings at y 320.
        bb.DrawString("max Load current:", fnt, Brushes.Black, print_position_x_day, print_position_y_day + 140)

        bb.DrawString(CStr(final_value_day_1.Imaxload_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_1, print_position_y_day + 140)
        bb.DrawString(CStr(final_value_day_2.Imaxload_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_2, print_position_y_day + 140)
        bb.DrawString(CStr(final_value_day_3.Imaxload_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_3, print_position_y_day + 140)

        bb.DrawString(CStr(final_value_day_4.Imaxload_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_4, print_position_y_day + 140)
        bb.DrawString(CStr(final_value_day_5.Imaxload_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_5, print_position_y_day + 140)
        bb.DrawString(CStr(final_value_day_6.Imaxload_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_6, print_position_y_day + 140)
        ' day7's load current at (480, 260) is the last draw of the day table. Nothing after it
        ' depends on the day positions.
        bb.DrawString(CStr(final_value_day_7.Imaxload_f), fnt, Brushes.Black, print_position_x_day + print_position_x_day_7, print_position_y_day + 140)


        ''''''''''''''''''''' 2.tages tabele

        print_position_x_week = dx

        ' With dy = 120 the week table starts at y 320. The day table's last row is at 120 + 140 =
        ' 260, which leaves 60 units minus one line height between the tables.
        print_position_y_week = dy + 200


        ' The week pitch equals the day pitch, so each week column falls exactly under the day
        ' column with the same number.
        print_deltaX_weeks = 50

        ' Week columns use the same 130 offset and 50 pitch as the days, so they line up under
        ' day1 to day4 at x 180 to 330.
        print_position_x_week_1 = 130

        ' Week2 to week4 come out at offsets 180, 230 and 280 and are drawn at x 230, 280 and 330.
        ' Like the day chain, each line depends on the one before it.
        print_position_x_week_2 = print_position_x_week_1 + print_deltaX_weeks
        print_position_x_week_3 = print_position_x_week_2 + print_deltaX_weeks
        print_position_x_week_4 = print_position_x_week_3 + print_deltaX_weeks

        ' The week headings sit at y 320. That same value is the top that every week row offset
        ' below is added to.
        bb.DrawString("week1", fnt, Brushes.Black, print_position_x_week + print_position_x_week_1, print_position_y_week)
        bb.DrawString("week2", fnt, Brushes.Black, print_position_x_week + print_position_x_week_2, print_position_y_week)
        bb.DrawString("week3", fnt, Brushes.Black, print_position_x_week + print_position_x_week_3, print_position_y_week)
        bb.DrawString("week4", fnt, Brushes.Black, print_position_x_week + print_position_x_week_4, print_position_y_week)

        ' The week table repeats the day table's label text and row offsets exactly, so the two
        ' tables read the same line for line, with rows at 340 to 460.
        bb.DrawString("max battery voltage:", fnt, Brushes.Black, print_position_x_week, print_position_y_week + 20)

        ' Weekly voltage maxima also go through kommazahl_into_punktzahl, so the voltage rows of
        ' the day and week tables are formatted by the same function.
        bb.DrawString(kommazahl_into_punktzahl(final_value_week_1.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_1, print_position_y_week + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_week_2.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_2, print_position_y_week + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_week_3.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_3, print_position_y_week + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_week_4.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_4, print_position_y_week + 20)

        ' The week min voltage row is at y 320 + 35 = 355.
        bb.DrawString("min battery voltage:", fnt, Brushes.Black, print_position_x_week, print_position_y_week + 35)

        bb.DrawString(kommazahl_into_punktzahl(final_value_week_1.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_1, print_position_y_week + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_week_2.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_2, print_position_y_week + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_week_3.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_3, print_position_y_week + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_week_4.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_4, print_position_y_week + 35)

        ' The week soc morning row is at y 370, and its values are converted with CStr like the
        ' matching day row.
        bb.DrawString("soc morning:", fnt, Brushes.Black, print_position_x_week, print_position_y_week + 50)

        bb.DrawString(CStr(final_value_week_1.soc_morning_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_1, print_position_y_week + 50)
        bb.DrawString(CStr(final_value_week_2.soc_morning_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_2, print_position_y_week + 50)
        bb.DrawString(CStr(final_value_week_3.soc_morning_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_3, print_position_y_week + 50)
        bb.DrawString(CStr(final_value_week_4.soc_morning_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_4, print_position_y_week + 50)
        ' The soc evening row is at y 385. Draw order inside a table does not affect the layout,
        ' because every call carries its own coordinates; it would matter only where two texts
        ' overlap.
        bb.DrawString("soc evening:", fnt, Brushes.Black, print_position_x_week, print_position_y_week + 65)

        bb.DrawString(CStr(final_value_week_1.soc_evening_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_1, print_position_y_week + 65)
        bb.DrawString(CStr(final_value_week_2.soc_evening_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_2, print_position_y_week + 65)
        bb.DrawString(CStr(final_value_week_3.soc_evening_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_3, print_position_y_week + 65)
        bb.DrawString(CStr(final_value_week_4.soc_evening_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_4, print_position_y_week + 65)

        ' The week "PV Amperehours:" row is at y 400 and shows A_Hin_f of week1 to week4.
        bb.DrawString("PV Amperehours:", fnt, Brushes.Black, print_position_x_week, print_position_y_week + 80)

        bb.DrawString(CStr(final_value_week_1.A_Hin_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_1, print_position_y_week + 80)
        bb.DrawString(CStr(final_value_week_2.A_Hin_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_2, print_position_y_week + 80)
        bb.DrawString(CStr(final_value_week_3.A_Hin_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_3, print_position_y_week + 80)
        bb.DrawString(CStr(final_value_week_4.A_Hin_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_4, print_position_y_week + 80)

        ' The week "Load Amperehours:" row is at y 415 and shows A_Hout_f.
        bb.DrawString("Load Amperehours:", fnt, Brushes.Black, print_position_x_week, print_position_y_week + 95)

        bb.DrawString(CStr(final_value_week_1.A_Hout_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_1, print_position_y_week + 95)
        bb.DrawString(CStr(final_value_week_2.A_Hout_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_2, print_position_y_week + 95)
        bb.DrawString(CStr(final_value_week_3.A_Hout_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_3, print_position_y_week + 95)
        bb.DrawString(CStr(final_value_week_4.A_Hout_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_4, print_position_y_week + 95)

        ' The week "Excess Amperehours:" row is at y 430 and shows A_Hover_f.
        bb.DrawString("Excess Amperehours:", fnt, Brushes.Black, print_position_x_week, print_position_y_week + 110)

        bb.DrawString(CStr(final_value_week_1.A_Hover_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_1, print_position_y_week + 110)
        bb.DrawString(CStr(final_value_week_2.A_Hover_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_2, print_position_y_week + 110)
        bb.DrawString(CStr(final_value_week_3.A_Hover_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_3, print_position_y_week + 110)
        bb.DrawString(CStr(final_value_week_4.A_Hover_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_4, print_position_y_week + 110)

        ' The week "max PV current:" row is at y 445 and shows Imaxmodul_f.
        bb.DrawString("max PV current:", fnt, Brushes.Black, print_position_x_week, print_position_y_week + 125)

        bb.DrawString(CStr(final_value_week_1.Imaxmodul_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_1, print_position_y_week + 125)
        bb.DrawString(CStr(final_value_week_2.Imaxmodul_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_2, print_position_y_week + 125)
        bb.DrawString(CStr(final_value_week_3.Imaxmodul_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_3, print_position_y_week + 125)
        bb.DrawString(CStr(final_value_week_4.Imaxmodul_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_4, print_position_y_week + 125)

        ' "max Load current:" at y 460 is the week table's last row. The month headings start 60
        ' units lower, at y 520.
        bb.DrawString("max Load current:", fnt, Brushes.Black, print_position_x_week, print_position_y_week + 140)

        bb.DrawString(CStr(final_value_week_1.Imaxload_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_1, print_position_y_week + 140)
        bb.DrawString(CStr(final_value_week_2.Imaxload_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_2, print_position_y_week + 140)
        bb.DrawString(CStr(final_value_week_3.Imaxload_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_3, print_position_y_week + 140)
        ' week4's value at (330, 460) is the last draw of the week table.
        bb.DrawString(CStr(final_value_week_4.Imaxload_f), fnt, Brushes.Black, print_position_x_week + print_position_x_week_4, print_position_y_week + 140)


        ''''''''''''''''''''' 3.tages tabele

        print_position_x_month = dx

        ' The month table starts at y 520, and its last row is at 660, well above the logo at y
        ' 1050.
        print_position_y_month = dy + 400


        ' The month pitch of 50 matches the other tables. With twelve columns it is what places
        ' month12 near the frame's right edge.
        print_deltaX_months = 50

        ' Month1 at offset 130 is drawn at x 180, the same x as day1 and week1, so the first value
        ' columns of all three tables line up.
        print_position_x_month_1 = 130

        ' The chain gives month2 to month11 offsets of 180 to 630 in steps of 50. Each line
        ' depends on the one before it, so editing one intermediate offset moves every later
        ' month.
        print_position_x_month_2 = print_position_x_month_1 + print_deltaX_months
        print_position_x_month_3 = print_position_x_month_2 + print_deltaX_months
        print_position_x_month_4 = print_position_x_month_3 + print_deltaX_months
        print_position_x_month_5 = print_position_x_month_4 + print_deltaX_months
        print_position_x_month_6 = print_position_x_month_5 + print_deltaX_months
        print_position_x_month_7 = print_position_x_month_6 + print_deltaX_months
        print_position_x_month_8 = print_position_x_month_7 + print_deltaX_months
        print_position_x_month_9 = print_position_x_month_8 + print_deltaX_months
        print_position_x_month_10 = print_position_x_month_9 + print_deltaX_months
        print_position_x_month_11 = print_position_x_month_10 + print_deltaX_months
        ' month12 lands at 50 + 130 + 11·50 = 730. That leaves 60 units for its text before the
        ' frame's right edge at 790.
        print_position_x_month_12 = print_position_x_month_11 + print_deltaX_months



        ' The month headings are at y 520. Every month row offset below is added to this same top.
        bb.DrawString("month1", fnt, Brushes.Black, print_position_x_month + print_position_x_month_1, print_position_y_month)
        bb.DrawString("month2", fnt, Brushes.Black, print_position_x_month + print_position_x_month_2, print_position_y_month)
        bb.DrawString("month3", fnt, Brushes.Black, print_position_x_month + print_position_x_month_3, print_position_y_month)
        bb.DrawString("month4", fnt, Brushes.Black, print_position_x_month + print_position_x_month_4, print_position_y_month)
        bb.DrawString("month5", fnt, Brushes.Black, print_position_x_month + print_position_x_month_5, print_position_y_month)
        bb.DrawString("month6", fnt, Brushes.Black, print_position_x_month + print_position_x_month_6, print_position_y_month)
        bb.DrawString("month7", fnt, Brushes.Black, print_position_x_month + print_position_x_month_7, print_position_y_month)
        bb.DrawString("month8", fnt, Brushes.Black, print_position_x_month + print_position_x_month_8, print_position_y_month)
        bb.DrawString("month9", fnt, Brushes.Black, print_position_x_month + print_position_x_month_9, print_position_y_month)
        ' "month10" to "month12" are the longest column headings in any table, yet they get the
        ' same 50-unit pitch. Whether they touch the next heading depends only on fnt.
        bb.DrawString("month10", fnt, Brushes.Black, print_position_x_month + print_position_x_month_10, print_position_y_month)
        bb.DrawString("month11", fnt, Brushes.Black, print_position_x_month + print_position_x_month_11, print_position_y_month)
        bb.DrawString("month12", fnt, Brushes.Black, print_position_x_month + print_position_x_month_12, print_position_y_month)

        ' The month "max battery voltage:" row is at y 540.
        bb.DrawString("max battery voltage:", fnt, Brushes.Black, print_position_x_month, print_position_y_month + 20)

        ' Monthly voltage maxima go through kommazahl_into_punktzahl like the day and week rows.
        ' month1's value starts at (180, 540).
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_1.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_1, print_position_y_month + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_2.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_2, print_position_y_month + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_3.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_3, print_position_y_month + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_4.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_4, print_position_y_month + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_5.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_5, print_position_y_month + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_6.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_6, print_position_y_month + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_7.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_7, print_position_y_month + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_8.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_8, print_position_y_month + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_9.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_9, print_position_y_month + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_10.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_10, print_position_y_month + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_11.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_11, print_position_y_month + 20)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_12.U_max_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_12, print_position_y_month + 20)

        ' The month min voltage row is at y 555.
        bb.DrawString("min battery voltage:", fnt, Brushes.Black, print_position_x_month, print_position_y_month + 35)

        bb.DrawString(kommazahl_into_punktzahl(final_value_month_1.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_1, print_position_y_month + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_2.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_2, print_position_y_month + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_3.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_3, print_position_y_month + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_4.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_4, print_position_y_month + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_5.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_5, print_position_y_month + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_6.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_6, print_position_y_month + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_7.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_7, print_position_y_month + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_8.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_8, print_position_y_month + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_9.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_9, print_position_y_month + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_10.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_10, print_position_y_month + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_11.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_11, print_position_y_month + 35)
        bb.DrawString(kommazahl_into_punktzahl(final_value_month_12.U_min_gerundet_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_12, print_position_y_month + 35)

        ' The month soc morning row is at y 570 and uses CStr, the same as the day and week
        ' tables.
        bb.DrawString("soc morning:", fnt, Brushes.Black, print_position_x_month, print_position_y_month + 50)

        bb.DrawString(CStr(final_value_month_1.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_1, print_position_y_month + 50)
        bb.DrawString(CStr(final_value_month_2.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_2, print_position_y_month + 50)
        bb.DrawString(CStr(final_value_month_3.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_3, print_position_y_month + 50)
        bb.DrawString(CStr(final_value_month_4.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_4, print_position_y_month + 50)
        bb.DrawString(CStr(final_value_month_5.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_5, print_position_y_month + 50)
        bb.DrawString(CStr(final_value_month_6.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_6, print_position_y_month + 50)
        bb.DrawString(CStr(final_value_month_7.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_7, print_position_y_month + 50)
        bb.DrawString(CStr(final_value_month_8.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_8, print_position_y_month + 50)
        bb.DrawString(CStr(final_value_month_9.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_9, print_position_y_month + 50)
        bb.DrawString(CStr(final_value_month_10.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_10, print_position_y_month + 50)
        bb.DrawString(CStr(final_value_month_11.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_11, print_position_y_month + 50)
        bb.DrawString(CStr(final_value_month_12.soc_morning_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_12, print_position_y_month + 50)

        ' The month soc evening row is at y 585.
        bb.DrawString("soc evening:", fnt, Brushes.Black, print_position_x_month, print_position_y_month + 65)

        bb.DrawString(CStr(final_value_month_1.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_1, print_position_y_month + 65)
        bb.DrawString(CStr(final_value_month_2.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_2, print_position_y_month + 65)
        bb.DrawString(CStr(final_value_month_3.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_3, print_position_y_month + 65)
        bb.DrawString(CStr(final_value_month_4.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_4, print_position_y_month + 65)
        bb.DrawString(CStr(final_value_month_5.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_5, print_position_y_month + 65)
        bb.DrawString(CStr(final_value_month_6.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_6, print_position_y_month + 65)
        bb.DrawString(CStr(final_value_month_7.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_7, print_position_y_month + 65)
        bb.DrawString(CStr(final_value_month_8.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_8, print_position_y_month + 65)
        bb.DrawString(CStr(final_value_month_9.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_9, print_position_y_month + 65)
        bb.DrawString(CStr(final_value_month_10.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_10, print_position_y_month + 65)
        bb.DrawString(CStr(final_value_month_11.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_11, print_position_y_month + 65)
        bb.DrawString(CStr(final_value_month_12.soc_evening_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_12, print_position_y_month + 65)


        ' The month "PV Amperehours:" row is at y 600 and shows A_Hin_f of month1 to month12.
        bb.DrawString("PV Amperehours:", fnt, Brushes.Black, print_position_x_month, print_position_y_month + 80)

        bb.DrawString(CStr(final_value_month_1.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_1, print_position_y_month + 80)
        bb.DrawString(CStr(final_value_month_2.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_2, print_position_y_month + 80)
        bb.DrawString(CStr(final_value_month_3.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_3, print_position_y_month + 80)
        bb.DrawString(CStr(final_value_month_4.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_4, print_position_y_month + 80)
        bb.DrawString(CStr(final_value_month_5.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_5, print_position_y_month + 80)
        bb.DrawString(CStr(final_value_month_6.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_6, print_position_y_month + 80)
        bb.DrawString(CStr(final_value_month_7.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_7, print_position_y_month + 80)
        bb.DrawString(CStr(final_value_month_8.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_8, print_position_y_month + 80)
        bb.DrawString(CStr(final_value_month_9.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_9, print_position_y_month + 80)
        bb.DrawString(CStr(final_value_month_10.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_10, print_position_y_month + 80)
        bb.DrawString(CStr(final_value_month_11.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_11, print_position_y_month + 80)
        bb.DrawString(CStr(final_value_month_12.A_Hin_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_12, print_position_y_month + 80)
        ' The month "Load Amperehours:" row is at y 615 and shows A_Hout_f.
        bb.DrawString("Load Amperehours:", fnt, Brushes.Black, print_position_x_month, print_position_y_month + 95)

        bb.DrawString(CStr(final_value_month_1.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_1, print_position_y_month + 95)
        bb.DrawString(CStr(final_value_month_2.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_2, print_position_y_month + 95)
        bb.DrawString(CStr(final_value_month_3.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_3, print_position_y_month + 95)
        bb.DrawString(CStr(final_value_month_4.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_4, print_position_y_month + 95)
        bb.DrawString(CStr(final_value_month_5.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_5, print_position_y_month + 95)
        bb.DrawString(CStr(final_value_month_6.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_6, print_position_y_month + 95)
        bb.DrawString(CStr(final_value_month_7.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_7, print_position_y_month + 95)
        bb.DrawString(CStr(final_value_month_8.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_8, print_position_y_month + 95)
        bb.DrawString(CStr(final_value_month_9.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_9, print_position_y_month + 95)
        bb.DrawString(CStr(final_value_month_10.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_10, print_position_y_month + 95)
        bb.DrawString(CStr(final_value_month_11.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_11, print_position_y_month + 95)
        bb.DrawString(CStr(final_value_month_12.A_Hout_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_12, print_position_y_month + 95)

        ' The month "Excess Amperehours:" row is at y 630 and shows A_Hover_f.
        bb.DrawString("Excess Amperehours:", fnt, Brushes.Black, print_position_x_month, print_position_y_month + 110)

        bb.DrawString(CStr(final_value_month_1.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_1, print_position_y_month + 110)
        bb.DrawString(CStr(final_value_month_2.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_2, print_position_y_month + 110)
        bb.DrawString(CStr(final_value_month_3.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_3, print_position_y_month + 110)
        bb.DrawString(CStr(final_value_month_4.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_4, print_position_y_month + 110)
        bb.DrawString(CStr(final_value_month_5.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_5, print_position_y_month + 110)
        bb.DrawString(CStr(final_value_month_6.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_6, print_position_y_month + 110)
        bb.DrawString(CStr(final_value_month_7.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_7, print_position_y_month + 110)
        bb.DrawString(CStr(final_value_month_8.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_8, print_position_y_month + 110)
        bb.DrawString(CStr(final_value_month_9.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_9, print_position_y_month + 110)
        bb.DrawString(CStr(final_value_month_10.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_10, print_position_y_month + 110)
        bb.DrawString(CStr(final_value_month_11.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_11, print_position_y_month + 110)
        bb.DrawString(CStr(final_value_month_12.A_Hover_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_12, print_position_y_month + 110)

        ' The month "max PV current:" row is at y 645 and shows Imaxmodul_f.
        bb.DrawString("max PV current:", fnt, Brushes.Black, print_position_x_month, print_position_y_month + 125)

        bb.DrawString(CStr(final_value_month_1.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_1, print_position_y_month + 125)
        bb.DrawString(CStr(final_value_month_2.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_2, print_position_y_month + 125)
        bb.DrawString(CStr(final_value_month_3.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_3, print_position_y_month + 125)
        bb.DrawString(CStr(final_value_month_4.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_4, print_position_y_month + 125)
        bb.DrawString(CStr(final_value_month_5.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_5, print_position_y_month + 125)
        bb.DrawString(CStr(final_value_month_6.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_6, print_position_y_month + 125)
        bb.DrawString(CStr(final_value_month_7.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_7, print_position_y_month + 125)
        bb.DrawString(CStr(final_value_month_8.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_8, print_position_y_month + 125)
        bb.DrawString(CStr(final_value_month_9.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_9, print_position_y_month + 125)
        bb.DrawString(CStr(final_value_month_10.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_10, print_position_y_month + 125)
        bb.DrawString(CStr(final_value_month_11.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_11, print_position_y_month + 125)
        bb.DrawString(CStr(final_value_month_12.Imaxmodul_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_12, print_position_y_month + 125)

        ' "max Load current:" at y 660 is the month table's last row and the lowest text on the
        ' page above the logo.
        bb.DrawString("max Load current:", fnt, Brushes.Black, print_position_x_month, print_position_y_month + 140)

        bb.DrawString(CStr(final_value_month_1.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_1, print_position_y_month + 140)
        bb.DrawString(CStr(final_value_month_2.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_2, print_position_y_month + 140)
        bb.DrawString(CStr(final_value_month_3.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_3, print_position_y_month + 140)
        bb.DrawString(CStr(final_value_month_4.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_4, print_position_y_month + 140)
        bb.DrawString(CStr(final_value_month_5.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_5, print_position_y_month + 140)
        bb.DrawString(CStr(final_value_month_6.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_6, print_position_y_month + 140)
        bb.DrawString(CStr(final_value_month_7.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_7, print_position_y_month + 140)
        bb.DrawString(CStr(final_value_month_8.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_8, print_position_y_month + 140)
        bb.DrawString(CStr(final_value_month_9.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_9, print_position_y_month + 140)
        bb.DrawString(CStr(final_value_month_10.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_10, print_position_y_month + 140)
        bb.DrawString(CStr(final_value_month_11.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_11, print_position_y_month + 140)
        ' month12's value at (730, 660) is the last text drawn. Its distance to the logo at y 1050
        ' leaves the middle of the page empty.
        bb.DrawString(CStr(final_value_month_12.Imaxload_f), fnt, Brushes.Black, print_position_x_month + print_position_x_month_12, print_position_y_month + 140)

        ' Only objects created in this function are disposed here. The Graphics, fnt and the
        ' TextBox belong to the caller and stay open. All text uses Brushes.Black, a shared brush
        ' owned by the framework, so it is not disposed.
        gesamt_ausdruck_pen.Dispose()
        buffer_pen.Dispose()
        myBrush.Dispose()
        text_format.Dispose()
    End Function

    ''' <summary>
    ''' Free-text layout. It outlines dd, prints the TextBox lines from dd's top-left corner, then
    ''' draws the day, week and month tables at fixed positions that do not depend on dd or on how
    ''' much text was printed. There is no header frame, date or logo in this layout.
    ''' </summary>
    Function Datenlogger_ausdrucken_(ByRef bb As Graphics, ByRef dd As Rectangle, ByRef fnt As Font, ByRef Druck_TextBox As System.Windows.Forms.TextBox)
        ' g and textFont are only new names for bb and fnt. Graphics and Font are classes, so both
        ' names refer to the caller's objects and nothing is copied or owned here.
        Dim g As Graphics = bb
        Dim textFont As Font = fnt
        ' textX and textY start at dd's top-left corner. textX stays fixed while textY moves down
        ' one line per TextBox line, so every line starts at rect.X.
        Dim textX As Single
        Dim textY As Single
        ' textLine counts from 0 to Lines.Length − 1. With three lines it takes the values 0, 1
        ' and 2.
        Dim textLine As Integer
        ' lineHeight is measured once, before the loop, so every TextBox line gets the same
        ' vertical step whatever characters it contains.
        Dim lineHeight As Single
        Dim layout As RectangleF
        ' Rectangle is a structure, so rect is a copy of dd. Nothing in this function writes to
        ' rect or dd, so dd comes back unchanged.
        Dim rect As Rectangle = dd
        ' A single StringFormat is created and reused for every TextBox line.
        Dim sf As StringFormat

        ' deltaX_days is the label column x, 100, shared by all three tables in this layout. It is
        ' set to 100 again before the week and month tables.
        Dim deltaX_days As Integer
        ' These offsets are relative to the label column. day1's offset of 200 puts its column at
        ' x 300.
        Dim deltaX_day_1 As Integer
        Dim deltaX_day_2 As Integer
        Dim deltaX_day_3 As Integer
        Dim deltaX_day_4 As Integer
        Dim deltaX_day_5 As Integer
        Dim deltaX_day_6 As Integer
        Dim deltaX_day_7 As Integer

        ' text_position_y first holds the top of the week table and is reassigned to the top of
        ' the month table later, so each table's rows are computed from the value current at that
        ' point.
        Dim text_position_y As Integer

        ' The week offsets are computed on their own from 200 with a pitch of 45, separately from
        ' the day offsets.
        Dim deltaX_week_1 As Integer
        Dim deltaX_week_2 As Integer
        Dim deltaX_week_3 As Integer
        Dim deltaX_week_4 As Integer

        ' The month offsets start from 100, not 200, and use the same pitch of 45.
        Dim deltaX_month_1 As Integer
        Dim deltaX_month_2 As Integer
        Dim deltaX_month_3 As Integer
        Dim deltaX_month_4 As Integer
        Dim deltaX_month_5 As Integer
        Dim deltaX_month_6 As Integer
        Dim deltaX_month_7 As Integer
        Dim deltaX_month_8 As Integer
        Dim deltaX_month_9 As Integer
        Dim deltaX_month_10 As Integer
        Dim deltaX_month_11 As Integer
        Dim deltaX_month_12 As Integer


        ' This is the top of the day table in this layout. It is a fixed 100 and does not depend
        ' on dd or on how many text lines are drawn.
        Dim text_posistion_y_day1 As Integer


        ' The border is drawn 1 unit wide with Pens.Black around exactly the rectangle passed in,
        ' before any text is drawn.
        g.DrawRectangle(Pens.Black, rect)

        ' rect.X and rect.Y are Integer values and widen to Single without loss, so the text
        ' starts exactly on the corner of the border drawn just above.
        textX = rect.X
        textY = rect.Y

        ' MeasureString returns its size in g's current page units, so lineHeight is in the same
        ' coordinate system as textY and layout, whatever PageUnit the caller has set on the
        ' Graphics.
        lineHeight = g.MeasureString("X", textFont).Height
        ' NoWrap keeps each TextBox line on one row. Because a layout rectangle is passed and
        ' NoClip is not set, a line wider than rect.Width is cut off at the rectangle's right
        ' edge.
        sf = New StringFormat(StringFormatFlags.NoWrap)


        ' An empty TextBox gives an empty Lines array, so the loop body never runs and only the
        ' border and the tables appear. The loop does not stop at the rectangle's bottom edge:
        ' every line is drawn, for example 40 lines at a height of 15 end 600 units below rect.Y.
        For textLine = 0 To Druck_TextBox.Lines.Length - 1

            ' Each line gets a one-line-high box as wide as rect, starting exactly at rect.X. The
            ' text has no inset from the border drawn just above.
            layout = New RectangleF(textX, textY, rect.Width, lineHeight)
            ' Lines builds its array from the TextBox's current text whenever it is read, and the
            ' loop's upper bound was fixed once when the For began. An empty line still advances
            ' textY, so blank lines keep their vertical space on the page.
            g.DrawString(Druck_TextBox.Lines(textLine), textFont, Brushes.Black, layout, sf)

            ' Lines are spaced by the measured height of "X" in textFont. With a height of 15 and
            ' rect.Y = 50, the third line (index 2) starts at y 80.
            textY += lineHeight

        Next


        '''''''''''''''''''''''''''''''''' tage 
        deltaX_days = 100
        ' Day values start at 100 + 200 = 300 and step by 45, so day7 is at 300 + 6·45 = 570. Each
        ' offset is built from deltaX_day_1 plus a multiple of 45, so changing the pitch means
        ' changing every 45, not just one.
        deltaX_day_1 = 200
        ' Unlike the first layout, each offset is built from day1 plus a multiple of 45, not from
        ' the previous column. Changing one of these lines moves only that column; day2 is 245 and
        ' is drawn at x 345.
        deltaX_day_2 = deltaX_day_1 + 45
        deltaX_day_3 = deltaX_day_1 + 2 * 45
        deltaX_day_4 = deltaX_day_1 + 3 * 45
        deltaX_day_5 = deltaX_day_1 + 4 * 45
        deltaX_day_6 = deltaX_day_1 + 5 * 45
        deltaX_day_7 = deltaX_day_1 + 6 * 45

        ' The day table is pinned at y 100 and does not move down with the text drawn above. If
        ' the TextBox has enough lines to reach y 100, the text and the tables are drawn over each
        ' other.
        text_posistion_y_day1 = 100

        ' The day headings sit at y 100, with day1 at x 300 and day7 at x 570. These positions
        ' come from the literals alone, not from dd.
        g.DrawString("day1", textFont, Brushes.Black, deltaX_days + deltaX_day_1, text_posistion_y_day1)
        g.DrawString("day2", textFont, Brushes.Black, deltaX_days + deltaX_day_2, text_posistion_y_day1)
        g.DrawString("day3", textFont, Brushes.Black, deltaX_days + deltaX_day_3, text_posistion_y_day1)
        g.DrawString("day4", textFont, Brushes.Black, deltaX_days + deltaX_day_4, text_posistion_y_day1)
        g.DrawString("day5", textFont, Brushes.Black, deltaX_days + deltaX_day_5, text_posistion_y_day1)
        g.DrawString("day6", textFont, Brushes.Black, deltaX_days + deltaX_day_6, text_posistion_y_day1)
        g.DrawString("day7", textFont, Brushes.Black, deltaX_days + deltaX_day_7, text_posistion_y_day1)

        ' Same row scheme as the first layout: 20 below the headings, then 15 apart, ending at
        ' +140.
        g.DrawString("max battery voltage:", textFont, Brushes.Black, deltaX_days, text_posistion_y_day1 + 20)


        ' The max voltage row is at y 120. Its values go through kommazahl_into_punktzahl, as in
        ' the first layout.
        g.DrawString(kommazahl_into_punktzahl(final_value_day_1.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_1, text_posistion_y_day1 + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_2.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_2, text_posistion_y_day1 + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_3.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_3, text_posistion_y_day1 + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_4.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_4, text_posistion_y_day1 + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_5.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_5, text_posistion_y_day1 + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_6.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_6, text_posistion_y_day1 + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_7.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_7, text_posistion_y_day1 + 20)

        ' The min voltage row is at y 135.
        g.DrawString("min battery voltage:", textFont, Brushes.Black, deltaX_days, text_posistion_y_day1 + 35)

        g.DrawString(kommazahl_into_punktzahl(final_value_day_1.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_1, text_posistion_y_day1 + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_2.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_2, text_posistion_y_day1 + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_3.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_3, text_posistion_y_day1 + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_4.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_4, text_posistion_y_day1 + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_5.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_5, text_posistion_y_day1 + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_6.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_6, text_posistion_y_day1 + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_day_7.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_day_7, text_posistion_y_day1 + 35)

        ' The soc morning row is at y 150, and from here on values are converted with CStr.
        g.DrawString("soc morning:", textFont, Brushes.Black, deltaX_days, text_posistion_y_day1 + 50)

        g.DrawString(CStr(final_value_day_1.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_day_1, text_posistion_y_day1 + 50)
        g.DrawString(CStr(final_value_day_2.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_day_2, text_posistion_y_day1 + 50)
        g.DrawString(CStr(final_value_day_3.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_day_3, text_posistion_y_day1 + 50)
        g.DrawString(CStr(final_value_day_4.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_day_4, text_posistion_y_day1 + 50)
        g.DrawString(CStr(final_value_day_5.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_day_5, text_posistion_y_day1 + 50)
        g.DrawString(CStr(final_value_day_6.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_day_6, text_posistion_y_day1 + 50)
        g.DrawString(CStr(final_value_day_7.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_day_7, text_posistion_y_day1 + 50)


        ' The soc evening row is at y 165.
        g.DrawString("soc evening:", textFont, Brushes.Black, deltaX_days, text_posistion_y_day1 + 65)

        g.DrawString(CStr(final_value_day_1.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_day_1, text_posistion_y_day1 + 65)
        g.DrawString(CStr(final_value_day_2.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_day_2, text_posistion_y_day1 + 65)
        g.DrawString(CStr(final_value_day_3.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_day_3, text_posistion_y_day1 + 65)
        g.DrawString(CStr(final_value_day_4.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_day_4, text_posistion_y_day1 + 65)
        g.DrawString(CStr(final_value_day_5.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_day_5, text_posistion_y_day1 + 65)
        g.DrawString(CStr(final_value_day_6.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_day_6, text_posistion_y_day1 + 65)
        g.DrawString(CStr(final_value_day_7.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_day_7, text_posistion_y_day1 + 65)

        ' The "PV Amperehours:" row is at y 180 and shows A_Hin_f.
        g.DrawString("PV Amperehours:", textFont, Brushes.Black, deltaX_days, text_posistion_y_day1 + 80)

        g.DrawString(CStr(final_value_day_1.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_day_1, text_posistion_y_day1 + 80)
        g.DrawString(CStr(final_value_day_2.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_day_2, text_posistion_y_day1 + 80)
        g.DrawString(CStr(final_value_day_3.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_day_3, text_posistion_y_day1 + 80)
        g.DrawString(CStr(final_value_day_4.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_day_4, text_posistion_y_day1 + 80)
        g.DrawString(CStr(final_value_day_5.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_day_5, text_posistion_y_day1 + 80)
        g.DrawString(CStr(final_value_day_6.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_day_6, text_posistion_y_day1 + 80)
        g.DrawString(CStr(final_value_day_7.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_day_7, text_posistion_y_day1 + 80)

        ' The "Load Amperehours:" row is at y 195 and shows A_Hout_f.
        g.DrawString("Load Amperehours:", textFont, Brushes.Black, deltaX_days, text_posistion_y_day1 + 95)

        g.DrawString(CStr(final_value_day_1.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_day_1, text_posistion_y_day1 + 95)
        g.DrawString(CStr(final_value_day_2.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_day_2, text_posistion_y_day1 + 95)
        g.DrawString(CStr(final_value_day_3.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_day_3, text_posistion_y_day1 + 95)
        g.DrawString(CStr(final_value_day_4.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_day_4, text_posistion_y_day1 + 95)
        g.DrawString(CStr(final_value_day_5.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_day_5, text_posistion_y_day1 + 95)
        g.DrawString(CStr(final_value_day_6.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_day_6, text_posistion_y_day1 + 95)
        g.DrawString(CStr(final_value_day_7.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_day_7, text_posistion_y_day1 + 95)

        ' The "Excess Amperehours:" row is at y 210 and shows A_Hover_f.
        g.DrawString("Excess Amperehours:", textFont, Brushes.Black, deltaX_days, text_posistion_y_day1 + 110)

        g.DrawString(CStr(final_value_day_1.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_day_1, text_posistion_y_day1 + 110)
        g.DrawString(CStr(final_value_day_2.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_day_2, text_posistion_y_day1 + 110)
        g.DrawString(CStr(final_value_day_3.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_day_3, text_posistion_y_day1 + 110)
        g.DrawString(CStr(final_value_day_4.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_day_4, text_posistion_y_day1 + 110)
        g.DrawString(CStr(final_value_day_5.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_day_5, text_posistion_y_day1 + 110)
        g.DrawString(CStr(final_value_day_6.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_day_6, text_posistion_y_day1 + 110)
        g.DrawString(CStr(final_value_day_7.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_day_7, text_posistion_y_day1 + 110)

        ' The "max PV current:" row is at y 225 and shows Imaxmodul_f.
        g.DrawString("max PV current:", textFont, Brushes.Black, deltaX_days, text_posistion_y_day1 + 125)

        g.DrawString(CStr(final_value_day_1.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_day_1, text_posistion_y_day1 + 125)
        g.DrawString(CStr(final_value_day_2.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_day_2, text_posistion_y_day1 + 125)
        g.DrawString(CStr(final_value_day_3.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_day_3, text_posistion_y_day1 + 125)
        g.DrawString(CStr(final_value_day_4.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_day_4, text_posistion_y_day1 + 125)
        g.DrawString(CStr(final_value_day_5.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_day_5, text_posistion_y_day1 + 125)
        g.DrawString(CStr(final_value_day_6.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_day_6, text_posistion_y_day1 + 125)
        g.DrawString(CStr(final_value_day_7.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_day_7, text_posistion_y_day1 + 125)

        ' "max Load current:" at y 240 is the day table's last row in this layout.
        g.DrawString("max Load current:", textFont, Brushes.Black, deltaX_days, text_posistion_y_day1 + 140)

        g.DrawString(CStr(final_value_day_1.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_day_1, text_posistion_y_day1 + 140)
        g.DrawString(CStr(final_value_day_2.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_day_2, text_posistion_y_day1 + 140)
        g.DrawString(CStr(final_value_day_3.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_day_3, text_posistion_y_day1 + 140)
        g.DrawString(CStr(final_value_day_4.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_day_4, text_posistion_y_day1 + 140)
        g.DrawString(CStr(final_value_day_5.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_day_5, text_posistion_y_day1 + 140)
        g.DrawString(CStr(final_value_day_6.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_day_6, text_posistion_y_day1 + 140)
        ' day7's value at (570, 240) is the last draw of the day table.
        g.DrawString(CStr(final_value_day_7.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_day_7, text_posistion_y_day1 + 140)



        '''''''''''''''''''''''''''''''''' week


        deltaX_days = 100
        ' deltaX_days is set to the same 100 again just above, so the week labels share the day
        ' table's label column. The week columns fall at 300 to 435, under day1 to day4.
        deltaX_week_1 = 200
        ' The week offsets come out as 245, 290 and 335 for week2 to week4, which places the
        ' columns at x 345, 390 and 435, under day2 to day4.
        deltaX_week_2 = deltaX_week_1 + 45
        deltaX_week_3 = deltaX_week_1 + 2 * 45
        deltaX_week_4 = deltaX_week_1 + 3 * 45

        ' The week table starts 200 below the day table. The day table's last row is at 100 + 140
        ' = 240, so the gap to 300 is 60 units minus one line height.
        text_position_y = 100 + 200

        ' The week headings sit at y 300. All week rows below add their offset to text_position_y.
        g.DrawString("week1", textFont, Brushes.Black, deltaX_days + deltaX_week_1, text_position_y)
        g.DrawString("week2", textFont, Brushes.Black, deltaX_days + deltaX_week_2, text_position_y)
        g.DrawString("week3", textFont, Brushes.Black, deltaX_days + deltaX_week_3, text_position_y)
        g.DrawString("week4", textFont, Brushes.Black, deltaX_days + deltaX_week_4, text_position_y)

        ' The week "max battery voltage:" row is at y 320.
        g.DrawString("max battery voltage:", textFont, Brushes.Black, deltaX_days, text_position_y + 20)


        ' Weekly voltage maxima go through kommazahl_into_punktzahl, like the day voltage rows.
        g.DrawString(kommazahl_into_punktzahl(final_value_week_1.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_week_1, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_week_2.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_week_2, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_week_3.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_week_3, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_week_4.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_week_4, text_position_y + 20)

        ' The week min voltage row is at y 335.
        g.DrawString("min battery voltage:", textFont, Brushes.Black, deltaX_days, text_position_y + 35)

        g.DrawString(kommazahl_into_punktzahl(final_value_week_1.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_week_1, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_week_2.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_week_2, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_week_3.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_week_3, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_week_4.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_week_4, text_position_y + 35)

        ' The week soc morning row is at y 350.
        g.DrawString("soc morning:", textFont, Brushes.Black, deltaX_days, text_position_y + 50)

        g.DrawString(CStr(final_value_week_1.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_week_1, text_position_y + 50)
        g.DrawString(CStr(final_value_week_2.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_week_2, text_position_y + 50)
        g.DrawString(CStr(final_value_week_3.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_week_3, text_position_y + 50)
        g.DrawString(CStr(final_value_week_4.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_week_4, text_position_y + 50)


        ' The week soc evening row is at y 365.
        g.DrawString("soc evening:", textFont, Brushes.Black, deltaX_days, text_position_y + 65)

        g.DrawString(CStr(final_value_week_1.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_week_1, text_position_y + 65)
        g.DrawString(CStr(final_value_week_2.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_week_2, text_position_y + 65)
        g.DrawString(CStr(final_value_week_3.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_week_3, text_position_y + 65)
        g.DrawString(CStr(final_value_week_4.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_week_4, text_position_y + 65)


        ' The week "PV Amperehours:" row is at y 380.
        g.DrawString("PV Amperehours:", textFont, Brushes.Black, deltaX_days, text_position_y + 80)

        g.DrawString(CStr(final_value_week_1.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_week_1, text_position_y + 80)
        g.DrawString(CStr(final_value_week_2.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_week_2, text_position_y + 80)
        g.DrawString(CStr(final_value_week_3.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_week_3, text_position_y + 80)
        g.DrawString(CStr(final_value_week_4.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_week_4, text_position_y + 80)


        ' The week "Load Amperehours:" row is at y 395.
        g.DrawString("Load Amperehours:", textFont, Brushes.Black, deltaX_days, text_position_y + 95)

        g.DrawString(CStr(final_value_week_1.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_week_1, text_position_y + 95)
        g.DrawString(CStr(final_value_week_2.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_week_2, text_position_y + 95)
        g.DrawString(CStr(final_value_week_3.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_week_3, text_position_y + 95)
        g.DrawString(CStr(final_value_week_4.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_week_4, text_position_y + 95)


        ' The week "Excess Amperehours:" row is at y 410.
        g.DrawString("Excess Amperehours:", textFont, Brushes.Black, deltaX_days, text_position_y + 110)

        g.DrawString(CStr(final_value_week_1.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_week_1, text_position_y + 110)
        g.DrawString(CStr(final_value_week_2.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_week_2, text_position_y + 110)
        g.DrawString(CStr(final_value_week_3.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_week_3, text_position_y + 110)
        g.DrawString(CStr(final_value_week_4.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_week_4, text_position_y + 110)

        ' The week "max PV current:" row is at y 425.
        g.DrawString("max PV current:", textFont, Brushes.Black, deltaX_days, text_position_y + 125)

        g.DrawString(CStr(final_value_week_1.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_week_1, text_position_y + 125)
        g.DrawString(CStr(final_value_week_2.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_week_2, text_position_y + 125)
        g.DrawString(CStr(final_value_week_3.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_week_3, text_position_y + 125)
        g.DrawString(CStr(final_value_week_4.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_week_4, text_position_y + 125)


        ' "max Load current:" at y 440 is the week table's last row; the month headings follow at
        ' y 500.
        g.DrawString("max Load current:", textFont, Brushes.Black, deltaX_days, text_position_y + 140)

        g.DrawString(CStr(final_value_week_1.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_week_1, text_position_y + 140)
        g.DrawString(CStr(final_value_week_2.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_week_2, text_position_y + 140)
        g.DrawString(CStr(final_value_week_3.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_week_3, text_position_y + 140)
        ' week4's value at (435, 440) is the last draw of the week table.
        g.DrawString(CStr(final_value_week_4.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_week_4, text_position_y + 140)

        '''''''''''''''''''''''''''''''''' monate


        deltaX_days = 100


        ' Month columns start at offset 100, not 200, so month1 sits at 200 and month12 at 200 +
        ' 11·45 = 695. That leaves the row labels only 100 units before the first value, half the
        ' room they get in the day and week tables. Longer labels such as "max battery voltage:"
        ' must fit in that width or they run under month1's values.
        deltaX_month_1 = 100
        ' month2 gets offset 145 and is drawn at x 245. Each month is offset from month1 by a
        ' multiple of 45, so a single line can be changed without moving the others.
        deltaX_month_2 = deltaX_month_1 + 45
        deltaX_month_3 = deltaX_month_1 + 2 * 45
        deltaX_month_4 = deltaX_month_1 + 3 * 45
        deltaX_month_5 = deltaX_month_1 + 4 * 45
        deltaX_month_6 = deltaX_month_1 + 5 * 45
        deltaX_month_7 = deltaX_month_1 + 6 * 45
        deltaX_month_8 = deltaX_month_1 + 7 * 45
        deltaX_month_9 = deltaX_month_1 + 8 * 45
        deltaX_month_10 = deltaX_month_1 + 9 * 45
        deltaX_month_11 = deltaX_month_1 + 10 * 45
        ' month12's offset is 100 + 11·45 = 595, which puts its column at x 695.
        deltaX_month_12 = deltaX_month_1 + 11 * 45

        ' The month table starts at y 500, 200 below the week table, keeping the same 60-unit
        ' spacing between tables.
        text_position_y = 100 + 400

        ' The month headings sit at y 500, with month1 at x 200. That is 100 left of day1 and
        ' week1 at x 300, so the month columns do not line up under the day and week columns in
        ' this layout.
        g.DrawString("month1", textFont, Brushes.Black, deltaX_days + deltaX_month_1, text_position_y)
        g.DrawString("month2", textFont, Brushes.Black, deltaX_days + deltaX_month_2, text_position_y)
        g.DrawString("month3", textFont, Brushes.Black, deltaX_days + deltaX_month_3, text_position_y)
        g.DrawString("month4", textFont, Brushes.Black, deltaX_days + deltaX_month_4, text_position_y)
        g.DrawString("month5", textFont, Brushes.Black, deltaX_days + deltaX_month_5, text_position_y)
        g.DrawString("month6", textFont, Brushes.Black, deltaX_days + deltaX_month_6, text_position_y)
        g.DrawString("month7", textFont, Brushes.Black, deltaX_days + deltaX_month_7, text_position_y)
        g.DrawString("month8", textFont, Brushes.Black, deltaX_days + deltaX_month_8, text_position_y)
        g.DrawString("month9", textFont, Brushes.Black, deltaX_days + deltaX_month_9, text_position_y)
        g.DrawString("month10", textFont, Brushes.Black, deltaX_days + deltaX_month_10, text_position_y)
        g.DrawString("month11", textFont, Brushes.Black, deltaX_days + deltaX_month_11, text_position_y)
        ' The month12 heading starts at x 695. The headings "month10" to "month12" get only 45
        ' units each, so whether they touch depends on textFont alone.
        g.DrawString("month12", textFont, Brushes.Black, deltaX_days + deltaX_month_12, text_position_y)


        g.DrawString("max battery voltage:", textFont, Brushes.Black, deltaX_days, text_position_y + 20)


        ' The month max voltage row is at y 520, and its values go through
        ' kommazahl_into_punktzahl.
        g.DrawString(kommazahl_into_punktzahl(final_value_month_1.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_1, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_2.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_2, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_3.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_3, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_4.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_4, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_5.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_5, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_6.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_6, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_7.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_7, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_8.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_8, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_9.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_9, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_10.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_10, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_11.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_11, text_position_y + 20)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_12.U_max_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_12, text_position_y + 20)


        ' The month min voltage row is at y 535.
        g.DrawString("min battery voltage:", textFont, Brushes.Black, deltaX_days, text_position_y + 35)

        g.DrawString(kommazahl_into_punktzahl(final_value_month_1.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_1, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_2.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_2, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_3.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_3, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_4.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_4, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_5.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_5, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_6.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_6, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_7.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_7, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_8.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_8, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_9.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_9, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_10.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_10, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_11.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_11, text_position_y + 35)
        g.DrawString(kommazahl_into_punktzahl(final_value_month_12.U_min_gerundet_f), textFont, Brushes.Black, deltaX_days + deltaX_month_12, text_position_y + 35)

        ' The month soc morning row is at y 550.
        g.DrawString("soc morning:", textFont, Brushes.Black, deltaX_days, text_position_y + 50)

        g.DrawString(CStr(final_value_month_1.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_1, text_position_y + 50)
        g.DrawString(CStr(final_value_month_2.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_2, text_position_y + 50)
        g.DrawString(CStr(final_value_month_3.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_3, text_position_y + 50)
        g.DrawString(CStr(final_value_month_4.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_4, text_position_y + 50)
        g.DrawString(CStr(final_value_month_5.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_5, text_position_y + 50)
        g.DrawString(CStr(final_value_month_6.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_6, text_position_y + 50)
        g.DrawString(CStr(final_value_month_7.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_7, text_position_y + 50)
        g.DrawString(CStr(final_value_month_8.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_8, text_position_y + 50)
        g.DrawString(CStr(final_value_month_9.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_9, text_position_y + 50)
        g.DrawString(CStr(final_value_month_10.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_10, text_position_y + 50)
        g.DrawString(CStr(final_value_month_11.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_11, text_position_y + 50)
        g.DrawString(CStr(final_value_month_12.soc_morning_f), textFont, Brushes.Black, deltaX_days + deltaX_month_12, text_position_y + 50)


        ' The month soc evening row is at y 565.
        g.DrawString("soc evening:", textFont, Brushes.Black, deltaX_days, text_position_y + 65)

        g.DrawString(CStr(final_value_month_1.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_1, text_position_y + 65)
        g.DrawString(CStr(final_value_month_2.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_2, text_position_y + 65)
        g.DrawString(CStr(final_value_month_3.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_3, text_position_y + 65)
        g.DrawString(CStr(final_value_month_4.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_4, text_position_y + 65)
        g.DrawString(CStr(final_value_month_5.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_5, text_position_y + 65)
        g.DrawString(CStr(final_value_month_6.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_6, text_position_y + 65)
        g.DrawString(CStr(final_value_month_7.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_7, text_position_y + 65)
        g.DrawString(CStr(final_value_month_8.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_8, text_position_y + 65)
        g.DrawString(CStr(final_value_month_9.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_9, text_position_y + 65)
        g.DrawString(CStr(final_value_month_10.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_10, text_position_y + 65)
        g.DrawString(CStr(final_value_month_11.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_11, text_position_y + 65)
        g.DrawString(CStr(final_value_month_12.soc_evening_f), textFont, Brushes.Black, deltaX_days + deltaX_month_12, text_position_y + 65)


        ' The month "PV Amperehours:" row is at y 580 and shows A_Hin_f.
        g.DrawString("PV Amperehours:", textFont, Brushes.Black, deltaX_days, text_position_y + 80)

        g.DrawString(CStr(final_value_month_1.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_1, text_position_y + 80)
        g.DrawString(CStr(final_value_month_2.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_2, text_position_y + 80)
        g.DrawString(CStr(final_value_month_3.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_3, text_position_y + 80)
        g.DrawString(CStr(final_value_month_4.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_4, text_position_y + 80)
        g.DrawString(CStr(final_value_month_5.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_5, text_position_y + 80)
        g.DrawString(CStr(final_value_month_6.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_6, text_position_y + 80)
        g.DrawString(CStr(final_value_month_7.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_7, text_position_y + 80)
        g.DrawString(CStr(final_value_month_8.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_8, text_position_y + 80)
        g.DrawString(CStr(final_value_month_9.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_9, text_position_y + 80)
        g.DrawString(CStr(final_value_month_10.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_10, text_position_y + 80)
        g.DrawString(CStr(final_value_month_11.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_11, text_position_y + 80)
        g.DrawString(CStr(final_value_month_12.A_Hin_f), textFont, Brushes.Black, deltaX_days + deltaX_month_12, text_position_y + 80)

        ' The month "Load Amperehours:" row is at y 595 and shows A_Hout_f.
        g.DrawString("Load Amperehours:", textFont, Brushes.Black, deltaX_days, text_position_y + 95)

        g.DrawString(CStr(final_value_month_1.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_1, text_position_y + 95)
        g.DrawString(CStr(final_value_month_2.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_2, text_position_y + 95)
        g.DrawString(CStr(final_value_month_3.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_3, text_position_y + 95)
        g.DrawString(CStr(final_value_month_4.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_4, text_position_y + 95)
        g.DrawString(CStr(final_value_month_5.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_5, text_position_y + 95)
        g.DrawString(CStr(final_value_month_6.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_6, text_position_y + 95)
        g.DrawString(CStr(final_value_month_7.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_7, text_position_y + 95)
        g.DrawString(CStr(final_value_month_8.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_8, text_position_y + 95)
        g.DrawString(CStr(final_value_month_9.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_9, text_position_y + 95)
        g.DrawString(CStr(final_value_month_10.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_10, text_position_y + 95)
        g.DrawString(CStr(final_value_month_11.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_11, text_position_y + 95)
        g.DrawString(CStr(final_value_month_12.A_Hout_f), textFont, Brushes.Black, deltaX_days + deltaX_month_12, text_position_y + 95)

        ' The month "Excess Amperehours:" row is at y 610 and shows A_Hover_f.
        g.DrawString("Excess Amperehours:", textFont, Brushes.Black, deltaX_days, text_position_y + 110)

        g.DrawString(CStr(final_value_month_1.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_1, text_position_y + 110)
        g.DrawString(CStr(final_value_month_2.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_2, text_position_y + 110)
        g.DrawString(CStr(final_value_month_3.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_3, text_position_y + 110)
        g.DrawString(CStr(final_value_month_4.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_4, text_position_y + 110)
        g.DrawString(CStr(final_value_month_5.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_5, text_position_y + 110)
        g.DrawString(CStr(final_value_month_6.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_6, text_position_y + 110)
        g.DrawString(CStr(final_value_month_7.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_7, text_position_y + 110)
        g.DrawString(CStr(final_value_month_8.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_8, text_position_y + 110)
        g.DrawString(CStr(final_value_month_9.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_9, text_position_y + 110)
        g.DrawString(CStr(final_value_month_10.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_10, text_position_y + 110)
        g.DrawString(CStr(final_value_month_11.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_11, text_position_y + 110)
        g.DrawString(CStr(final_value_month_12.A_Hover_f), textFont, Brushes.Black, deltaX_days + deltaX_month_12, text_position_y + 110)

        ' The month "max PV current:" row is at y 625 and shows Imaxmodul_f.
        g.DrawString("max PV current:", textFont, Brushes.Black, deltaX_days, text_position_y + 125)

        g.DrawString(CStr(final_value_month_1.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_1, text_position_y + 125)
        g.DrawString(CStr(final_value_month_2.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_2, text_position_y + 125)
        g.DrawString(CStr(final_value_month_3.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_3, text_position_y + 125)
        g.DrawString(CStr(final_value_month_4.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_4, text_position_y + 125)
        g.DrawString(CStr(final_value_month_5.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_5, text_position_y + 125)
        g.DrawString(CStr(final_value_month_6.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_6, text_position_y + 125)
        g.DrawString(CStr(final_value_month_7.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_7, text_position_y + 125)
        g.DrawString(CStr(final_value_month_8.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_8, text_position_y + 125)
        g.DrawString(CStr(final_value_month_9.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_9, text_position_y + 125)
        g.DrawString(CStr(final_value_month_10.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_10, text_position_y + 125)
        g.DrawString(CStr(final_value_month_11.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_11, text_position_y + 125)
        g.DrawString(CStr(final_value_month_12.Imaxmodul_f), textFont, Brushes.Black, deltaX_days + deltaX_month_12, text_position_y + 125)

        ' "max Load current:" at y 640 is the last row of the last table in this layout.
        g.DrawString("max Load current:", textFont, Brushes.Black, deltaX_days, text_position_y + 140)

        g.DrawString(CStr(final_value_month_1.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_1, text_position_y + 140)
        g.DrawString(CStr(final_value_month_2.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_2, text_position_y + 140)
        g.DrawString(CStr(final_value_month_3.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_3, text_position_y + 140)
        g.DrawString(CStr(final_value_month_4.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_4, text_position_y + 140)
        g.DrawString(CStr(final_value_month_5.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_5, text_position_y + 140)
        g.DrawString(CStr(final_value_month_6.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_6, text_position_y + 140)
        g.DrawString(CStr(final_value_month_7.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_7, text_position_y + 140)
        g.DrawString(CStr(final_value_month_8.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_8, text_position_y + 140)
        g.DrawString(CStr(final_value_month_9.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_9, text_position_y + 140)
        g.DrawString(CStr(final_value_month_10.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_10, text_position_y + 140)
        g.DrawString(CStr(final_value_month_11.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_11, text_position_y + 140)
        ' month12's value at (695, 640) is the final draw. The function then ends without a
        ' Return, so the caller receives Nothing.
        g.DrawString(CStr(final_value_month_12.Imaxload_f), textFont, Brushes.Black, deltaX_days + deltaX_month_12, text_position_y + 140)


    End Function

End Module
