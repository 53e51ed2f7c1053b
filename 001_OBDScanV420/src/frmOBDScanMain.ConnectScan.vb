' Connects the form to the scan tool and works out which engine values the ECU can report. On
' load, startup probes COM1-COM9 to enable the port buttons, sets 19200 baud and serial mode, and
' disables the tabs and mode buttons. program_start runs init_for_usb and reads the VIN and
' calibration text on USB only, then GetFWID does the firmware handshake and enables the mode
' buttons. Mode1_scan requests the supported-PID reply, splits it into four bitmap bytes and
' passes them in order to findPID1-findPID4, which append rows to List1, CheckedPIDBox1 and
' PID_ARRAY under one shared counter. Form fields such as Serial, bQuit, bFlag1, HSCAN, strMode,
' intMode2_offset and bNOFreeze carry state between these steps.
Imports System.Threading
Imports System.IO
Imports System.IO.Ports
Imports System.Math


Partial Public Class frmOBDScanMain
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Startup shows the form, probes the ports and resets the flags; ExitFlag is cleared only
    ''' after it returns.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Sub frmMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Startup()

        ExitFlag = False
    End Sub

    Private Sub GetFWID()

        Dim i As Integer
        Dim ticks As Double
        Dim s As String
        Dim scans As String

        ' The running module's file name without its extension is the process name to match, so
        ' another copy started from the same executable is found.
        Dim self As String = System.Diagnostics.Process.GetCurrentProcess.MainModule.ModuleName
        Dim SELF_FileName As String = System.IO.Path.GetFileNameWithoutExtension(self)

        'Check for a running process with the same name as this one (sans extensions, of course).
        Dim procs() As Process = System.Diagnostics.Process.GetProcessesByName(SELF_FileName)

        'If an instance is already running
        If procs.Length > 1 Then
            ' With more than one match, the process ended is index 1 if index 0 is this process,
            ' otherwise index 0, so one other instance is ended per call.
            procs(If(procs(0).Id = Process.GetCurrentProcess.Id, 1, 0)).Kill()
        End If

' The handshake restarts here whenever the firmware reply begins with "S"; there is no retry
' count, so it repeats until a different reply arrives.
CHECK:

        bQuit = False

        textECU.Text = vbCrLf

        Text1.Text = "Vehicle Not Responding"
        ' bQuit is cleared before these two syncs and tested right after them, so a true value
        ' means it was set while they ran.
        wait_sync(textECU.Text)
        wait_sync(textECU.Text)
        If bQuit = True Then
            textECU.Text = "ECU not Communicating"
            Exit Sub
        End If

        ' Each round writes "90", then "01", drains pending input and writes "01" again before
        ' reading; the round runs twice with a 0.1 s pause between.
        Dim temp As String = "90"
        i = OBDoutput(temp)

        temp = "01"
        i = OBDoutput(temp)

        ' Serial discards the port buffer directly; on USB the pending input is read into s, which
        ' is not used afterwards.
        If Serial Then
            COMX.DiscardInBuffer()
        Else
            s = OBDinput(textECU.Text)
        End If

        temp = "01"
        i = OBDoutput(temp)

        ' This first reply is overwritten by the second round, so only the second reply decides
        ' the result.
        scans = get_scan_in(5)

        ' The pause keeps calling DoEvents, so the form keeps handling messages while it waits.
        otiming.Start()
        ticks = otiming.CurrentTime
        Do While ticks + 0.1 > otiming.CurrentTime
            Application.DoEvents()
        Loop

        temp = "90"
        i = OBDoutput(temp)


        temp = "01"
        i = OBDoutput(temp)

        If Serial Then
            COMX.DiscardInBuffer()
        Else
            s = OBDinput(textECU.Text)
        End If

        temp = "01"
        i = OBDoutput(temp)

        scans = ""

        scans = get_scan_in(5)

        ' Only the first five characters are kept; strFWID and the F/W label show them unchanged.
        scans = Mid(scans, 1, 5)


        If Mid(scans, 1, 1) = "S" Then GoTo CHECK

        Label7.Text = "F/W: " & (scans)

        Text1.Text = "Vehicle Connected"
        Text1.BackColor = Color.Lime


        strFWID = Mid$(scans, 1, 5)
        ' Example: for the reply "AB1.5", strFWID is "AB1.5" and FWID is Val("1.5") = 1.5, which
        ' is above 1.2 and makes the VIN and calibration labels visible below.
        FWID = Val(Mid$(scans, 3, 3))


        ' HSCAN is only ever set true here and never cleared, so once a reply contains "CS" it
        ' stays true for later calls.
        If scans.Contains("CS") Then

            HSCAN = True


        End If

        If HSCAN = True Then

            ' When HSCAN is still true from an earlier call but this reply has no "CS", TabPage5
            ' turns Firebrick and Button15 is disabled.
            If scans.Contains("CS") Then

            Else

                TabPage5.ForeColor = System.Drawing.Color.Firebrick
                Button15.Enabled = False
            End If

            ' Over serial the six labels are hidden and the method returns before the firmware
            ' check, so FWID has no effect on them.
            If Serial Then
                'no support for serial on high speed can 

                Label8.Visible = False
                Label9.Visible = False
                Label10.Visible = False
                Label11.Visible = False
                Label12.Visible = False
                Label13.Visible = False


                Exit Sub
            End If
            ' Only firmware newer than 1.2 shows the VIN and calibration labels. FWID is Val of
            ' characters 3-5, 0 when they are not a number.
            If CSng(FWID) > 1.2 Then

                Label8.Visible = True
                Label9.Visible = True
                Label10.Visible = True
                Label11.Visible = True
                Label12.Visible = True
                Label13.Visible = True

            End If

        Else
            ' When HSCAN is false, SwitchRotary5 and GroupBox8 are shown instead of any label
            ' changes.
            SwitchRotary5.Visible = True
            GroupBox8.Visible = True
        End If


    End Sub

    ''' <summary>
    ''' Puts the form in its disconnected state: everything that needs an ECU stays disabled until
    ''' program_start and Mode1_scan enable it again.
    ''' </summary>
    Private Sub startup()

        TabPage3.Visible = False

        Me.Show()

        TabPage1.Enabled = False
        TabPage2.Enabled = False
        TabPage3.Enabled = False
        TabPage5.Enabled = False


        Mode1.Enabled = False
        Mode2.Enabled = False
        Mode3.Enabled = False
        Mode4.Enabled = False

        bQuit = False
        bLog = False
        bFirst = False

        DebugMode = False

        ' mComs(0) to mComs(8) hold COM1 to COM9, and each unavailable port disables its button.
        ' The mapping is interleaved: COM1-COM9 go to Button4, 9, 5, 10, 6, 11, 7, 12 and 8.
        GetSerialPortNames()

        If Not mComs(0) Then

            Button4.Enabled = False
        End If
        If Not mComs(1) Then

            Button9.Enabled = False
        End If
        If Not mComs(2) Then

            Button5.Enabled = False
        End If
        If Not mComs(3) Then

            Button10.Enabled = False
        End If
        If Not mComs(4) Then

            Button6.Enabled = False
        End If
        If Not mComs(5) Then

            Button11.Enabled = False
        End If
        If Not mComs(6) Then

            Button7.Enabled = False
        End If
        If Not mComs(7) Then

            Button12.Enabled = False
        End If

        If Not mComs(8) Then

            Button8.Enabled = False
        End If


        ' 19200 is the starting baud rate and is echoed in TextBox2.
        COMbaud = 19200
        TextBox2.Text = COMbaud.ToString


        AF_pid = 0
        Text1.BackColor = ColorTranslator.FromOle(RGB(255, 0, 0))
        Text1.Text = "ECU Off-Line"

        ' Serial mode is the default; init_for_usb sets it false for the USB tool.
        Serial = True
        Trouble_Code()

    End Sub

    ''' <summary>
    ''' Each port is opened and closed at once through Using; any exception, whether the port is
    ''' absent or busy, marks it unavailable. After the loop the shared portName holds "COM9".
    ''' </summary>
    Public Sub GetSerialPortNames()
        ' Get a list of serial port names.
        Dim j As Integer

        For j = 1 To 9

            Try
                portName = "COM" & j

                Using mySerialPort As IO.Ports.SerialPort = My.Computer.Ports.OpenSerialPort(portName)


                End Using

                mComs(j - 1) = True

            Catch ex As Exception
                mComs(j - 1) = False

            End Try
        Next j


    End Sub


    ''' <summary>
    ''' Opens the link (USB set-up only when Serial is false), runs the firmware handshake, and
    ''' enables TabPage1 and Mode1-Mode4; TabPage2 and TabPage3 wait for a successful Mode1_scan.
    ''' </summary>
    Private Sub program_start()

        Dim i As Integer
        Dim vin, cal, ccc As String
        Dim ticks As Double

        vin = ""
        cal = ""
        ccc = ""

        If Serial = False Then
            Dim temp As String
            init_for_usb()
            ' bFlag1 false after init_for_usb means its error handler ran or the sync left it
            ' false, so nothing more is sent.
            If bFlag1 = False Then Exit Sub
            ' VIN_CAL_Load fills the three strings by reference; they go into Label8-Label10,
            ' whose visibility GetFWID then decides.
            VIN_CAL_Load(vin, cal, ccc)
            Label8.Text = vin
            Label9.Text = cal
            Label10.Text = ccc
            temp = Chr(&H2) + Chr(&H9) + Chr(&H2) + Chr(0) + Chr(0) + Chr(0) + Chr(0) + Chr(0)
            i = OBDoutput(Chr(&HCC)) 'reset faults
            Application.DoEvents()
            i = OBDoutput(temp)

            Do While ticks + 0.5 > otiming.CurrentTime
                Application.DoEvents()
            Loop

        End If

        GetFWID()

        TabPage1.Enabled = True
        Mode1.Enabled = True
        Mode2.Enabled = True
        Mode3.Enabled = True
        Mode4.Enabled = True

        ' Button2 is enabled again only by Mode1_scan, and only when at least two PIDs are listed.
        Button2.Enabled = False
        btnStop.Enabled = False

        TabPage2.Enabled = False
        TabPage3.Enabled = False

    End Sub
    ''' <summary>
    ''' Switches to USB, starts the tool and sends the reset sequence. Any runtime error in the
    ''' method jumps to shoot, which reports a missing driver and clears bFlag1 for the caller.
    ''' </summary>
    Public Sub init_for_usb()
        Dim i As Integer
        Dim ddd As String = ""
        Dim ticks As Double
        Dim temp As String

        On Error GoTo shoot
        Serial = False
        Call Start_USB(textECU.Text)
        ' When Start_USB leaves bFlag1 false, the message box is shown and End stops the whole
        ' application.
        If bFlag1 = False Then
            MsgBox("No Scan Tool was detected, program will end")
            End
        End If
        wait_sync(ddd)
        If bFlag1 = False Then Exit Sub
        ' ticks is taken before the two writes, so the 500 ms wait counts from before sending, not
        ' after.
        ticks = otiming.CurrentTime
        temp = Chr(&H2) + Chr(&H9) + Chr(&H2) + Chr(0) + Chr(0) + Chr(0) + Chr(0) + Chr(0)
        temp = Chr(&HCC) 'reset faults
        i = OBDoutput(temp)
        Application.DoEvents()
        temp = Chr(&H2) + Chr(&H9) + Chr(&H2) + Chr(0) + Chr(0) + Chr(0) + Chr(0) + Chr(0)
        i = OBDoutput(temp)

        ' wait 500mS

        Do While ticks + 0.5 > otiming.CurrentTime
            Application.DoEvents()
        Loop


        ' Two more syncs run before the status turns yellow with "ECU CONNECT".
        wait_sync(textECU.Text)
        wait_sync(textECU.Text)

        Text1.BackColor = ColorTranslator.FromOle(RGB(255, 255, 0))
        Text1.Text = "ECU CONNECT"
        ' Exit Sub keeps the normal path out of the error handler below.
        Exit Sub

shoot:
        MsgBox("USB driver not found, Install drivers first")
        bFlag1 = False

    End Sub
    Private Sub Mode1_Click(sender As System.Object, e As System.EventArgs) Handles Mode1.Click
        Call Mode1_scan()
    End Sub
    ''' <summary>
    ''' Reads the ECU's supported-PID reply and rebuilds every list that depends on it.
    ''' </summary>
    Private Sub Mode1_scan()
        Dim i, A1, A2, A3, A4 As Integer
        Dim scans As String
        Dim temp As String
        Dim FAULT As Boolean


        '======================================================
        'Only Mode 1 shall access, Mode 9 determines
        'available PID
        '=======================================================  
        bQuit = False
        ' Mode1-Mode4 stay disabled during the scan; the normal path re-enables them after
        ' decoding and the timeout path does so at L1.
        Mode1.Enabled = False
        Mode2.Enabled = False
        Mode3.Enabled = False
        Mode4.Enabled = False


        ' PID_count restarts at 0 because findPID1-findPID4 write PID_ARRAY at this index and must
        ' stay aligned with CheckedPIDBox1.
        CheckedPIDBox1.Items.Clear()
        PID_count = 0

        textECU.Text = vbCrLf

        List1.Items.Clear()

        scans = ""

        ' get_trouble_codes, called from findPID1, reads strMode and intMode2_offset to choose the
        ' request mode and where the code sits in the reply.
        strMode = "01"
        intMode2_offset = 0

        List1.ForeColor = ColorTranslator.FromOle(RGB(&H0, &H0, &H0))

        bNOFreeze = False

        ' The wide-band sensor and the AFR tab are found again for the ECU being scanned.
        AF_pid = 0
        TabPage3.Enabled = False

        ' The trim flags are cleared so that only trims found in this scan are marked.
        STFT1 = False
        STFT2 = False
        LTFT1 = False
        LTFT2 = False

        wait_sync(textECU.Text)
        If bQuit = False Then

            Dim CPID As String


