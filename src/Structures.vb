''' <summary>
''' Record types shared by the parsers, the conversion and the print and save functions, the Win32
''' layouts the port calls hand to kernel32, and the globals every read and command uses.
''' </summary>
Module Structures

    ''' <summary>
    ''' "CXI" reads and writes over the cable, "MODEM" through the GSM modem; any other text
    ''' reads and sends nothing.
    ''' </summary>
    Public connection_with As String
    ''' <summary>
    ''' True after a read from the newer controller generation (79-byte uart block).
    ''' </summary>
    Public neuer_Regler As Boolean
    Public handlenumber_modem As IntPtr
    ''' <summary>
    ''' The read functions replace both areas with filler arrays before every read; the first
    ''' sizes let data_loading_without_reading parse them before any read.
    ''' </summary>
    Public dataloggervalues_area(770) As Byte
    Public uartvalues_area(89) As Byte

    ' Win32 constants for CreateFile and the DCB
    Public Const GENERIC_READ As Integer = &H80000000
    Public Const GENERIC_WRITE As Integer = &H40000000
    Public Const OPEN_EXISTING As Integer = 3
    Public Const NOPARITY As Byte = 0
    Public Const ONESTOPBIT As Byte = 0

    Public Structure uartvariables
        Public versionsnumber, Soc, disconadj, voltage, ladeend, state, loadcur, Load_ah_day, v_volt8_ampdig, anzeit, nighthours, nightlenght, specbits, tempint, tempext, current, PV_ah_day, ccurnorm, Lcurnorm, modullow_high As Integer
        Public tempint_plus_minus, tempext_plus_minus As String
    End Structure

    Public Structure uartvariables_final
        Public versionsnumber_f As Integer
        Public type_f As String
        Public Soc_f, soc_gerundet_f, disconadj_f, disconadj_gerundet_f, voltage_f, voltage_gerundet_f, ladeend_f, ladeend_gerundet_f As Double
        Public state__1, state__2 As String
        Public loadcur_f, Load_ah_day_f, v_volt8_ampdig_f, anzeit_f, nighthours_f, nightlenght_f As Integer
        Public specbits__1, specbits__2 As String
        Public tempint_f, tempext_f, current_f, PV_ah_day_f, surpluscurrent_f, auszeit_f As Integer
        Public genauer_Laststrom_f, genauer_Modulstrom_f, Modulspannung_f As Double
    End Structure

    Public Structure dataloggervariables
        Public Checksum, ichargezero, fullcur, temper_high_byte, temper_low_byte, spanbase_high_byte, spanbase_low_byte, spanres, reserved1, menuestate2, eveninghours, morninghours, menuestate, nightlevel, reserved2, type, versionsnumber, switch_off_load, weeks_without_fullload, months_without_fullload, sulfationscontrol, solar_ah, load_ah, number_of_days, serialnumber_1, serialnumber_2, serialnumber_3, serialnumber_4, serialnumber_5 As Integer
    End Structure

    Public Structure dataloggervariables_final
        Public Checksum_f, ichargezero_f, fullcur_f, temper_high_byte_f, temper_low_byte_f, spanbase_high_byte_f, spanbase_low_byte_f, spanres_f As Integer
        Public menuestate2__1, menuestate2__2 As String
        Public eveninghours_f, morninghours_f As Integer
        Public menuestate__1, menuestate__2, menuestate__3, menuestate__4, menuestate__5, menuestate__6, nightlevel_f, typ_f As String
        Public versionsnumber_f, switch_off_load_f, weeks_without_fullload_f, months_without_fullload_f, sulfationscontrol_f, solar_ah_f, load_ah_f, number_of_days_f As Integer
        Public serialnumber_f As String
    End Structure

    Public Structure datalogger_averange
        Public U_max, U_min, A_Hin, A_Hout, Imaxload, A_Hover, Imaxmodul, Soc, state_averange As Integer
    End Structure

    Public Structure datalogger_averange_final
        Public U_max_f, U_max_gerundet_f, U_min_f, U_min_gerundet_f As Double
        Public A_Hin_f, A_Hout_f As Integer
        Public Imaxload_f, Imaxload_gerundet_f As Double
        Public A_Hover_f As Integer
        Public Imaxmodul_f, Imaxmodul_gerundet_f As Double
        Public soc_morning_f, soc_evening_f As Integer
        Public load_switch_off_f, fullload_f, modul_overcurrent_f, overcurrent_f, overvoltage_f, overtemp_modul_f, overtemp_load_f As Boolean
    End Structure

    ''' <summary>
    ''' Win32 DCB, 28 bytes; the fields stay in this order for GetCommState and SetCommState.
    ''' </summary>
    Public Structure DCB
        Public DCBlength, BaudRate, fBitFields As Integer
        Public wReserved, XonLim, XoffLim As Short
        Public ByteSize, Parity, StopBits, XonChar, XoffChar, ErrorChar, EofChar, EvtChar As Byte
        Public wReserved1 As Short
    End Structure

    Public Structure COMMTIMEOUTS
        Public ReadIntervalTimeout, ReadTotalTimeoutMultiplier, ReadTotalTimeoutConstant, WriteTotalTimeoutMultiplier, WriteTotalTimeoutConstant As Integer
    End Structure

    Public Structure OVERLAPPED
        Public Internal, InternalHigh As IntPtr
        Public offset, OffsetHigh As Integer
        Public hEvent As IntPtr
    End Structure

End Module
