''' <summary>
''' Polls six OBD-II PIDs in one exchange and turns each reply into a text value with its unit. A
''' caller puts the six PID numbers into slots 1 to 6 through SixPIDs, calls Read6, then reads PV1
''' to PV6. Read6 sends the requests via Send6, reads the raw reply, has buffer_prep cut it down to
''' 26 data bytes, and walks those bytes PID by PID. Each PID's byte count and converter name come
''' from the J1979 table, and find_converter supplies unit, offset, multiplier and divisor from
''' OBDconv.
''' </summary>
Public Class CAN6X

    ''' <summary>
    ''' Slots 1 to 6 hold the PID numbers to poll, and slot 0 is not read. Read6 uses each number
    ''' directly as a J1979 index and Send6 sends it as one character, so it must name a slot filled
    ''' in New, such as 12 for engine RPM.
    ''' </summary>
    Public PIDarray(6) As Byte
    Public PIDval1, PIDval2, PIDval3, PIDval4, PIDval5, PIDval6 As Double
    ''' <summary>
    ''' Each entry is a comma list: description, access, 0, PID in hex, PID in decimal, converter
    ''' name, byte count. Read6 reads only field 5 and field 6, and finds the entry by slot index,
    ''' so the index must equal the decimal PID.
    ''' </summary>
    Private J1979(80) As String
    ''' <summary>
    ''' Each entry is unit, converter name, offset, multiplier, divisor and a number format; Read6
    ''' uses the first five fields and formats with N instead of the sixth.
    ''' </summary>
    Private OBDconv(30) As String
    ''' <summary>
    ''' Formatted results for slots 1 to 6, returned by PV1 to PV6; they stay Nothing until the
    ''' first Read6.
    ''' </summary>
    Private PID1str, PID2str, PID3str, PID4str, PID5str, PID6str As String
    Private rcv_buf As String
    Private Name As String = "data.log"

    ''' <summary>
    ''' Fills both lookup tables; slot 12 of J1979, for example, describes PID 12, engine RPM.
    ''' </summary>
    Public Sub New()

        J1979(1) = "Monitor status since DTCs cleared,Read,0,0x01,01,4"
        J1979(2) = "DTC that caused required freeze,Read,0,0x02,02,1"
        J1979(3) = "Fuel system 1 status:,Read,0,0x03,03,2"
        J1979(4) = "Calculated LOAD Value,Read,0,0x04,04,percent8,1"
        J1979(5) = "Engine Coolant Temperature,Read,0,0x05,05,tempC,1"
        J1979(6) = "Short Term Fuel Trim - Bank 1,Read,0,0x06,06,percent100,1"
        J1979(7) = "Long Term Fuel Trim - Bank 1,read,0,0x07,07,percent100,1"
        J1979(8) = "Short Term Fuel Trim - Bank 2,read,0,0x08,08,percent100,1"
        J1979(9) = "Long Term Fuel Trim – Bank 2,read,0,0x09,09,percent100,1"
        J1979(10) = "Fuel Rail Pressure (gauge),read,0,0x0A,10,pressure3,1"
        J1979(11) = "Intake Manifold Absolute Pressure,read,0,0x0B,11,pressure1,1"
        J1979(12) = "Engine RPM,read,0,0x0C,12,RPM,2"
        J1979(13) = "Vehicle Speed Sensor,read,0,0x0D,13,speed,1"
        J1979(14) = "Ignition Timing Advance,read,0,0x0E,14,Advance,1"
        J1979(15) = "Intake Air Temperature,read,0,0x0F,15,tempC,1"
        J1979(16) = "Mass Air Flow,read,0,0X10,16,Flow16,2"
        J1979(17) = "Absolute Throttle Position,read,0,0X11,17,percent8,1"
        J1979(18) = "Commanded Secondary Air Status,read,0,0X12,18,percent8,1"
        J1979(19) = "Location of Oxygen Sensors,read,0,0X13,19,1"
        J1979(20) = "Bank 1 – Sensor 1,read,0,0x14,20,O2volts,2"
        J1979(21) = "Bank 1 – Sensor 2,read,0,0x15,21,O2volts,2"
        J1979(22) = "Bank 1 – Sensor 3,read,0,0x16,22,O2volts,2"
        J1979(23) = "Bank 1 – Sensor 4,read,0,0x17,23,O2volts,2"
        J1979(24) = "Bank 2 – Sensor 1,read,0,0x18,24,O2volts,2"
        J1979(25) = "Bank 2 – Sensor 2,read,0,0x19,25,O2volts,2"
        J1979(26) = "Bank 2 – Sensor 3,read,0,0X1A,26,O2volts,2"
        J1979(27) = "Bank 2 – Sensor 4,read,0,0X1B,27,O2volts,2"
        J1979(28) = "OBD requirements,read,0,0X1C,28,1"
        J1979(29) = "Location of oxygen sensors,Read,0,0X1D,29,1"
        J1979(30) = "Auxiliary Input Status,Read,0,0X1E,30,1"
        J1979(31) = "Time Since Engine Start,Read,0,0X1F,31,time16,2"
        J1979(33) = "Distance Travelled With MIL,Read,0,0x21,33,distance16,2"
        J1979(34) = "Fuel Rail Pressure relative,Read,0,0x22,34,pressure2,2"
        J1979(35) = "Fuel Rail Pressure,Read,0,0x23,35,pressure10,2"
        J1979(36) = "Bank 1 – Sensor 1 (wide range O2S),Read,0,0x24,36,lambda,4"
        J1979(37) = "Bank 1 – Sensor 2 (wide range O2S),read,0,0x25,37,lambda,4"
        J1979(38) = "Bank 1 – Sensor 3 (wide range O2S),read,0,0x26,38,lambda,4"
        J1979(39) = "Bank 1 – Sensor 4 (wide range O2S),read,0,0x27,39,lambda,4"
        J1979(40) = "Bank 2 – Sensor 1 (wide range O2S),read,0,0x28,40,lambda,4"
        J1979(41) = "Bank 2 – Sensor 2 (wide range O2S),read,0,0x29,41,lambda,4"
        J1979(42) = "Bank 2 – Sensor 3 (wide range O2S),read,0,0x2A,42,lambda,4"
        J1979(43) = "Bank 2 – Sensor 4 (wide range O2S),read,0,0x2B,43,lambda,4"
        J1979(44) = "Commanded EGR,read,0,0x2C,44,percent8,1"
        J1979(45) = "EGR Error,read,0,0x2D,45,percent100,1"
        J1979(46) = "Commanded Evaporative Purge,read,0,0x2E,46,percent8,1"
        J1979(47) = "Fuel Level Input,read,0,0x2F,47,percent8,1"
        J1979(48) = "Number warm-ups since code clr.,read,0,0x30,48,warmups,1"
        J1979(49) = "Distance since code clr.,read,0,0x31,49,distance16,2"
        J1979(50) = "Evap System Vapor Pressure,read,0,0x32,50,special1,2"
        J1979(51) = "Barometric Pressure,read,0,0x33,51,pressure1,1"
        J1979(52) = "Bank 1 – Sensor 1 (wide range O2S),read,0,0x34,52,lambda,4"
        J1979(53) = "Bank 1 – Sensor 2 (wide range O2S),read,0,0x35,53,lambda,4"
        J1979(54) = "Bank 1 – Sensor 3 (wide range O2S),read,0,0x36,54,lambda,4"
        J1979(55) = "Bank 1 – Sensor 4 (wide range O2S),read,0,0x37,55,lambda,4"
        J1979(56) = "Bank 2 – Sensor 1 (wide range O2S),read,0,0x38,56,lambda,4"
        J1979(57) = "Bank 2 – Sensor 2 (wide range O2S),read,0,0x39,57,lambda,4"
        J1979(58) = "Bank 2 – Sensor 3 (wide range O2S),read,0,0x3A,58,lambda,4"
        J1979(59) = "Bank 2 – Sensor 4 (wide range O2S),read,0,0x3B,59,lambda,4"
        J1979(60) = "Catalyst Temp Bank 1- Sensor 1,read,0,0x3C,60,CATTEMP,2"
        J1979(61) = "Catalyst Temp Bank 2- Sensor 1,read,0,0x3D,61,CATTEMP,2"
        J1979(62) = "Catalyst Temp Bank 1- Sensor 2,read,0,0x3E,62,CATTEMP,2"
        J1979(63) = "Catalyst Temp Bank 2- Sensor 2,read,0,0x3F,63,CATTEMP,2"
        J1979(65) = "Monitor status this driving cycle,read,0,0x41,65,1"
        J1979(66) = "Control module voltage,read,0,0x42,66,volts16b,2"
        J1979(67) = "Absolute Load Value,read,0,0x43,67,percent8,2"
        J1979(68) = "Commanded Equivalence Ratio,read,0,0x44,68,lambda,2"
        J1979(69) = "Relative Throttle Position,read,0,0x45,69,percent8,1"
        J1979(70) = "Ambient air temperature,read,0,0x46,70,tempC,1"
        J1979(71) = "Absolute Throttle Position B,read,0,0x47,71,percent8,1"
        J1979(72) = "Absolute Throttle Position C,read,0,0x48,72,percent8,1"
        J1979(73) = "Accelerator Pedal Position D,read,0,0x49,73,percent8,1"
        J1979(74) = "Accelerator Pedal Position E,read,0,0x4A,74,percent8,1"
        J1979(75) = "Accelerator Pedal Position F,read,0,0x4B,75,percent8,1"
        J1979(76) = "Commanded Throttle Actuator,read,0,0x4C,76,percent8,1"
        J1979(77) = "Minutes run while MIL ON,read,0,0x4D,77,minutes,2"
        J1979(78) = "Time since trouble codes cleared,read,0,0x4E,78,minutes,2"
        OBDconv(1) = "%,percent8,0,100,255,P"
        OBDconv(2) = "C,tempC,-40,1,1,N"
        OBDconv(3) = "%,percent100,-100,100,128,N"
        OBDconv(4) = "kPa,pressure3,0,3,1,N"
        OBDconv(5) = "kPa,pressure1,0,1,1,###0.0#"
        OBDconv(6) = "RPM,RPM,0,1,4,##000"
        OBDconv(7) = "k/H,speed,0,1,1,##0"
        OBDconv(8) = "Deg,Advance,-64,1,2,#0.0"
        OBDconv(9) = "g/s,Flow16,0,1,100,##0.0#"
        ' O2 sensor PIDs give two bytes, the volts byte and a trim byte: /256 leaves volts * 0.005.
        OBDconv(10) = "V,O2volts,0,0.005,256,0.000"
        OBDconv(11) = "sec,time16,0,1,1,###000"
        OBDconv(12) = "km,distance16,0,1,1,#####0"
        OBDconv(13) = "kPa,pressure2,0,0.079,1,###0.0##"
        OBDconv(14) = "kPa,pressure10,0,10,1,###0.0##"
        OBDconv(15) = "lambda,lambda,0,0.0000305,1,0.00##"
        OBDconv(16) = "warmup,warmups,0,1,1,###0"
        OBDconv(17) = "Pa,special1,32767,1,4,###.##"
        OBDconv(18) = "C,CATTEMP,-40,1,10,###000"
        OBDconv(19) = "V,volts16b,0,1,1000,#0.000"
        OBDconv(20) = "%,ABSload,1,100,255,##0"
        OBDconv(21) = "min,minutes,0,1,1,####00"
    End Sub

    ''' <summary>
    ''' Assigning replaces the array reference itself, so a new array needs at least seven elements
    ''' because slots 1 to 6 are indexed.
    ''' </summary>
    Public Property SixPIDs As Byte()
        Get
            Return PIDarray
        End Get
        Set(value As Byte())
            PIDarray = value
        End Set
    End Property
    Public ReadOnly Property PV1 As String
        Get
            Return PID1str
        End Get
    End Property
    Public ReadOnly Property PV2 As String
        Get
            Return PID2str
        End Get
    End Property
    Public ReadOnly Property PV3 As String
        Get
            Return PID3str
        End Get
    End Property
    Public ReadOnly Property PV4 As String
        Get
            Return PID4str
        End Get
    End Property
    Public ReadOnly Property PV5 As String
        Get
            Return PID5str
        End Get
    End Property
    Public ReadOnly Property PV6 As String
        Get
            Return PID6str
        End Get
    End Property
    ''' <summary>
    ''' Needs six valid PID numbers in PIDarray first. One call sends the requests, gathers one
    ''' reply, and rewrites PID1str to PID6str in order.
    ''' </summary>
    Public Function Read6() As Boolean
        Static t_buf As String
        Static err_mes As String
        Static pid_config As String
        Static conv_name As String
        Static pid_converter As String
        Static conv_mult, conv_div, conv_offset As Double
        Static stime As Double
        Static pid_value As Double
        Dim i As Short
        Dim b As Short = 0
        ' Reads whatever is pending before the requests go out; t_buf is overwritten by the reply
        ' read below before it is used.
        t_buf = OBDinput(err_mes)
        Send6()
        Dim buf_len As Short
        Dim pid_len, pid_val As Integer
        Dim str_arr() As String

        ' On a serial link, everything received so far, including bytes that arrived since Send6,
        ' is dropped before the wait.
        If Serial Then
            COMX.DiscardInBuffer()
        End If
        stime = otiming.CurrentTime
        If Serial Then
            ' Busy-waits until otiming's clock passes the start time plus 0.09, then calls
            ' get_scan_in(78); the other path reads at once.
            Do
            Loop While stime + 0.09 > otiming.CurrentTime
            t_buf = get_scan_in(78)
        Else
            t_buf = get_scan_in(78)
        End If
        ' The 26 characters returned each carry one byte value, which the loop reads back with
        ' Asc.
        t_buf = buffer_prep(t_buf, buf_len)
        For i = 1 To 6
            pid_config = J1979(PIDarray(i))
            str_arr = pid_config.Split(",")
            err_mes = str_arr(1)
            pid_len = CInt(str_arr(6))
            ' One byte is skipped before each PID's data, so the value starts at b + 1; b advances
            ' by 2, 3 or 5 for one-, two- or four-byte PIDs, and four-byte values keep only their
            ' first two bytes. Example: RPM (2 bytes) then coolant (1 byte): RPM reads positions 1
            ' and 2, b becomes 3, coolant reads position 4, b becomes 5.
            If pid_len = 1 Then
                pid_val = Asc(t_buf.Substring(b + 1, 1))
                b = b + 2
            ElseIf pid_len = 2 Then
                pid_val = Asc(t_buf.Substring(b + 1, 1)) * 256 + Asc(t_buf.Substring(b + 2, 1))
                b = b + 3
            Else
                pid_val = Asc(t_buf.Substring(b + 1, 1)) * 256 + Asc(t_buf.Substring(b + 2, 1))
                b = b + 5
            End If
            conv_name = str_arr(5)
            pid_converter = find_converter(conv_name)
            str_arr = pid_converter.Split(",")
            conv_mult = CDbl(str_arr(3))
            conv_div = CDbl(str_arr(4))
            conv_offset = CDbl(str_arr(2))
            ' Only where the offset exceeds 1, which in OBDconv means special1, raw values above
            ' 32767 become negative. That offset only marks the value as signed and is not added:
            ' special1 raw 32768 becomes -32768, giving -32768 / 4 = -8192 Pa.
            If conv_offset > 1 AndAlso pid_val > 32767 Then
                pid_val = pid_val - 65536
            End If
            ' Offsets of 1 or less are added. RPM raw 0x1AF8 = 6904 gives 6904 * 1 / 4 + 0 = 1726;
            ' tempC raw 130 gives 130 - 40 = 90; percent100 raw 128 gives 128 * 100 / 128 - 100 =
            ' 0.
            pid_value = pid_val * conv_mult / conv_div + If(conv_offset > 1, 0, conv_offset)
            ' N uses the current culture with two decimals, and the unit follows with no space, so
            ' 1726 becomes 1,726.00RPM in en-US.
            Select Case i
                Case 1
                    PID1str = pid_value.ToString("N") & str_arr(0)
                Case 2
                    PID2str = pid_value.ToString("N") & str_arr(0)
                Case 3
                    PID3str = pid_value.ToString("N") & str_arr(0)
                Case 4
                    PID4str = pid_value.ToString("N") & str_arr(0)
                Case 5
                    PID5str = pid_value.ToString("N") & str_arr(0)
                Case 6
                    PID6str = pid_value.ToString("N") & str_arr(0)
            End Select
        Next i
    End Function
    ''' <summary>
    ''' Sends the string 67 followed by PID 5, PID 6, PID 5, PID 6 as four characters, then, after
    ''' wait_sync, the string 66 followed by PIDs 1 to 4. Each PID goes out as the character with
    ''' that code, so PID 12 is sent as Chr(12).
    ''' </summary>
    Private Sub Send6()
        Static x, y As String
        x = CStr(Chr(PIDarray(5))) & CStr(Chr(PIDarray(6))) & CStr(Chr(PIDarray(5))) & CStr(Chr(PIDarray(6)))
        Dim result As Short
        Dim S As String = "67"
        result = OBDoutput(S)
        result = OBDoutput(x)
        wait_sync(y)
        x = Chr(PIDarray(1)) & Chr(PIDarray(2)) & Chr(PIDarray(3)) & Chr(PIDarray(4))
        S = "66"
        result = OBDoutput(S)
        result = OBDoutput(x)
    End Sub
    Private Function find_PID(ByVal PID As Byte) As String
        Static temp_string As String
        Static pid_config As String
        Dim i As Short

        For i = 1 To 75
            temp_string = J1979(i).Substring(60, 2)
            If PID = CInt(J1979(i).Substring(60, 2)) Then
                pid_config = J1979(i)
                Exit For
            End If
        Next i
        Return pid_config
    End Function
    ''' <summary>
    ''' Linear search for the first OBDconv entry whose second field equals conv; the whole entry is
    ''' returned for Read6 to split.
    ''' </summary>
    Private Function find_converter(ByVal conv As String) As String
        Static pid_converter As String
        Dim str_arr() As String
        Dim i As Short

        For i = 1 To 22
            str_arr = OBDconv(i).Split(",")
            If conv = str_arr(1) Then
                pid_converter = OBDconv(i)
                Exit For
            End If
        Next i
        Return pid_converter
    End Function
    ''' <summary>
    ''' Expects hex text. After alignment it needs at least 68 characters and yields 26 bytes from
    ''' the spans 10-19, 22-35, 38-51 and 54-67.
    ''' </summary>
    Private Function buffer_prep(ByVal buf As String, ByVal buf_len As Integer) As String
        Static t_string As String
        Dim y As Integer

        While conv_hex(buf.Substring(0, 2)) <> &H7 ' strip off any leading bytes after the start of a frame
            ' Each pass drops one character from the front; without a pair that conv_hex reads as
            ' 7 the string shrinks until Substring throws.
            buf = buf.Substring(1)
        End While

        t_string = ""
        buf_len = conv_hex(buf.Substring(2, 2)) + 1
        ' Characters 0 to 9 and the two-character gaps at 20, 36 and 52 are dropped, keeping 10 +
        ' 14 + 14 + 14 = 52 hex characters.
        t_string = buf.Substring(10, 10)
        t_string = t_string & buf.Substring(22, 14)
        t_string = t_string & buf.Substring(38, 14)
        t_string = t_string & buf.Substring(54, 14)
        buf = ""
        ' convert ascii string to buffer
        For y = 0 To 25
            buf = buf & Chr(conv_hex(t_string.Substring(y * 2, 2)))
        Next y
        For y = 0 To 20
        Next y
        Return buf
    End Function
End Class