' Retry point: a reply whose third character is "S" restarts here with no limit.
READOBD:
            If Serial = True Then
                COMX.DiscardInBuffer()
            Else
                ' On USB, pending input is appended to scans, which is not read again.
                scans = scans + OBDinput(textECU.Text)

            End If

            ' The request is "01", "00", "09", followed by a 20-character read.
            CPID = "01"
            i = OBDoutput(CPID)

            CPID = "00"
            i = OBDoutput(CPID)

            CPID = "09"

            i = OBDoutput(CPID)

            'please wait

            Dim trash As String
            trash = ""

            trash = get_scan_in(20)


            ' "FF" in characters 2-3 is treated as a timeout and jumps to L1.
            If (Mid(trash, 2, 2) = "FF") Then GoTo L1
            If (DebugMode = True) Then
                textECU.Text = textECU.Text + vbCrLf + "Mode 1, PID 0 = " + trash
            End If
            If Mid(trash, 3, 1) = "S" Then GoTo READOBD

            ' A leading "S" is dropped and 19 characters are kept, so the fixed offsets below line
            ' up whether or not it was there.
            If Mid(trash, 1, 1) = "S" Then
                trash = Mid(trash, 2, 19)
                'New OBD-II Scan format
                'Must Check for Response Charaters being returned from ECU
                'All Scan responses must start with   0x40 Mode + 0x80= 0xC0

            End If

            ' After that trim, "S" in second place counts as an ECU timeout; FAULT then skips
            ' decoding but not the rest of the method.
            If Mid(trash, 2, 1) = "S" Then
                Text1.Text = "ECU Timeout"
                Text1.BackColor = ColorTranslator.FromOle(RGB(255, 0, 0))
                FAULT = True
            Else
                Text1.Text = "ECU Connected"
                Text1.BackColor = ColorTranslator.FromOle(RGB(0, 255, 0))

                FAULT = False
            End If

            ' Characters 6-7 are shown as the ECU number; "D0" marks an ECU that gives no OBD-II
            ' data.
            Label6.Text = "ECU #=" + Mid(trash, 6, 2) + vbCrLf

            If FAULT = False Then

                If Mid(trash, 6, 2) = "D0" Then
                    'always check for ECU #
                    'does not support OBD-II
                    textECU.Text = "The ECU communicating does not support OBD-II data, " +
                "you can read/clear it's trouble codes or " +
                "Click 'Change ECU' "
                Else

                    ' Characters 12-19 hold four two-digit hex bytes, A1 to A4, each a bitmap of
                    ' eight PIDs with the most significant bit first.
                    temp = Mid(trash, 12, 2)
                    A1 = Common.conv_hex(temp)

                    temp = Mid(trash, 14, 2)
                    A2 = Common.conv_hex(temp)


                    temp = Mid(trash, 16, 2)
                    A3 = Common.conv_hex(temp)

                    temp = Mid(trash, 18, 2)
                    A4 = Common.conv_hex(temp)


                    ' The four calls share PID_count, so entries append in PID order. Because
                    ' A1-A4 are passed by reference, each byte comes back reduced by the bits
                    ' handled.
                    Call findPID1(A1, PID_count)
                    Call findPID2(A2, PID_count)
                    Call findPID3(A3, PID_count)
                    Call findPID4(A4, PID_count)

                    bFirst = True
                End If
            End If
        End If

        Me.Show()

        ' AF_pid was reset to 0 above, so a positive value here comes from getters run during this
        ' scan.
        If AF_pid > 0 Then
            TabPage3.Enabled = True
            textECU.Text = textECU.Text + "# of WBO2 Sensors -------- 1"

            textECU.Text = textECU.Text + vbCrLf
        End If


        Mode1.Enabled = True
        Mode2.Enabled = True
        Mode3.Enabled = True
        Mode4.Enabled = True
        TabPage5.Enabled = True


        ddb1.Items.Clear()
        ddb2.Items.Clear()
        ddb3.Items.Clear()
        ddb4.Items.Clear()
        ddb5.Items.Clear()
        ddb6.Items.Clear()

        ' With fewer than two listed PIDs, the six drop-downs stay empty and TabPage2 and Button2
        ' stay disabled.
        If CheckedPIDBox1.Items.Count < 2 Then Exit Sub

        ' Each findPID branch that writes PID_ARRAY also adds one CheckedPIDBox1 item at the same
        ' index, so drop-down position i matches PID_ARRAY(i) for those entries.
        For i = 0 To CheckedPIDBox1.Items.Count - 1

            ddb1.Items.Add(CheckedPIDBox1.Items.Item(i))
            ddb2.Items.Add(CheckedPIDBox1.Items.Item(i))
            ddb3.Items.Add(CheckedPIDBox1.Items.Item(i))
            ddb4.Items.Add(CheckedPIDBox1.Items.Item(i))
            ddb5.Items.Add(CheckedPIDBox1.Items.Item(i))
            ddb6.Items.Add(CheckedPIDBox1.Items.Item(i))

        Next i

        ddb1.SelectedIndex = 0
        ddb2.SelectedIndex = 0
        ddb3.SelectedIndex = 0
        ddb4.SelectedIndex = 0
        ddb5.SelectedIndex = 0
        ddb6.SelectedIndex = 0


        If HSCAN = True Then

            Label21.Visible = True

        End If

        TabPage2.Enabled = True
        Button2.Enabled = True

        Exit Sub

