Public Class MultiPIDrd

    'Fcn Description
    ' this matrix defines the PIDs that can be read at mode 1
    ' to read a certain PID, only the address of which is needed
    ' Note that there are only 75 addresses (1 though 75) below, the rest (76 though 81)
    ' are the other OBD modes (2=Freeze Frame..9=VIN info)
    ' each data element is made up of the following components separated by commas
    ' 1 descriptor = Data description
    ' 2 descriptor = Data source, value is always OBD for this program
    ' 3 descriptor = units
    ' 4 descriptor = high value (see note 1)
    ' 5 descriptor = low value (see note 1)
    ' 6 descriptor = sent PID number in HEX
    ' 7 descriptor = number of bytes in response
    ' 8 descriptor = Error value in case of no response

    'Note 1: See your SAE standards (J1962, J1979, J2190) and the OBD2 book mentioned at the top
    'to get the definitions for all these PIDs

    Dim J1979(80) As String

    'this matrix defines the item that is obtained from the response to the
    'command
    ' in J1979, many of the item are followed by a specific word description of
    ' the items significance.  In those cases, the Other_msg descriptor is filled in
    'and that is the return value from the function as it is easier than translating the
    'value and doing a lookup later
    ' for most others, Other_msg is not needed and is set to zero
    ' so the value returned is the translated conversion value from the OBDconv matrix
    'OBDconv defines the format (conversion) for the returned data
    'Each data element is made up of the following components separated by commas
    '1 descriptor = unit name as shown above in OBD items matrix
    '2 descriptor = conversion type index
    '3 descriptor = low scale
    '4 descriptor = slope
    '5 descriptor = offset
    '6 descriptor = low alarm
    '7 descriptor = high alarm
    '8 descriptor = print string comment
    '9 descriptor = format string

    Dim OBDconv(30) As String
    'user defined data
    Dim PID1str As String
    Dim PID2str As String
    Dim PID3str As String
    Dim PID4str As String
    Dim PID5str As String
    Dim PID6str As String

    ' this is the new variable used to hold the requested set of PIDs
    Public PIDarray(6) As Byte

    Public PIDval1 As Double
    Public PIDval2 As Double
    Public PIDval3 As Double
    Public PIDval4 As Double
    Public PIDval5 As Double
    Public PIDval6 As Double

    ''' <summary>
    ''' The setter stores the caller's array itself, so later changes to that array change the
    ''' request set. It needs at least number + 1 elements.
    ''' </summary>
    Public Property SixPIDs() As Byte()
        Get
            Return PIDarray
        End Get
        Set(ByVal Value As Byte())
            PIDarray = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the text from the last ReadMulti that filled slot 1, and Nothing before that.
    ''' </summary>
    Public ReadOnly Property PV1() As String
        Get
            Return PID1str
        End Get
    End Property

    Public ReadOnly Property PV2() As String
        Get
            Return PID2str
        End Get
    End Property

    Public ReadOnly Property PV3() As String
        Get
            Return PID3str
        End Get
    End Property

    Public ReadOnly Property PV4() As String
        Get
            Return PID4str
        End Get
    End Property

    Public ReadOnly Property PV5() As String
        Get
            Return PID5str
        End Get
    End Property

    Public ReadOnly Property PV6() As String
        Get
            Return PID6str
        End Get
    End Property

    ''' <summary>
    ''' The J1979 row index equals the PID number in decimal, which is also field 4; field 3 is the
    ''' same number in hex. Rows 32 and 64 stay Nothing.
    ''' </summary>
    Sub New()
        ' this is a constructor routine which defines a series of strings (i.e. tables)
        ' with information about various OBD PIDs
        ' the first matrix J1979 contains information about the individual, numbered
        ' PIDs such as spark (ignition) advance and coolant temp
        ' the PIDs (0 through 80, for a total of 81) are defined according to the order
        ' in which they appear in the SAE J2190 standard I believe

        J1979(1) = "Monitor status since DTCs cleared,Read,0,0x01,01,4"
        J1979(2) = "DTC that caused required freeze,Read,0,0x02,02,1"
        J1979(3) = "Fuel system 1 status:,Read,0,0x03,03,2"
        J1979(4) = "Calculated LOAD Value,Read,0,0x04,04,percent8,1"
        J1979(5) = "Engine Coolant Temperature,Read,0,0x05,05,tempC,1"
        J1979(6) = "Short Term Fuel Trim - Bank 1,Read,0,0x06,06,percentFT,1"
        J1979(7) = "Long Term Fuel Trim - Bank 1,read,0,0x07,07,percentFT,1"
        J1979(8) = "Short Term Fuel Trim - Bank 2,read,0,0x08,08,percentFT,1"
        J1979(9) = "Long Term Fuel Trim – Bank 2,read,0,0x09,09,percentFT,1"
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
        J1979(20) = "Bank 1 – Sensor 1,read,0,0x14,20,O2volts,1"
        J1979(21) = "Bank 1 – Sensor 2,read,0,0x15,21,O2volts,1"
        J1979(22) = "Bank 1 – Sensor 3,read,0,0x16,22,O2volts,1"
        J1979(23) = "Bank 1 – Sensor 4,read,0,0x17,23,O2volts,1"
        J1979(24) = "Bank 2 – Sensor 1,read,0,0x18,24,O2volts,1"
        J1979(25) = "Bank 2 – Sensor 2,read,0,0x19,25,O2volts,1"
        J1979(26) = "Bank 2 – Sensor 3,read,0,0X1A,26,O2volts,1"
        J1979(27) = "Bank 2 – Sensor 4,read,0,0X1B,27,O2volts,1"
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

        ' the matrix OBDconv below contains the various ways in which different
        ' PIDs may be converted - and each entry is fairly self-explanatory
        ' Again the Conv_ID (Conversion_identification) in the above matrix
        ' is an index into this conversion matrix
        ' the values from the conversion below are used in function convert_data
        ' to convert the raw data returned by the OBD device to the correct units
        ' for example, coolant temp typically has a conv_id of 2 in the main
        ' above matrix, making it a tempC unit and indicating how to convert
        ' it from raw data to deg. C

        OBDconv(1) = "%,percent8,0,100,255,P"
        ' For example, percent8 raw 128 gives 128 * 100 / 255 + 0 = 50.2.
        OBDconv(2) = "C,tempC,-40,1,1,N"
        OBDconv(3) = "%,percent100,-100,100,128,N"
        OBDconv(4) = "kPa,pressure3,0,3,1,N"
        OBDconv(5) = "kPa,pressure1,0,1,1,###0.0#"
        OBDconv(6) = "RPM,RPM,0,1,4,##000"
        OBDconv(7) = "k/H,speed,0,1,1,##0"
        OBDconv(8) = "Deg,Advance,-64,1,2,#0.0"
        OBDconv(9) = "g/s,Flow16,0,1,100,##0.0#"
        OBDconv(10) = "V,O2volts,0,0.005,1,0.000"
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
        OBDconv(22) = "%,percentFT,-100,100,128,P"

    End Sub

    ''' <summary>
    ''' Sends one mode 01 request per PID in PIDarray(1 to number) and blocks in put_pid until each
    ''' reply matches or 1 second passes. Index 0 of PIDarray is never read.
    ''' </summary>
    Function ReadMulti(ByVal number As Integer) As Boolean

        ' this is the new routine for reading and formatting up to 6 PIDs
        ' it works with the cvtype 1 and cvtype 2 PIDs - not with any PID other
        ' than those two types
        ' The parameter 'number' is the number of PIDs in the set which may be up
        ' to 6
        Dim conv As String
        Dim j As Int16
        Dim code As Integer
        Dim num_read As Int16
        Dim j1979str, j1979conv As String
        Dim convtypestr As String
        Dim temptring As String
        Dim hexstr As String
        Dim hexstr2 As String
        Dim OBDraw As Integer
        Dim temp1 As Double
        Dim parse_string() As String
        Dim slope As Double
        Dim soffset As Double

        Dim OBDint As Integer
        Dim ibytecnt As Int16
        num_read = 2
        ' this is the new version with a for loop to read successive PIDs from 1 to number
        For j = 1 To number
            ' first, consult the first table to find out which PID and the converter
            ' info (j1979conv)
            j1979str = J1979(PIDarray(j))
            'parse string manually
            parse_string = j1979str.Split(",")
            conv = parse_string(1)
            ' Each PIDarray entry must name a J1979 row with seven fields, where field 5 is a
            ' converter name in OBDconv and field 6 is the byte count.
            code = parse_string(6)
            'parse_string(6) is the number of bytes in the value
            ibytecnt = 5 + code
            temptring = put_pid("01", PIDarray(j).ToString, ibytecnt.ToString)
            'these last lines are for when there are more bytes (2 in this case)
            If code = 1 Then
                ' put_pid returns the reply starting at "V" with the echoed PID at characters
                ' 9-10, so the first data byte starts at character 11.
                hexstr = temptring.Substring(11, 2)
                OBDraw = conv_hex(hexstr)
                num_read = num_read + 2
            ElseIf code = 2 Then
                hexstr = temptring.Substring(11, 2)
                ' The first data byte is the high byte: 0x1A, 0xF8 gives 26 * 256 + 248 = 6904.
                OBDint = conv_hex(hexstr) * 256
                hexstr2 = temptring.Substring(13, 2)
                OBDraw = OBDint + conv_hex(hexstr2)
                num_read = num_read + 3
            Else
                ' For four-byte PIDs only the first two data bytes are used. Despite the swapped
                ' names, the first byte is still the high byte.
                hexstr2 = temptring.Substring(11, 2)
                OBDint = conv_hex(hexstr2) * 256
                hexstr = temptring.Substring(13, 2)
                OBDraw = OBDint + conv_hex(hexstr)
                num_read = num_read + 5
            End If
            convtypestr = parse_string(5)
            ' The converter row is split into field 0 unit suffix, 1 name, 2 added constant, 3
            ' multiplier, 4 divisor and 5 format string. The format string is not used here.
            j1979conv = find_converter(convtypestr)
            parse_string = j1979conv.Split(",")
            slope = parse_string(3)
            soffset = parse_string(4)
            temp1 = parse_string(2)
            ' temp1 is the low_scale value which is usually zero
            ' ultimately, temp1 has to be something other than zero for the
            ' minus foxes in the g-reading and others
            If temp1 > 1.0 Then
                If OBDraw > 32767 Then
                    ' used this as a simple way of handling the G reading and the like
                    OBDraw = OBDraw - 65536
                End If
            End If
            ' conv_val is the double-precision value of the converted value
            ' it's calculated using the linear formula y=mx+b except that
            ' m is the slope, x is the raw data, b is the offset or zero setting
            Dim conv_val As Double
            ' Scaled value = raw * field 3 / field 4 + field 2 of the converter row, so field 4
            ' acts as a divisor. For example, RPM raw 0x1AF8 = 6904 gives 6904 * 1 / 4 + 0 = 1726,
            ' and tempC raw 123 gives 123 * 1 / 1 - 40 = 83. A field 2 above 1 only marks a signed
            ' value and is not added: special1 raw 0xFFFC gives -4 / 4 = -1 Pa.
            conv_val = OBDraw * slope / soffset + If(temp1 > 1.0, 0, temp1)
            ' Only slots 1 to number are written, so PV slots above number keep the text from an
            ' earlier call.
            Select Case j
                Case Is = 1
                    ' "N" gives two decimals with group separators of the current culture, and the
                    ' unit follows with no space, e.g. "1,726.00RPM" under en-US.
                    PID1str = conv_val.ToString("N") & parse_string(0)
                Case Is = 2
                    PID2str = conv_val.ToString("N") & parse_string(0)
                Case Is = 3
                    PID3str = conv_val.ToString("N") & parse_string(0)
                Case Is = 4
                    PID4str = conv_val.ToString("N") & parse_string(0)
                Case Is = 5
                    PID5str = conv_val.ToString("N") & parse_string(0)
                Case Is = 6
                    PID6str = conv_val.ToString("N") & parse_string(0)
            End Select
        Next
    End Function
    Private Function find_PID(ByVal PID As Byte) As String
        ' this function will find the PID in the list of OBD items in the
        ' first table by comparing the "PID" variable passed to it with each
        ' item in the list as it proceeds
        ' It extracts the address of the PID as part of this search, and when
        ' there is a match between the parameter and the address it has extracted,
        ' it returns the entire line as the output of the function
        Dim j As Int16
        Dim list_str As String
        find_PID = ""
        For j = 1 To 75
            list_str = J1979(j)
            If PID = CInt(list_str.Substring(60, 2)) Then
                find_PID = J1979(j)
                Exit Function
            End If
        Next
    End Function
    Private Function find_converter(ByVal conv As String) As String

        ' this function returns the converter from the second file given the
        ' name of the converter (first parameter in the second file)
        Dim j As Int16
        Dim Temp_Str() As String
        Static conv_line As String
        For j = 1 To 23
            Temp_Str = OBDconv(j).Split(",")
            ' The match is exact and case-sensitive and the first match wins.
            If conv = Temp_Str(1) Then
                conv_line = OBDconv(j)
                Exit For
            End If
        Next
        Return conv_line
    End Function
    Private Sub SendPID(ByVal PIDnum As String, ByVal num_byte As String)
        Dim s_send As String = ""
        Dim dummy As String
        Dim bnum As Int16
        'Mode = 01
        dummy = "01" & PIDnum & num_byte
        wait_sync(s_send)
        bnum = OBDoutput(dummy)
    End Sub
    Private Sub wait_sync(ByVal msg As String)

        ' this routine will wait up to msg which is the message sent to the OBD
        ' device.
        ' that is, the routine will wait until either it receives an S character
        ' or a prompt

        Dim tim_count As Int32
        Dim tot_str As String
        Dim temp_str As String
        tot_str = ""
        bQuit = False
        ' Input is gathered until a chunk holds "S" or "P". A chunk with neither is discarded, so
        ' the marker must arrive in one chunk.
        While bQuit = False
            tim_count = OBDinbuffercount(msg)
            If tim_count <> 0 Then
                temp_str = OBDinput(msg)
                tot_str = tot_str & temp_str
                ' "S" is checked first, so a chunk holding both markers counts as synchronized and
                ' leaves bQuit False.
                If InStr(tot_str, "S") Then
                    ' success - we are synchonized to the OBR device
                    Exit While
                ElseIf InStr(tot_str, "P") Then
                    'prompt
                    bQuit = True
                    Exit While
                Else
                    tot_str = ""
                End If
                ' DoEvents keeps the form responsive while this loop polls the port.
                Application.DoEvents()
            End If
            Application.DoEvents()
        End While

    End Sub
    Private Function put_pid(ByVal mode As String, ByVal pid As String, ByVal cnt As String) As String
        Dim temp As Integer
        Dim bcount As Int16
        Dim res As Integer
        Dim response As String
        Dim rcode As String
        Dim counter As Integer
        Dim sOBDsend As String
        Dim sync_msg As String
        Dim stime As Double
        sync_msg = ""
        stime = otiming.CurrentTime
restart:
        ' After 1 second with no matching reply (a PID the vehicle does not answer) a zero reply
        ' is returned, as get_ecu_PID does, so the value reads as zero.
        If otiming.CurrentTime > stime + 1 Then Return "V000000000000000000"
        counter = 0
        wait_sync(sync_msg)
        temp = pid
        ' Format then Hex turns the decimal PID text into hex, and the zero pad keeps it two
        ' characters: "12" becomes "0C", so the request is e.g. "010C07".
        OA1 = Format(temp, "00")
        OA1 = Hex(OA1)
        If temp < 16 Then OA1 = "0" & OA1
        temp = cnt
        cnt = Format(temp, "00")
        ' Stale input is dropped so get_scan_in reads only the reply to this request.
        COMX.DiscardInBuffer()
        sOBDsend = mode & OA1 & cnt
        res = OBDoutput(sOBDsend)
        bcount = 2 * CInt(cnt) + 1
        response = get_scan_in(bcount)
        ' Characters before the first "V" are stripped one at a time. After three stripped
        ' characters the whole request is sent again.
        While Mid(response, 1, 1) <> "V"
            response = Mid(response, 2)
            counter = counter + 1

            If counter = 3 Then
                GoTo restart
            End If
        End While
        ' A reply whose echoed PID differs from the one sent is discarded and the request is
        ' resent, until the second above runs out.
        rcode = Mid(response, 10, 2)
        If rcode <> OA1 Then
            GoTo restart
        End If
        put_pid = response
    End Function

End Class
