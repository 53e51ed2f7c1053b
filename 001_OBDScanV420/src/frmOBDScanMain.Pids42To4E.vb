' Reads OBD-II PIDs 42 to 4E and parts of the PID 20 block from an ECU, decodes the hex reply, and
' reports each value through the shared Common.OA0 (number), OA1 (text), OA2 (unit) and OA3
' (label). Every getter builds a mode, PID and byte count and calls get_ecu_PID, which sends the
' request, retries until the reply echoes that PID or about one time unit of otiming passes, and
' returns the raw reply or a string of zeros. getPIDs20 reads the PID 20 support bitmap and passes
' each of its four bytes to a find20PIDn routine. Those routines, and find40PID2, test the bits
' from high to low, call the matching getter, and append its OA3/OA1/OA2 text to List1, its label
' to CheckedPIDBox1 and its PID number to PID_ARRAY(b). Trouble_Code loads troublecode.tcf into
' List2 and sets TC_count, which findTC needs before it can search.
Partial Public Class frmOBDScanMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Decodes one support-bitmap byte where bit 7 down to bit 0 stand for PIDs 49 to 50. Each set
    ''' bit is subtracted after it is handled, so later tests see only the lower bits. Example: a =
    ''' &amp;HB0 (176) lists 49 (a becomes 48), skips 4A, lists 4B (a becomes 16), then lists 4C (a
    ''' becomes 0), and b grows by 3. Both a and b are ByRef, so the caller's running PID count
    ''' advances.
    ''' </summary>
    Sub find40PID2(ByRef a As Integer, ByRef b As Integer)

        ' next 32 supported PIDs

        If a > 127 Then
            ' The getter must run before List1 is filled because it is what sets OA3 and OA2 for
            ' the line.
            Common.OA1 = Me.get_accelerator_pedal_positionD(1)
            Common.PID_ARRAY(b) = &H49
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 128
        End If

        If a > 63 Then
            Common.OA1 = Me.get_accelerator_pedal_positionE(1)
            Common.PID_ARRAY(b) = &H4A
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 64
        End If


        If a > 31 Then
            Common.OA1 = Me.get_accelerator_pedal_positionF(1)
            Common.PID_ARRAY(b) = &H4B
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 32
        End If

        If a > 15 Then
            Common.OA1 = Me.get_commanded_throttle_actuator_control(1)
            Common.PID_ARRAY(b) = &H4C
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 16
            ' When Common.bCZ is set, an extra entry for PID 13 from Knock follows 4C and takes
            ' the next PID_ARRAY slot. a is not reduced here.
            If Common.bCZ Then
                Common.OA1 = Me.Knock
                Common.PID_ARRAY(b) = &H13
                List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
                CheckedPIDBox1.Items.Add(Common.OA3)
                b = b + 1
            End If
        End If


        If a > 7 Then
            Common.OA1 = Me.get_minutes_with_mil(1)
            Common.PID_ARRAY(b) = &H4D
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 8
        End If

        If a > 3 Then
            Common.OA1 = Me.get_time_since_TC_clear(1)
            Common.PID_ARRAY(b) = &H4E
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 4
        End If

        ' Bits 1 and 0 (PIDs 4F and 50 in this layout) advance b without reading a PID or adding a
        ' list entry.
        If a > 1 Then
            b = b + 1
            a = a - 2
        End If

        If a > 0 Then
            b = b + 1
        End If

    End Sub

    Function get_control_module_voltage(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a, b As Double
        Dim PID, temp As String

        ' The count is two decimal digits: "09", or "10" with the frame-number byte of a freeze
        ' frame (intMode2_offset = 1).
        bcnt = Format(9 + intMode2_offset, "00")
        ' Str puts a leading space before a positive number, so Mid(...,2,1) takes its first
        ' digit: mode 1 gives "01" and mode 2 gives "02". Only one-digit modes fit.
        strMode = "0" & Mid(Str(mode), 2, 1)
        ' The ECU reply is a hex text string. get_ecu_PID has already checked that characters
        ' 10-11 echo "42", and data byte A starts at character 12.
        PID = Me.get_ecu_PID(strMode, "42", bcnt)

        ' In a freeze-frame read (intMode2_offset = 1), each data byte sits two characters later
        ' because the frame-number byte comes first.
        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A

        temp = Mid(PID, 14 + intMode2_offset * 2, 2)
        b = conv_hex(temp)      ' B
        ' Two bytes give a 16-bit count in millivolts. Example: A = &H30 (48) and B = &H39 (57)
        ' give 12345 * 0.001 = 12.345, shown as " 12.3".
        a = ((a * 256) + b) * 0.001
        Common.OA0 = a
        Common.OA1 = Format(a, " #0.0")
        Common.OA2 = "Volts"
        Common.OA3 = "Control Mod. Voltage--- "
        get_control_module_voltage = Common.OA1

    End Function

    Function get_absolute_load_value(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a, b As Single
        Dim PID, temp As String

        bcnt = Format(9 + intMode2_offset, "00")
        strMode = "0" & Mid(Str(mode), 2, 1)
        PID = Me.get_ecu_PID(strMode, "43", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A

        temp = Mid(PID, 14 + intMode2_offset * 2, 2)
        b = conv_hex(temp)      ' B

        ' Example: A = 0 and B = 255 give 255 * 100 / 255 = 100, shown by " 00.0" as " 100.0".
        a = ((a * 256) + b) * 100 / 255
        Common.OA0 = a
        Common.OA1 = Format(a.ToString(" 00.0"), "")
        Common.OA2 = "%"
        Common.OA3 = "Absolute Load --------- "
        Return Common.OA1

    End Function

    Function get_commanded_equiv_ratio(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a, b As Double
        Dim PID, temp As String

        bcnt = Format(9 + intMode2_offset, "00")
        strMode = "0" & Mid(Str(mode), 2, 1)
        PID = Me.get_ecu_PID(strMode, "44", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A

        temp = Mid(PID, 14 + intMode2_offset * 2, 2)
        b = conv_hex(temp)      ' B

        ' A scale of 0.0000305 per count puts 32768 at about 0.9994, which ToString(" 00.000")
        ' shows as " 00.999".
        a = ((a * 256) + b) * 0.0000305
        Common.OA0 = a
        Common.OA1 = Format(a.ToString(" 00.000"), "")
        Common.OA2 = " "
        Common.OA3 = "Cmd Equiv. Ratio ------ "
        Return Common.OA1

    End Function

    Function get_relative_throttle_position(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a As Single
        Dim PID, temp As String

        bcnt = Format(9 + intMode2_offset, "00")
        strMode = "0" & Mid(Str(mode), 2, 1)
        PID = Me.get_ecu_PID(strMode, "45", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A

        ' A single byte is scaled to 0-100 %. Example: A = 128 gives about 50.196, shown as "
        ' 50.2".
        a = a * 100 / 255
        Common.OA0 = a
        Common.OA1 = Format(a.ToString(" 0#.##"), "")
        Common.OA2 = "%"
        Common.OA3 = "Rel. Throttle Position- "
        Return Common.OA1

    End Function

    Function get_ambient_air_temp(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a As Single
        Dim PID, temp As String

        strMode = "0" & Mid(Str(mode), 2, 1)

        ' Builds the count the same way as strMode, giving "06" or "07". It is shorter than the
        ' "09" the other getters use because this PID returns one byte.
        bcnt = "0" & Mid(Str(6 + intMode2_offset), 2, 1)

        PID = Me.get_ecu_PID(strMode, "46", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A

        Common.OA0 = a
        ' The byte carries a -40 offset, so A = 65 gives 25, which is shown as Deg C or converted
        ' to 25 * 1.8 + 32 = "77.0" Deg F.
        If Common.units = True Then
            Common.OA1 = Format(a - 40, "###")
            Common.OA2 = "Deg C"
        Else
            Common.OA1 = Format((a - 40) * 1.8 + 32, "###.0")
            Common.OA2 = "Deg F"
        End If

        Common.OA3 = "Ambiant Air Temp ------- "
        Return Common.OA1

    End Function

    Function get_absolute_throttle_positionB(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a As Single
        Dim PID, temp As String

        bcnt = Format(9 + intMode2_offset, "00")
        strMode = "0" & Mid(Str(mode), 2, 1)
        PID = Me.get_ecu_PID(strMode, "47", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A
        ' The same one-byte 0-100 % scaling as PID 45, but this format has no leading space.
        a = a * 100 / 255
        Common.OA0 = a
        Common.OA1 = Format(a, "0#.##")
        Common.OA2 = "%"
        Common.OA3 = "Abs. Throttle PositionB- "
        Return Common.OA1

    End Function

    Function get_absolute_throttle_positionC(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a As Single
        Dim PID, temp As String

        bcnt = Format(9 + intMode2_offset, "00")
        strMode = "0" & Mid(Str(mode), 2, 1)
        PID = Me.get_ecu_PID(strMode, "48", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A

        a = a * 100 / 255
        Common.OA0 = a
        Common.OA1 = Format(a, " 0#.##")
        Common.OA2 = "%"
        Common.OA3 = "Abs. Throttle PositionC- "
        Return Common.OA1

    End Function

    ' PID 49: accelerator pedal position D
    Function get_accelerator_pedal_positionD(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a As Single
        Dim PID, temp As String

        ' Like every other getter here, the result is decoded from fixed character positions, so a
        ' zero string from a timeout reads as 0.
        bcnt = Format(9 + intMode2_offset, "00")
        strMode = "0" & Mid(Str(mode), 2, 1)
        PID = Me.get_ecu_PID(strMode, "49", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A

        a = a * 100 / 255
        Common.OA0 = a
        Common.OA1 = Format(a, " 0#.##")
        Common.OA2 = "%"
        Common.OA3 = "Accelerator PositionD-- "
        Return Common.OA1

    End Function

    ' PID 4A: accelerator pedal position E
    Function get_accelerator_pedal_positionE(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a As Single
        Dim PID, temp As String

        bcnt = Format(9 + intMode2_offset, "00")
        strMode = "0" & Mid(Str(mode), 2, 1)
        PID = Me.get_ecu_PID(strMode, "4A", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A
        a = a * 100 / 255
        Common.OA0 = a
        ' This one and positionB are formatted without the leading space that the other percent
        ' getters use.
        Common.OA1 = Format(a, "0#.##")
        Common.OA2 = "%"
        Common.OA3 = "Accelerator PositionE- - "
        Return Common.OA1

    End Function

    ' PID 4B: accelerator pedal position F
    Function get_accelerator_pedal_positionF(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a As Single
        Dim PID, temp As String

        bcnt = Format(9 + intMode2_offset, "00")
        strMode = "0" & Mid(Str(mode), 2, 1)
        PID = Me.get_ecu_PID(strMode, "4B", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A

        a = a * 100 / 255
        Common.OA0 = a
        Common.OA1 = Format(a, " 0#.##")
        Common.OA2 = "%"
        Common.OA3 = "Accelerator PositionF-- "
        Return Common.OA1

    End Function

    ' PID 4C: commanded throttle actuator control
    Function get_commanded_throttle_actuator_control(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a As Single
        Dim PID, temp As String

        bcnt = Format(9 + intMode2_offset, "00")
        strMode = "0" & Mid(Str(mode), 2, 1)
        PID = Me.get_ecu_PID(strMode, "4C", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A

        a = a * 100 / 255
        Common.OA0 = a
        Common.OA1 = Format(a, " 0#.##")
        Common.OA2 = "%"
        Common.OA3 = "Cmd. Throt. Actuator--- "
        Return Common.OA1

    End Function

    ' PID 4D: minutes run with the MIL on
    Function get_minutes_with_mil(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a, b As Single
        Dim PID, temp As String

        bcnt = Format(9 + intMode2_offset, "00")
        strMode = "0" & Mid(Str(mode), 2, 1)
        PID = Me.get_ecu_PID(strMode, "4D", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A

        temp = Mid(PID, 14 + intMode2_offset * 2, 2)
        b = conv_hex(temp)      ' B

        ' A raw 16-bit count with no scaling. Example: A = 1 and B = 44 give 256 + 44 = 300
        ' minutes. Str adds a leading space.
        a = (a * 256) + b
        Common.OA0 = a
        Common.OA1 = Str(a)
        Common.OA2 = "Min."
        Common.OA3 = "Minutes Run with MIL-- "
        Return Common.OA1

    End Function

    ' PID 4E: time since trouble codes cleared
    Function get_time_since_TC_clear(ByRef mode As Integer) As String
        Dim bcnt As String
        Dim a, b As Single
        Dim PID, temp As String

        bcnt = Format(9 + intMode2_offset, "00")
        strMode = "0" & Mid(Str(mode), 2, 1)
        PID = Me.get_ecu_PID(strMode, "4E", bcnt)

        temp = Mid(PID, 12 + intMode2_offset * 2, 2)
        a = conv_hex(temp)      ' A

        temp = Mid(PID, 14 + intMode2_offset * 2, 2)
        b = conv_hex(temp)      ' B
        ' Decoded the same way as PID 4D: A * 256 + B minutes.
        a = (a * 256) + b
        Common.OA0 = a
        Common.OA1 = Str(a)
        Common.OA2 = "Min."
        Common.OA3 = "Min. Since TC Clear--- "
        Return Common.OA1

    End Function

    ''' <summary>
    ''' Requests one PID and loops back to Review until a usable reply arrives. The reply must
    ''' contain a "V", its characters 12-13 must be ASCII 48-70 (the span from "0" to "F"), and its
    ''' characters 10-11 must equal PID. The result is the reply from its "V", or an all-zero string
    ''' after bQuit, after too short a reply, or when the time since the first try exceeds 1 in
    ''' otiming units.
    ''' </summary>
    Function get_ecu_PID(ByRef mode As String, ByRef PID As String, ByRef bcnt As String) As String
        Dim temp, temp1, rdata, pdata As String
        Dim System_TimeOut, ECU_TimeOut As Double
        Dim counter, ST, a, vpos As Integer
        Dim delimit As Short
        Dim sign As Single

        Dim cntr As Integer
        get_ecu_PID = ""
        bQuit = False

        ' cntr is the numeric byte count, e.g. 9 for "09". It sets how many reply characters are
        ' kept.
        cntr = CShort(bcnt)

        ' The start time is taken once, before the retry label, so every pass back to Review
        ' counts against the same limit.
        ECU_TimeOut = otiming.CurrentTime                   ' start pid timeout counter 

        Text1.BackColor = System.Drawing.Color.Lime
Review:
        wait_sync(textECU.Text)
        ' bQuit jumps straight to RXDone with a zero string, which callers decode as 0.
        If bQuit Then
            temp1 = "0000000000000000000000"
            GoTo RXDone
        End If

        ' In the serial path, mode, PID and count go out as one string, stale input is discarded,
        ' and 2*bcnt+1 characters are read.
        If Serial = True Then
            counter = OBDoutput(mode & PID & bcnt)
            COMX.DiscardInBuffer()
            temp1 = get_scan_in(2 * CInt(bcnt) + 1)       ' was 3
        Else
            ' In the other path, the three parts are sent separately. counter becomes the position
            ' of "V48" in the buffered input, searched from vpos, or -1 when nothing came back.
            counter = OBDoutput(mode)
            counter = OBDoutput(PID)
            counter = OBDoutput(bcnt)
            temp1 = OBDinput(get_ecu_PID)    ' clear the input buffer 
            counter = -1
            ' On a retry, get_ecu_PID already holds the first two characters of the previous
            ' reply, so that is what OBDinput receives here.
            If (temp1 <> "") Then counter = temp1.IndexOf("V48", vpos)
        End If
        ' ST is how many characters to read when no reply was found yet: 2*bcnt, or a fixed 19
        ' under HSCAN. In the serial path, a negative OBDoutput return also leads to this read.
        ST = 2 * CInt(bcnt)
        If HSCAN Then ST = 19
        If counter < 0 Then
            temp1 = get_scan_in(ST)
        Else
            ST = 19
        End If

        ' if the ecu responses with no data , problem
        get_ecu_PID = Mid(temp1, 1, 2)

        '' line added to garuantee that we get the full length of data before continueing
        If (temp1.IndexOf("V") > 0) Then
            ' Waits 0.005 and reads five more characters, so a frame that began part way into the
            ' buffer can be completed before it is cut from its "V".
            wait(0.005)
            temp = get_scan_in(5)
            temp1 = temp1 & temp
            vpos = temp1.IndexOf("V")
            ' Keeps the reply from its first "V", at most 2*bcnt+1 characters (fewer when less has
            ' come); with bcnt "09" that is 19, the same length HSCAN reads.
            temp1 = Mid(temp1, vpos + 1, (2 * cntr) + 1)
        End If

        ' if timeout on ECU response
        If (otiming.CurrentTime > ECU_TimeOut + 1) Then
            ' Checked after each read, so an ECU that keeps answering badly still ends here once
            ' the time limit passes.
            temp1 = "000000000000000000000000"
            GoTo RXDone
        End If

        ' ECU timeout ?
        If (Mid(temp1, 3, 1) = "S") Then
            ' An "S" as the third character marks an ECU timeout. Text1 turns red and the request
            ' is sent again.
            Text1.BackColor = System.Drawing.Color.Red
            GoTo Review
        End If

        ' if V present then ecu has a valid response
        If temp1.IndexOf("V") < 0 Then GoTo Review

        delimit = 0
        Do While (Mid(temp1, 1, 1) <> "V")
            temp1 = temp1.Substring(1, (2 * cntr) + 4)

            If (Mid(temp1, 1, 1) <> "V") Then
                GoTo Review
            End If
        Loop

        ' Fewer than 13 characters cannot hold data byte A at 12-13, so a zero string is returned
        ' without going through RXDone.
        If temp1.Length < 13 Then
            temp1 = "0000000000000000000000"
            Return temp1
        End If

        ' Example: a reply with "3" and "A" at 12-13 passes (ASCII 51 and 65). A letter such as
        ' "G" (71) forces a retry.
        sign = Asc(Mid(temp1, 12, 1))   ' is this data negative ?
        a = Asc(Mid(temp1, 13, 1))
        If sign < 48 Or sign > 70 Then GoTo Review
        If a < 48 Or a > 70 Then GoTo Review    ' was 57 the numbers ok
        ' Characters 10-11 hold the PID the ECU echoed. A reply for a different PID is thrown away
        ' and requested again.
        temp = temp1.Substring(9, 2)
        If temp <> PID Then GoTo Review     ' did we find the PID that we wanted to 

RXDone:
        ' Every exit through RXDone returns temp1 unchanged, whether it is the reply or a zero
        ' string.
        ECU_TimeOut = otiming.CurrentTime
        get_ecu_PID = temp1

    End Function

    ''' <summary>
    ''' Fills List2 with the trouble-code definitions, one line per item, and counts them in
    ''' TC_count for findTC.
    ''' </summary>
    Sub Trouble_Code()
        Dim response, msgtxt As String
        Dim s, i, a As Integer
        Dim comPath As String

        comPath = System.IO.Directory.GetCurrentDirectory()
        comPath = Application.ExecutablePath
        i = comPath.IndexOf("OBDScan 4.20.EXE")
        comPath = comPath.Replace("OBDScan 4.20.EXE", "troublecode.tcf")

        ' s selects the try: 0 opens the file in the current directory, and 1 opens it under
        ' c:\WINNT\.
        s = 0
        response = "WINDOWS"
Err1:
        On Error GoTo Err2
        If s = 0 Then
            FileOpen(1, "troublecode.tcf", OpenMode.Input)
        End If
        If s = 1 Then
            FileOpen(1, "c:\WINNT\" & "troublecode.tcf", OpenMode.Input)
        End If
        TC_count = 0
        ' Each line is added as read. TC_count restarts at zero on each try, but List2 is not
        ' cleared, so lines added before an error stay.
        Do While Not EOF(1)

            strTC_line = LineInput(1)
            List2.Items.Add(strTC_line)
            TC_count = TC_count + 1

        Loop
        FileClose(1)
        Exit Sub
Err2:
        ' On any file error the message is shown, s moves to the next location, and after the
        ' second failure the sub returns with whatever List2 already holds.
        i = Err.Number
        If Err.Number <> 0 Then
            msgtxt = "Error # " & Str(Err.Number) & " was generated by " _
            & Err.Source & Chr(13) & Err.Description
            MsgBox(msgtxt, MsgBoxStyle.OkOnly, "Error")
        End If
        response = "WINNT"
        s = s + 1
        If s = 2 Then
            Exit Sub
        End If
        ' Resume clears the error state and re-enters at Err1, which sets the handler again before
        ' the retry.
        Resume Err1

    End Sub

    ''' <summary>
    ''' Linear search of List2 for a line whose first five characters equal strTC, e.g. "P0301". It
    ''' returns the whole line or the not-found text.
    ''' </summary>
    Function findTC(ByRef strTC As String) As String
        Dim find_TC_def As Boolean
        Dim temp As String
        Dim i As Integer

        findTC = ""
        temp = ""
        bQuit = False
        i = 0

        Try
            ' The loop bound depends on TC_count from Trouble_Code, which must have run first.
            Do While (i <= TC_count)
                strTC_line = List2.Items.Item(i)
                If strTC = Mid(strTC_line, 1, 5) Then
                    temp = strTC_line
                    find_TC_def = True
                    Exit Do
                Else
                    i = i + 1
                End If
            Loop

            If (find_TC_def = False) Then
                temp = "Trouble code definition not found"
            End If

            findTC = temp
        Catch
            ' Any exception from the lookup, such as an index past the end of List2, lands here
            ' with the same not-found text.
            temp = "Trouble code definition not found"
        End Try

        ' Returns temp in both the normal and the Catch path, so the assignment inside Try only
        ' matters before this line.
        findTC = temp
    End Function


    ''' <summary>
    ''' Sends mode 01 PID 20 with count 09, checks that an ECU answered, finds the "V" frame echoing
    ''' 20, and splits its four data bytes over find20PID1 to find20PID4. All four update PID_count
    ''' and the lists. b is not used.
    ''' </summary>
    Sub getPIDs20(ByRef b As Integer)
        Dim rx, msg, Err1, temp, temp1, temp2 As String
        Dim a, cntr, ST, ETO, sup, retval As Integer
        Dim err As Boolean

        msg = ""
        ' Any runtime error, including a Substring past the end while searching for the frame,
        ' goes to the "Error in PID 20" message.
        On Error GoTo Err1

Scan:
        wait_sync(textECU.Text)
        wait_sync(textECU.Text)

        If Serial = True Then
            COMX.DiscardInBuffer()
        Else
            msg = msg + OBDinput(textECU.Text)     ' clear out the input buffer
        End If

        If bQuit = True Then Exit Sub

        ' tx a pid for a slave response
        temp = "01"
        ' The three parts go out separately: mode "01", PID "20" and byte count "09".
        a = OBDoutput(temp)

        temp = "20"
        a = OBDoutput(temp)

        temp = "09"
        a = OBDoutput(temp)

        If Serial = True Then
            COMX.DiscardInBuffer()
        Else
            msg = msg + OBDinput(textECU.Text)     ' clear out the input buffer
        End If

        ' Reads a fixed 20 characters. A "V" frame needs characters 12-19 for the four data bytes.
        temp1 = get_scan_in(20)

        ' An "S" in the second character marks an ECU timeout. Text1 turns red and no PIDs are
        ' listed.
        If (Mid(temp1, 2, 1) = "S") Then
            Text1.Text = "ECU Timeout"
            Text1.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(&HFF, 0, 0))
            err = True
        Else
            Text1.Text = "ECU Connected"
            Text1.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(0, &HFF, 0))
            err = False
        End If

        If err = False Then

            ' "D0" at characters 6-7 is treated as an ECU without OBD-II data. textECU shows the
            ' message and the lists stay as they were.
            If (Not err AndAlso Mid(temp1, 6, 2) = "D0") Then
                textECU.Text = "The ECU communicating does not support OBD-II data, you can read/clear it's trouble codes or Click 'Change ECU' "
                Exit Sub
            End If

            ' A reply that starts with "V" is read as it is. Otherwise characters are dropped until
            ' a "V" with PID echo "20" is found; if none is, the string runs out, Substring throws
            ' and the handler shows "Error in PID 20".
            If (Mid(temp1, 1, 1) = "V") Then GoTo LoopBack2
NextChar2:
            ' Drops one leading character per pass until the string starts with "V".
            temp1 = temp1.Substring(1, temp1.Length - 1)
            If (Mid(temp1, 1, 1) <> "V") Then
                GoTo NextChar2
            End If

LoopBack2:
            ' The echoed PID must be "20". Otherwise the search goes on past this "V".
            If (Mid(temp1, 1, 1) <> "V") Then
                GoTo NextChar2
            End If

            ' message start with V
            temp = temp1.Substring(9, 2)

            If temp <> "20" Then
                GoTo NextChar2
            End If

            ' Byte A starts at character 12, B at 14, C at 16 and D at 18. They map to PIDs 21-28,
            ' 29-30, 31-38 and 39-40 in turn.
            temp = Mid(temp1, 12, 2)
            ' temp now has first byte from ecu
            a = conv_hex(temp)      ' A

            temp = Mid(temp1, 14, 2)
            ' temp now has second byte from ecu
            cntr = conv_hex(temp)      ' B

            temp = Mid(temp1, 16, 2)
            ' temp now has third byte from ecu
            ETO = conv_hex(temp)      ' C

            temp = Mid(temp1, 18, 2)
            ' temp now has forth byte from ecu
            sup = conv_hex(temp)      ' D

            ' The four calls must stay in this order because each appends after the entries of the
            ' one before it through the shared PID_count.
            find20PID1(a, PID_count)
            find20PID2(cntr, PID_count)
            find20PID3(ETO, PID_count)
            find20PID4(sup, PID_count)

            ' Set only after a successful decode. The timeout and "D0" paths leave it unchanged.
            PID20En = True
        End If      ' is err

        Exit Sub
Err1:
        MsgBox("Error in PID 20")

    End Sub


    ''' <summary>
    ''' Handles byte A of the PID 20 reply, with bit 7 down to bit 0 standing for PIDs 21 to 28.
    ''' Example: a = &amp;H98 (152) lists 21 (a becomes 24), 24 (a becomes 8) and 25 (a becomes 0).
    ''' </summary>
    Sub find20PID1(ByRef a As Integer, ByRef b As Integer)
        ' next 32 supported PIDs

        If a > 127 Then
            ' Every getter is called with mode 1 so it reads live data, and its OA3 and OA2 fill
            ' the list line.
            Common.OA1 = get_dtw_MIL(1)
            Common.PID_ARRAY(b) = &H21
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 128
        End If

        If a > 63 Then
            Common.OA1 = get_rel_fuel_press(1)
            Common.PID_ARRAY(b) = &H22
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 64
        End If

        If a > 31 Then
            Common.OA1 = Me.get_fuel_press_hi(1)
            Common.PID_ARRAY(b) = &H23
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 32
        End If

        If a > 15 Then
            Common.OA1 = get_O2S1_WR_lambda(1)
            Common.PID_ARRAY(b) = &H24
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 16
        End If

        If a > 7 Then
            Common.OA1 = Me.get_O2S2_WR_lambda(1)
            Common.PID_ARRAY(b) = &H25
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 8
        End If

        If a > 3 Then
            Common.OA1 = Me.get_O2S3_WR_lambda(1)
            Common.PID_ARRAY(b) = &H26
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 4
        End If

        If a > 1 Then
            Common.OA1 = Me.get_O2S4_WR_lambda(1)
            Common.PID_ARRAY(b) = &H27
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
            a = a - 2
        End If

        ' After the subtractions, only bit 0 can remain, so this test means PID 28 is supported.
        If a > 0 Then
            Common.OA1 = Me.get_O2S5_WR_lambda(1)
            Common.PID_ARRAY(b) = &H28
            List1.Items.Add(Common.OA3 & Common.OA1 & Common.OA2)
            CheckedPIDBox1.Items.Add(Common.OA3)
            b = b + 1
        End If

    End Sub

End Class