' Reached only from the "FF" check; the status text changes, but its colour and TabPage5 are left
' as they were.
L1:

        Text1.Text = "ECU Timeout"
        Mode1.Enabled = True
        Mode2.Enabled = True
        Mode3.Enabled = True
        Mode4.Enabled = True

    End Sub

    ''' <summary>
    ''' Tests thresholds from 128 down to 1 and subtracts each bit handled, so each test sees only
    ''' the lower bits. Value bits store a PID number, a List1 row OA3 + OA1 + OA2 and a
    ''' CheckedPIDBox1 item, then advance PID_count1; the MIL and fuel-status bits only report.
    ''' Example: A1 = 190 (128+32+16+8+4+2) reports MIL and fuel status, lists PIDs 4 to 7 and
    ''' leaves A1 at 0.
    ''' </summary>
    Public Sub findPID1(ByRef A1 As Integer, ByRef PID_count1 As Integer)
        Dim mode As Integer

        If A1 > 127 Then

            Call get_MIL(1)

            A1 = A1 - 128
        End If
        If A1 > 63 Then

            Call get_trouble_codes(2)
            A1 = A1 - 64
            ' In a freeze frame (mode 02), when get_trouble_codes has just found no stored code, A1
            ' is cleared, so none of the lower bits in this byte get read or listed.
            If bNOFreeze = True And strMode = "02" Then
                A1 = 0
            End If


        End If
        If A1 > 31 Then

            Call get_fuel_status(1)
            A1 = A1 - 32

        End If

        If A1 > 15 Then

            mode = 1
            OA1 = get_cal_load(mode)
            PID_ARRAY(PID_count1) = 4
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 16

        End If

        If A1 > 7 Then

            mode = 1
            OA1 = get_coolant_temp(mode)
            PID_ARRAY(PID_count1) = 5
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 8

        End If


        If A1 > 3 Then

            mode = 1
            OA1 = get_STFTB1(mode)
            STFT1 = True
            PID_ARRAY(PID_count1) = 6
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 4

        End If

        If A1 > 1 Then

            mode = 1
            OA1 = get_LTFTB1(mode)
            LTFT1 = True
            PID_ARRAY(PID_count1) = 7
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 2

        End If


        ' The last bit needs no subtraction because nothing is tested after it.
        If A1 > 0 Then
            mode = 1
            OA1 = get_STFTB2(mode)
            PID_ARRAY(PID_count1) = 8
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            STFT2 = True
        End If


    End Sub

    ''' <summary>
    ''' Decodes the second bitmap byte with the same highest-bit-first subtraction, storing PID
    ''' numbers 9 to &amp;H10. Example: A1 = 48 (32+16) lists MAP and RPM as &amp;HB and &amp;HC and
    ''' leaves A1 at 0.
    ''' </summary>
    Public Sub findPID2(ByRef A1 As Integer, ByRef PID_count1 As Integer)
        Dim mode As Integer

        If A1 > 127 Then


            mode = 1
            OA1 = get_LTFTB2(mode)
            PID_ARRAY(PID_count1) = 9
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            LTFT2 = True


            A1 = A1 - 128


        End If
        If A1 > 63 Then


            mode = 1
            OA1 = get_fuel_press(mode)
            PID_ARRAY(PID_count1) = &HA
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 64

        End If

        If A1 > 31 Then

            mode = 1
            OA1 = get_MAP(mode)
            PID_ARRAY(PID_count1) = &HB
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1

            A1 = A1 - 32
        End If

        If A1 > 15 Then

            OA1 = get_RPM(1)
            PID_ARRAY(PID_count1) = &HC
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 16
        End If

        If A1 > 7 Then

            OA1 = get_speed(1)
            PID_ARRAY(PID_count1) = &HD
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 8
        End If

        If A1 > 3 Then

            OA1 = get_ignition_adv()
            PID_ARRAY(PID_count1) = &HE
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 4
        End If
        If A1 > 1 Then

            OA1 = get_air_temp()

            PID_ARRAY(PID_count1) = &HF
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 2

        End If

        If A1 > 0 Then

            OA1 = get_air_flow()
            PID_ARRAY(PID_count1) = &H10
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1

            ' A positive airflow adds a second entry, &H12 from get_mpg, so this bit can advance
            ' PID_count1 twice; that row uses OA3 and OA2 as they stand after get_mpg.
            If CSng(OA1) > 0 Then
                OA1 = get_mpg()
                PID_ARRAY(PID_count1) = &H12
                List1.Items.Add(OA3 + OA1 + OA2)
                CheckedPIDBox1.Items.Add(OA3)
                PID_count1 = PID_count1 + 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Decodes the third byte: bit 128 stores &amp;H11, bits 64 and 32 only call reporting routines
    ''' without a list entry, and bits 16 down to 1 store &amp;H14 to &amp;H18.
    ''' </summary>
    Public Sub findPID3(ByRef A1 As Integer, ByRef PID_count1 As Integer)

        If A1 > 127 Then

            OA1 = get_TPS()
            PID_ARRAY(PID_count1) = &H11
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1

            A1 = A1 - 128
        End If

        If A1 > 63 Then
            Call get_cmd_sec_air_stat()
            A1 = A1 - 64
        End If

        If A1 > 31 Then
            Call get_O2_loc()
            A1 = A1 - 32

        End If
        If A1 > 15 Then
            OA1 = get_O2b1s1()
            PID_ARRAY(PID_count1) = &H14
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 16

        End If
        If A1 > 7 Then
            OA1 = get_O2b1s2()
            PID_ARRAY(PID_count1) = &H15
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 8

        End If
        If A1 > 3 Then
            OA1 = get_O2b1s3()
            PID_ARRAY(PID_count1) = &H16
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 4

        End If
        If A1 > 1 Then
            OA1 = get_O2b1s4()
            PID_ARRAY(PID_count1) = &H17
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 2

        End If

        If A1 > 0 Then
            OA1 = get_O2b2s1()
            PID_ARRAY(PID_count1) = &H18
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1

        End If

    End Sub


    ''' <summary>
    ''' Decodes the fourth byte: bits 128, 64 and 32 store &amp;H19 to &amp;H1B, bits 16, 8 and 2
    ''' only call reporting routines, and bit 4 is consumed with no action.
    ''' </summary>
    Public Sub findPID4(ByRef A1 As Integer, ByRef PID_count1 As Integer)

        If A1 > 127 Then
            OA1 = get_O2b2s2()
            PID_ARRAY(PID_count1) = &H19
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 128
        End If

        If A1 > 63 Then
            OA1 = get_O2b2s3()
            PID_ARRAY(PID_count1) = &H1A
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 64
        End If

        If A1 > 31 Then
            OA1 = get_O2b2s4()
            PID_ARRAY(PID_count1) = &H1B
            List1.Items.Add(OA3 + OA1 + OA2)
            CheckedPIDBox1.Items.Add(OA3)
            PID_count1 = PID_count1 + 1
            A1 = A1 - 32

        End If

        If A1 > 15 Then
            Call get_OBD()
            A1 = A1 - 16
        End If

        If A1 > 7 Then
            Call get_O2_loc()
            A1 = A1 - 8

        End If
        If A1 > 3 Then
            'dont understand this pid
            A1 = A1 - 4
        End If

        If A1 > 1 Then

            Call get_Time_Since_Engine_Start(1)
            A1 = A1 - 2

        End If

        ' The lowest bit hands over to getPIDs20. The extra parentheses pass a copy of PID_count1,
        ' so any count change made there does not come back through this argument.
        If A1 > 0 Then

            Call getPIDs20((PID_count1))
        End If


    End Sub

    ''' <summary>
    ''' Requests a reply with get_ecu_PID("01", "01", "09") and reads four hex bytes at characters
    ''' 12-19. textECU is cleared first, so this text replaces what was shown before and
    ''' get_trouble_codes appends after it.
    ''' </summary>
    Public Sub get_MIL(ByRef mode As Integer)

        Dim A4, A3, supported, incomplete As Integer
        Dim scans, p_temp As String

        scans = get_ecu_PID("01", "01", "09")
        p_temp = Mid(scans, 12, 2)
        A4 = conv_hex(p_temp)
        p_temp = Mid(scans, 14, 2)
        A3 = conv_hex(p_temp)
        p_temp = Mid(scans, 16, 2)

        supported = conv_hex(p_temp)

        p_temp = Mid(scans, 18, 2)
        incomplete = conv_hex(p_temp)


        textECU.Text = ""


        ' Bit 128 of A4 means the MIL is on; below 128, A4 itself is printed as the stored-code
        ' count, so A4 = 3 gives "MIL is OFF 3 stored Trouble Code(s)".
        If (A4 > 127) Then

            textECU.Text = textECU.Text + "MIL is ON Stored Trouble Codes Present"
        Else

            textECU.Text = textECU.Text + "MIL is OFF " + CStr(A4) + " stored Trouble Code(s)"
        End If

        textECU.Text = textECU.Text + vbCrLf

        ' In A3, bits 0-2 say a monitor is supported and bits 4-6 say the same monitor is
        ' incomplete. The bytes supported and incomplete pair the two flags at the same bit
        ' position instead.
        If ((A3 And 1) = 1) Then


            ' Example: A3 = 17 sets bits 1 and 16, so misfire prints Incomplete, and the fuel and
            ' component lines are skipped because bits 2 and 4 are clear.
            If (A3 And 16) = 16 Then

                textECU.Text = textECU.Text + "Misfire Monitoring            Incomplete" + vbCrLf

            Else

                textECU.Text = textECU.Text + "Misfire Monitoring            Complete" + vbCrLf
            End If

        End If
        If ((A3 And 2) = 2) Then
            If (A3 And 32) = 32 Then

                textECU.Text = textECU.Text + "Fuel Sys. Monitoring          Incomplete" + vbCrLf

            Else

                textECU.Text = textECU.Text + "Fuel Sys. Monitoring          Complete" + vbCrLf
            End If


        End If
        If ((A3 And 4) = 4) Then
            If (A3 And 64) = 64 Then
                textECU.Text = textECU.Text + "Component Monitoring          Incomplete" + vbCrLf

            Else

                textECU.Text = textECU.Text + "Component Monitoring          Complete" + vbCrLf
            End If


        End If
        ' Only monitors whose bit is set in supported are printed; supported = 5 with incomplete =
        ' 4 prints Catalyst Complete and Evaporative Incomplete and skips the other six.
        If ((supported And 1) = 1) Then
            If (incomplete And 1) = 1 Then
                textECU.Text = textECU.Text + "Catalyst Monitoring           Incomplete" + vbCrLf

            Else

                textECU.Text = textECU.Text + "Catalyst Monitoring           Complete" + vbCrLf
            End If


        End If
        If ((supported And 2) = 2) Then
            If (incomplete And 2) = 2 Then
                textECU.Text = textECU.Text + "Heated Catalyst Monitoring    Incomplete" + vbCrLf

            Else

                textECU.Text = textECU.Text + "Heated Catalyst Monitoring    Complete" + vbCrLf

            End If

        End If
        If ((supported And 4) = 4) Then
            If (incomplete And 4) = 4 Then
                textECU.Text = textECU.Text + "Evaporative System Monitoring Incomplete" + vbCrLf

            Else

                textECU.Text = textECU.Text + "Evaporative System Monitoring Complete" + vbCrLf
            End If

        End If
        If ((supported And 8) = 8) Then
            If (incomplete And 8) = 8 Then
                textECU.Text = textECU.Text + "Sec. Air System Monitoring    Incomplete" + vbCrLf

            Else
                textECU.Text = textECU.Text + "Sec. Air System Monitoring    Complete" + vbCrLf
            End If

        End If
        If ((supported And 16) = 16) Then
            If (incomplete And 16) = 16 Then
                textECU.Text = textECU.Text + "A/C Refrigerant Monitoring    Incomplete" + vbCrLf

            Else

                textECU.Text = textECU.Text + "A/C Refrigerant Monitoring    Complete" + vbCrLf
            End If

        End If
        If ((supported And 32) = 32) Then
            If (incomplete And 32) = 32 Then
                textECU.Text = textECU.Text + "O2 Sensor Monitoring          Incomplete" + vbCrLf

            Else
                textECU.Text = textECU.Text + "O2 Sensor Monitoring          Complete" + vbCrLf

            End If

        End If
        If ((supported And 64) = 64) Then
            If (incomplete And 64) = 64 Then
                textECU.Text = textECU.Text + "O2 Sensor Heater Monitoring   Incomplete" + vbCrLf

            Else
                textECU.Text = textECU.Text + "O2 Sensor Heater Monitoring   Complete" + vbCrLf
            End If

        End If
        If ((supported And 128) = 128) Then
            If (incomplete And 128) = 128 Then
                textECU.Text = textECU.Text + "EGR Monitoring                Incomplete" + vbCrLf

            Else

                textECU.Text = textECU.Text + "EGR Monitoring                Complete" + vbCrLf
            End If

        End If


    End Sub
    ''' <summary>
    ''' Reads the freeze-frame trouble code in the current strMode and appends it to textECU; its
    ''' only other output is bNOFreeze.
    ''' </summary>
    Public Sub get_trouble_codes(ByRef mode As Integer)


        Dim scans, p_temp As String

        ' Cleared first so a true value always comes from this call's "0000" case; the "S" error
        ' exit leaves it false, so findPID1 keeps reading the rest of its byte.
        bNOFreeze = False

        ' Under Mode1_scan strMode is "01"; each unit of intMode2_offset moves the code two
        ' characters on, so offset 1 reads characters 14-17.
        scans = get_ecu_PID(strMode, "02", "08")

        If Mid(scans, 2, 1) = "S" Then
            'Error 
            textECU.Text = textECU.Text + vbCrLf + " No Freeze Frame Data Stored"
            Exit Sub
        End If

        ' The stored code is the two hex bytes at characters 12-15, 14-17 after a freeze frame's
        ' frame number. "0000" means nothing is stored. For example, "01" and "71" display as P0171.
        p_temp = Mid(scans, 12 + (intMode2_offset * 2), 2) + Mid(scans, 14 + (intMode2_offset * 2), 2)


        If p_temp = "0000" Then

            ' The no-data message follows the MIL and monitor text get_MIL has just written.
            textECU.Text = textECU.Text + vbCrLf
            textECU.Text = textECU.Text + vbCrLf + " No Freeze Frame Data Stored"
            textECU.Text = textECU.Text + vbCrLf
            bNOFreeze = True
            Exit Sub
        End If


        ' Example: p_temp "0171" is shown as "Freeze Frame T.C. -P0171".
        textECU.Text = textECU.Text + vbCrLf + "Freeze Frame T.C. -" + "P" + p_temp

        textECU.Text = textECU.Text + vbCrLf


        ' A stored code turns List1's text red; Mode1_scan sets it back to black at the start of
        ' each scan.
        List1.ForeColor = ColorTranslator.FromOle(RGB(255, 0, 0))

    End Sub

End Class
