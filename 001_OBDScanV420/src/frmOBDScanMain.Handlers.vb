Imports System.IO.Ports

Partial Public Class frmOBDScanMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stop flags of the AFR and Log X6 loops; their STOP buttons set them.
    ''' </summary>
    Private bAFRstop As Boolean
    Private bX6stop As Boolean

    ''' <summary>
    ''' Reads one PID in mode 01 through its getter, leaving the value text in OA1 and the unit in OA2.
    ''' The order follows findPID*, find20PID* and find40PID*.
    ''' </summary>
    Public Sub get_PID(ByVal pid As Integer)
        ' Mode 01 and a zero offset are forced before the getter runs, so a read made after the
        ' freeze-frame view still uses live data with no frame-number byte ahead of the value.
        strMode = "01"
        intMode2_offset = 0
        ' A PID with no case here, such as &H1C to &H20, &H40 or &H41, runs no getter, so OA1 and
        ' OA2 keep whatever the previous read left in them.
        Select Case pid
            Case &H4 : get_cal_load(1)
            Case &H5 : get_coolant_temp(1)
            Case &H6 : get_STFTB1(1)
            Case &H7 : get_LTFTB1(1)
            Case &H8 : get_STFTB2(1)
            Case &H9 : get_LTFTB2(1)
            Case &HA : get_fuel_press(1)
            Case &HB : get_MAP(1)
            Case &HC : get_RPM(1)
            Case &HD : get_speed(1)
            Case &HE : get_ignition_adv()
            Case &HF : get_air_temp()
            Case &H10 : get_air_flow()
            Case &H11 : get_TPS()
            Case &H12 : get_mpg()
            Case &H13 : Knock()
            Case &H14 : get_O2b1s1()
            Case &H15 : get_O2b1s2()
            Case &H16 : get_O2b1s3()
            Case &H17 : get_O2b1s4()
            Case &H18 : get_O2b2s1()
            Case &H19 : get_O2b2s2()
            Case &H1A : get_O2b2s3()
            Case &H1B : get_O2b2s4()
            Case &H21 : get_dtw_MIL(1)
            Case &H22 : get_rel_fuel_press(1)
            Case &H23 : get_fuel_press_hi(1)
            Case &H24 : get_O2S1_WR_lambda(1)
            Case &H25 : get_O2S2_WR_lambda(1)
            Case &H26 : get_O2S3_WR_lambda(1)
            Case &H27 : get_O2S4_WR_lambda(1)
            Case &H28 : get_O2S5_WR_lambda(1)
            Case &H29 : get_O2S6_WR_lambda(1)
            Case &H2A : get_O2S7_WR_lambda(1)
            Case &H2B : get_O2S8_WR_lambda(1)
            Case &H2C : get_CMD_EGR(1)
            Case &H2D : get_EGR_ErrOR(1)
            Case &H2E : get_EVAP_PCT(1)
            Case &H2F : get_FUEL_LEVEL(1)
            Case &H30 : get_WARM_UPS(1)
            Case &H31 : get_CLR_DIST(1)
            Case &H32 : get_EVAP_VP(1)
            Case &H33 : get_BARO(1)
            Case &H34
                ' The reading method is chosen by the first two characters of strFWID; only a "CZ"
                ' prefix goes through get_O2_WRa_I, which takes the mode and the PID as hex text.
                If Mid(strFWID, 1, 2) = "CZ" Then
                    get_O2_WRa_I("01", "34")
                Else
                    get_O2S1_WRa_lambda(1)
                End If
            Case &H35 : get_O2S2_WRa_lambda(1)
            Case &H36 : get_O2S3_WRa_lambda(1)
            Case &H37 : get_O2S4_WRa_lambda(1)
            Case &H38 : get_O2S5_WRa_lambda(1)
            Case &H39 : get_O2S6_WRa_lambda(1)
            Case &H3A : get_O2S7_WRa_lambda(1)
            Case &H3B : get_O2S8_WRa_lambda(1)
            Case &H3C : get_CAT_Temp11(1)
            Case &H3D : GET_CAT_Temp21(1)
            Case &H3E : GET_CAT_Temp12(1)
            Case &H3F : GET_CAT_Temp22(1)
            Case &H42 : get_control_module_voltage(1)
            Case &H43 : get_absolute_load_value(1)
            Case &H44 : get_commanded_equiv_ratio(1)
            Case &H45 : get_relative_throttle_position(1)
            Case &H46 : get_ambient_air_temp(1)
            Case &H47 : get_absolute_throttle_positionB(1)
            Case &H48 : get_absolute_throttle_positionC(1)
            Case &H49 : get_accelerator_pedal_positionD(1)
            Case &H4A : get_accelerator_pedal_positionE(1)
            Case &H4B : get_accelerator_pedal_positionF(1)
            Case &H4C : get_commanded_throttle_actuator_control(1)
            Case &H4D : get_minutes_with_mil(1)
            Case &H4E : get_time_since_TC_clear(1)
        End Select
        ' Set again after the getter so these shared fields are left at their defaults for the
        ' next caller.
        strMode = "01"
        intMode2_offset = 0
    End Sub

    'COM1 to COM10
    Private Sub COMButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click, Button9.Click, Button5.Click, Button10.Click, Button6.Click, Button11.Click, Button7.Click, Button12.Click, Button8.Click, Button13.Click
        ' The clicked button's caption is used as the port name, so a button reading "COM3" opens
        ' COM3 at the current COMbaud, 8 data bits, no parity, one stop bit.
        portName = CType(sender, Button).Text
        Try
            COMX = New SerialPort(portName, COMbaud, Parity.None, 8, StopBits.One)
            COMX.Open()
        Catch ex As Exception
            ' On failure the handler returns before Serial is set or program_start runs, so
            ' nothing starts on a port that did not open.
            MsgBox("Could not open " & portName & ": " & ex.Message)
            Exit Sub
        End Try
        Serial = True
        program_start()
    End Sub

    'USB
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' No port is opened on this path; Serial = False makes program_start take the USB route.
        Serial = False
        program_start()
    End Sub

    'Baud for COM: 115200, 38400, 19200
    Private Sub BaudMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click, MenuItem9.Click, MenuItem10.Click
        ' The menu caption is the rate itself, so "38400" becomes 38400; it is shown in TextBox2
        ' and used by the next COM open.
        COMbaud = CInt(CType(sender, MenuItem).Text)
        TextBox2.Text = COMbaud.ToString
        ' An already created port is retuned at once, without being reopened.
        If Not COMX Is Nothing Then COMX.BaudRate = COMbaud
    End Sub

    Private Sub frmOBDScanMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Only a port that was created is closed; after a USB start COMX can still be Nothing.
        If Not COMX Is Nothing Then COMX.Close()
    End Sub

    'Graph/Log STOP
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' STOP is signalled by setting bRun to True.
        bRun = True
    End Sub

    ''' <summary>
    ''' Freeze frame: the PID-00 bitmap and the PIDs it names are read in mode 02, where a frame-number
    ''' byte comes before the data (intMode2_offset = 1).
    ''' </summary>
    Private Sub Mode2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mode2.Click
        Dim trash As String
        ' Clears the lists and the PID count so the bitmap below rebuilds them from nothing.
        bQuit = False
        textECU.Text = vbCrLf
        List1.Items.Clear()
        CheckedPIDBox1.Items.Clear()
        PID_count = 0
        bNOFreeze = False
        strMode = "02"
        intMode2_offset = 1
        ' Ten bytes with the frame number; get_ecu_PID takes the count as decimal text.
        trash = get_ecu_PID(strMode, "00", "10")
        ' An "FF" at characters 2 to 3, or an "S" at character 2, is taken as no answer, and no
        ' PID list is built.
        If Mid(trash, 2, 2) = "FF" Or Mid(trash, 2, 1) = "S" Then
            Text1.Text = "ECU Timeout"
        Else
            ' The four bitmap bytes are read as two-character hex pairs starting at character 14,
            ' one pair for each findPID routine, with PID_count carried through all four calls.
            findPID1(conv_hex(Mid(trash, 14, 2)), PID_count)
            findPID2(conv_hex(Mid(trash, 16, 2)), PID_count)
            findPID3(conv_hex(Mid(trash, 18, 2)), PID_count)
            findPID4(conv_hex(Mid(trash, 20, 2)), PID_count)
        End If
        ' Mode 01 with no offset is restored on both paths, so later reads are live again.
        strMode = "01"
        intMode2_offset = 0
    End Sub

    ''' <summary>
    ''' AFR START: reads the wide-band sensor AF_pid until STOP and shows the air/fuel ratio on the gauge
    ''' and the digits, RPM and speed when their toggles are on; logs when the Data Log rotary is ON.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim afl As New DataLog
        Dim afr As Double
        afl.Title = "AFR,RPM,Speed,Time"
        ' Every pass adds exactly four values (AFR, RPM, speed, time), which keeps each row in
        ' step with the four titles.
        afl.Cols = 4
        Button14.Visible = False
        Button1.Visible = True
        bAFRstop = False
        otiming.Start()
        Do While bAFRstop = False
            If Mid(strFWID, 1, 2) = "CZ" Then
                get_O2_WRa_I("01", AF_pid)
                ' On a "CZ" tool OA0 already holds the ratio. Otherwise it holds lambda, scaled by
                ' 14.7, the stoichiometric ratio for gasoline: lambda 1.02 gives 14.99.
                afr = OA0
            Else
                get_O2_WR_lambda("01", AF_pid)
                afr = OA0 * 14.7
            End If
            GaugeAngular1.Value.AsDouble = afr
            SevenSegmentAnalog1.Value.AsDouble = afr
            afl.AddData(afr.ToString("0.00"))
            If SwitchToggle1.Value.AsBoolean Then get_RPM(1) : SevenSegmentAnalog2.Value.AsDouble = CDbl(OA1)
            ' The digit's current value is logged even when its toggle is off, so a column keeps
            ' its last reading instead of dropping out and shifting the row.
            afl.AddData(SevenSegmentAnalog2.Value.AsDouble.ToString)
            If SwitchToggle2.Value.AsBoolean Then get_speed(1) : SevenSegmentAnalog3.Value.AsDouble = CDbl(OA1)
            afl.AddData(SevenSegmentAnalog3.Value.AsDouble.ToString)
            afl.AddData(otiming.CurrentTime.ToString("0.000"))
            ' DoEvents lets the STOP click run inside this loop; without it bAFRstop could never
            ' change and the loop would not end.
            Application.DoEvents()
        Loop
        Button1.Visible = False
        Button14.Visible = True
        ' Rotary position 0 is ON; the log is offered for saving only after STOP, and an empty
        ' name skips the save.
        If SwitchRotary1.Value.AsInteger = 0 Then
            afl.FileName = InputBox("Enter Name of Log file:")
            If afl.FileName <> "" Then afl.SaveLog()
        End If
    End Sub

    ''' <summary>
    ''' Log X6 START: reads the six PIDs chosen in ddb1..ddb6 every sample time (CAN6X on a CAN tool, else
    ''' MultiPIDrd with the number of items of SwitchRotary5), counts the samples and logs once the
    ''' trigger condition holds and the Data Log rotary is ON.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim x6log As New DataLog
        Dim can6 As New CAN6X
        Dim multi As New MultiPIDrd
        Dim ddb() As ComboBox = {ddb1, ddb2, ddb3, ddb4, ddb5, ddb6}
        Dim dPID() As TextBox = {dPID1, dPID2, dPID3, dPID4, dPID5, dPID6}
        Dim count, i, samples As Integer
        Dim pv(5) As String
        Dim sample_time, next_time As Double
        ' A CAN tool always reads six PIDs; otherwise the count is 2 plus the rotary position, so
        ' position 1 gives three.
        count = 6
        If Not HSCAN Then count = 2 + SwitchRotary5.Value.AsInteger
        x6log.Title = ""
        For i = 0 To count - 1
            ' PIDarray is filled from index 1, while the combos and the pv array start at 0.
            can6.PIDarray(i + 1) = PID_ARRAY(ddb(i).SelectedIndex)
            multi.PIDarray(i + 1) = PID_ARRAY(ddb(i).SelectedIndex)
            x6log.Title = x6log.Title & ddb(i).Text & ","
        Next
        x6log.Title = x6log.Title & "Time"
        ' One extra column holds the time stamp.
        x6log.Cols = count + 1
        ' The sample time is the text of the chosen rotary item, in the same units as
        ' otiming.CurrentTime.
        sample_time = CDbl(SwitchRotary3.Items(SwitchRotary3.Value.AsInteger).Text)
        Button15.Visible = False
        Button16.Visible = True
        bX6stop = False
        bLog = False
        samples = 0
        otiming.Start()
        next_time = 0
        Do While bX6stop = False
            If otiming.CurrentTime >= next_time Then
                ' The next due time is counted from the moment of this read, so a slow read delays
                ' later samples instead of causing catch-up reads. With 0.5 and a read at 2.3, the
                ' next read is due at 2.8.
                next_time = otiming.CurrentTime + sample_time
                If HSCAN Then
                    can6.Read6()
                    ' pv is rebuilt with six entries each pass, but only the first count entries
                    ' are shown and logged.
                    pv = New String() {can6.PV1, can6.PV2, can6.PV3, can6.PV4, can6.PV5, can6.PV6}
                Else
                    multi.ReadMulti(count)
                    pv = New String() {multi.PV1, multi.PV2, multi.PV3, multi.PV4, multi.PV5, multi.PV6}
                End If
                For i = 0 To count - 1
                    dPID(i).Text = pv(i)
                Next
                ' Every read is counted, including those made before the trigger fires.
                samples = samples + 1
                TextBox4.Text = samples.ToString
                ' The trigger is checked only until it first holds; after that bLog stays True
                ' until START is pressed again.
                If Not bLog Then bLog = x6_triggered()
                If bLog And SwitchRotary4.Value.AsInteger = 0 Then
                    For i = 0 To count - 1
                        x6log.AddData(pv(i))
                    Next
                    x6log.AddData(otiming.CurrentTime.ToString("0.000"))
                End If
            End If
            ' Runs on every pass, including passes where no sample is due, so STOP and the rest of
            ' the form stay responsive.
            Application.DoEvents()
        Loop
        Button16.Visible = False
        Button15.Visible = True
        If SwitchRotary4.Value.AsInteger = 0 Then
            x6log.FileName = InputBox("Enter Name of Log file:")
            If x6log.FileName <> "" Then x6log.SaveLog()
        End If
    End Sub

    ''' <summary>
    ''' The trigger condition of the Log X6 tab: trigger 1, and trigger 2 joined by AND or OR. A trigger
    ''' holds when minutes since START, the speed or the RPM has reached its value; no trigger always holds.
    ''' </summary>
    Private Function x6_triggered() As Boolean
        Dim t1 As Boolean = trigger_holds(Combo1.SelectedIndex, intTRIGval1)
        ' With no second trigger chosen, only trigger 1 decides.
        If Combo2.SelectedIndex < 0 Then Return t1
        ' Any joiner other than "OR" is treated as AND. VB's Or and And evaluate both operands, so
        ' trigger 2 is always checked and may do a read of its own.
        If Combo3.Text = "OR" Then Return t1 Or trigger_holds(Combo2.SelectedIndex, intTRIGval2)
        Return t1 And trigger_holds(Combo2.SelectedIndex, intTRIGval2)
    End Function

    Private Function trigger_holds(ByVal kind As Integer, ByVal value As Integer) As Boolean
        Select Case kind
            ' Kind 0 compares minutes since START: 90 seconds gives 1.5, which holds for a value
            ' of 1.
            Case 0 : Return otiming.CurrentTime / 60 >= value
            ' The speed and RPM getters leave their value text in OA1, which is converted here
            ' before the comparison.
            Case 1 : get_speed(1) : Return CDbl(OA1) >= value
            Case 2 : get_RPM(1) : Return CDbl(OA1) >= value
        End Select
        ' Kind -1 (no selection) or any kind not listed counts as met, so logging starts at once.
        Return True
    End Function

    'Log X6 STOP
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' The loop sees this flag on its next pass after DoEvents, then restores the buttons and
        ' offers to save.
        bX6stop = True
    End Sub

End Class
