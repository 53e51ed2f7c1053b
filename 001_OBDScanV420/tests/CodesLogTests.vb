''' <summary>
''' Trouble codes, Graph/Log, AFR and Log X6 with its triggers, run from the form as the user runs
''' them against the stand-in vehicle (stored P0171, pending P0300, live data, CAN 6-PID reads).
''' </summary>
Public Class CodesLogTests

    <Fact>
    Public Sub ReadCodesShowsStoredAndPendingAndClearRemovesThem()
        Using rig As New FormRig()
            rig.Connect()
            rig.Form.tabStart.SelectedTab = rig.Form.TabPage1
            rig.Form.Mode3.PerformClick()
            Dim codes As String = rig.Form.textECU.Text
            Assert.Contains("MIL is ON", codes)
            Assert.Contains("Vehicle Reports  1 Stored Trouble Code(s)", codes)
            Assert.Contains("TC1 -P0171" & vbCrLf & "P0171 System Too Lean (Bank 1)", codes)
            Assert.Contains("Pending Code 1 -P0300--P0300 Random/Multiple Cylinder Misfire Detected", codes)

            rig.Form.Mode4.PerformClick()
            Assert.Equal("Trouble Codes Cleared", rig.Form.textECU.Text.Trim())
            rig.Form.Mode3.PerformClick()
            codes = rig.Form.textECU.Text
            Assert.Contains("MIL is OFF", codes)
            Assert.Contains("Vehicle Reports  0 Stored Trouble Code(s)", codes)
            Assert.DoesNotContain("TC1", codes)
            Assert.Contains("No pending codes reported", codes)
        End Using
    End Sub

    ''' <summary>
    ''' The USB path reads the codes of every module over CAN: the one stored code of the engine
    ''' (no bogus second one) and none in the transmission.
    ''' </summary>
    <Fact>
    Public Sub ReadCodesOverUsbListsEachStoredCodeOnce()
        Using rig As New FormRig()
            rig.Connect(True)
            rig.Form.tabStart.SelectedTab = rig.Form.TabPage1
            rig.Form.Mode3.PerformClick()
            Dim lines As String() = rig.Form.textECU.Text.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(New String() {"TC1 -P0171", "P0171 System Too Lean (Bank 1)", "No Stored Codes in TCM"}, lines)
        End Using
    End Sub

    ''' <summary>
    ''' Two stored codes in the engine and one in the transmission (the stand-in's -c): the COM link
    ''' lists both engine codes, the USB link the codes of each module.
    ''' </summary>
    <Fact>
    Public Sub ReadCodesListsEveryStoredCodeOfEachModule()
        Using rig As New FormRig("-c")
            rig.Connect()
            rig.Form.tabStart.SelectedTab = rig.Form.TabPage1
            rig.Form.Mode3.PerformClick()
            Dim codes As String = rig.Form.textECU.Text
            Assert.Contains("Vehicle Reports  2 Stored Trouble Code(s)", codes)
            Assert.Contains("TC1 -P0171" & vbCrLf & "P0171 System Too Lean (Bank 1)" & vbCrLf & "TC1 -P0420" & vbCrLf & "P0420 Catalyst System Efficiency Below Threshold (Bank 1)", codes)
        End Using
        Using rig As New FormRig("-c")
            rig.Connect(True)
            rig.Form.tabStart.SelectedTab = rig.Form.TabPage1
            rig.Form.Mode3.PerformClick()
            Dim lines As String() = rig.Form.textECU.Text.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(New String() {"TC1 -P0171", "P0171 System Too Lean (Bank 1)", "TC1 -P0420", "P0420 Catalyst System Efficiency Below Threshold (Bank 1)",
                                       "TC1 -P0700", "P0700 Transmission Control System Malfunction"}, lines)
        End Using
    End Sub

    <Fact>
    Public Sub GraphLogPlotsCheckedPidsAndSavesTheLog()
        Using rig As New FormRig()
            rig.Connect()
            Scan(rig)
            Dim box As CheckedListBox = rig.Form.CheckedPIDBox1
            Dim rpm As Integer = IndexOfPid(box.Items.Count, &HC)
            Dim speed As Integer = IndexOfPid(box.Items.Count, &HD)
            box.SetItemChecked(rpm, True)
            box.SetItemChecked(speed, True)
            rig.Form.tabStart.SelectedTab = rig.Form.TabPage2
            rig.Form.SwitchRotary2.Value.AsInteger = 0
            rig.Answers.Enqueue("graph.log")
            rig.ClickLater(rig.Form.btnStop, 1.5)
            rig.Form.Button2.PerformClick()

            Assert.Equal(2, rig.Form.Plot1.Channels.Count)
            Dim rpmText As String = CStr(box.Items(rpm))
            Assert.Equal(rpmText.Substring(0, rpmText.Length - 3), rig.Form.Plot1.Channels(0).TitleText)
            ' AddXY answers the index of the point it adds: the points the sweeps added come before it.
            Assert.True(rig.Form.Plot1.Channels(0).AddXY(99, 0) > 2)
            Assert.Contains(rig.Prompts, Function(p) p.Contains("Enter Name of Log file:"))
            Dim lines As String() = File.ReadAllLines("graph.log")
            Assert.Equal(rpmText & "," & CStr(box.Items(speed)) & ",Time", lines(0))
            Assert.True(lines.Length > 3)
            Dim row As String() = lines(1).Split(","c)
            Assert.Equal(3, row.Length)
            Assert.InRange(CDbl(row(0)), 700, 2400)
            Assert.InRange(CDbl(row(1)), 0, 40)
            Assert.True(rig.Form.Button2.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AfrShowsAirFuelRatioRpmAndSpeedAndLogs()
        Using rig As New FormRig()
            rig.Connect()
            Scan(rig)
            Assert.Equal("24", AF_pid)
            Assert.True(rig.Form.TabPage3.Enabled)
            rig.Form.tabStart.SelectedTab = rig.Form.TabPage3
            rig.Form.SwitchToggle1.Value.AsBoolean = True
            rig.Form.SwitchToggle2.Value.AsBoolean = True
            rig.Form.SwitchRotary1.Value.AsInteger = 0
            rig.Answers.Enqueue("afr.log")
            rig.ClickLater(rig.Form.Button1, 1.5)
            rig.Form.Button14.PerformClick()

            Assert.InRange(rig.Form.GaugeAngular1.Value.AsDouble, 13.5, 16)
            Assert.Equal(rig.Form.GaugeAngular1.Value.AsDouble, rig.Form.SevenSegmentAnalog1.Value.AsDouble)
            Assert.InRange(rig.Form.SevenSegmentAnalog2.Value.AsDouble, 700, 2400)
            Assert.InRange(rig.Form.SevenSegmentAnalog3.Value.AsDouble, 0, 40)
            Assert.True(rig.Form.Button14.Visible)
            Assert.False(rig.Form.Button1.Visible)
            Dim lines As String() = File.ReadAllLines("afr.log")
            Assert.Equal("AFR,RPM,Speed,Time", lines(0))
            Assert.True(lines.Length > 3)
            Dim row As String() = lines(1).Split(","c)
            Assert.InRange(CDbl(row(0)), 13.5, 16)
            Assert.InRange(CDbl(row(1)), 700, 2400)
        End Using
    End Sub

    ''' <summary>
    ''' Log X6 on the CAN tool: six PIDs in one exchange every 0.1 s, each shown as the single-PID
    ''' getters read it (trims of +-100 %, distances of two bytes, O2 volts, minutes).
    ''' </summary>
    <Fact>
    Public Sub LogX6OnCanToolShowsSixPidsCountsAndLogs()
        Using rig As New FormRig()
            rig.Connect()
            Scan(rig)
            Dim pids As Integer() = {&H7, &H21, &H30, &H14, &H4E, &H33}
            X6Run(rig, pids, 2)
            Dim shown As String() = {rig.Form.dPID1.Text, rig.Form.dPID2.Text, rig.Form.dPID3.Text, rig.Form.dPID4.Text, rig.Form.dPID5.Text, rig.Form.dPID6.Text}
            Assert.Equal((140 * 100 / 128 - 100).ToString("N") & "%", shown(0))
            Assert.Equal((37.0).ToString("N") & "km", shown(1))
            Assert.Equal((12.0).ToString("N") & "warmup", shown(2))
            Assert.InRange(CDbl(shown(3).Replace("V", "")), 0, 1)
            Assert.Equal((1500.0).ToString("N") & "min", shown(4))
            Assert.Equal((101.0).ToString("N") & "kPa", shown(5))
            X6Checks(rig, 6)
        End Using
    End Sub

    ''' <summary>
    ''' The wide-band sensor (four data bytes) with five two-byte PIDs needs more than 19 bytes of
    ''' the CAN reply: the last PID comes from the fourth consecutive frame.
    ''' </summary>
    <Fact>
    Public Sub LogX6OnCanToolReadsPastTheThirdFrame()
        Using rig As New FormRig()
            rig.Connect()
            Scan(rig)
            X6Run(rig, New Integer() {&H24, &HC, &H10, &H31, &H4D, &H21}, 1)
            Assert.Equal((95.0).ToString("N") & "min", rig.Form.dPID5.Text)
            Assert.Equal((37.0).ToString("N") & "km", rig.Form.dPID6.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LogX6OnOtherToolReadsTheNumberOfItems()
        Using rig As New FormRig("-f OB4.2")
            ' A fresh program run: HSCAN is set by a CAN tool's connect and never cleared.
            HSCAN = False
            rig.Connect()
            Scan(rig)
            rig.Form.SwitchRotary5.Value.AsInteger = 2
            X6Run(rig, New Integer() {&H7, &H21, &H4E, &HC, &H30, &H33}, 2)
            Assert.True(rig.Form.SwitchRotary5.Visible)
            Assert.Equal((140 * 100 / 128 - 100).ToString("N") & "%", rig.Form.dPID1.Text)
            Assert.Equal((37.0).ToString("N") & "km", rig.Form.dPID2.Text)
            Assert.Equal((1500.0).ToString("N") & "min", rig.Form.dPID3.Text)
            Assert.InRange(CDbl(rig.Form.dPID4.Text.Replace("RPM", "")), 700, 2400)
            X6Checks(rig, 4)
        End Using
    End Sub

    ''' <summary>
    ''' The non-CAN read of PIDs the vehicle does not answer (fuel pressure 0A, O2 sensor 1B, evap
    ''' pressure 32): each request gives up after a second and reads as zero in its unit.
    ''' </summary>
    <Fact>
    Public Sub LogX6OnOtherToolReadsUnansweredPidsAsZero()
        Using rig As New ToolRig("-f OB4.2")
            rig.OpenSerial()
            Dim multi As New MultiPIDrd
            multi.PIDarray(1) = &HA
            multi.PIDarray(2) = &H1B
            multi.PIDarray(3) = &H32
            multi.ReadMulti(3)
            Assert.Equal((0.0).ToString("N") & "kPa", multi.PV1)
            Assert.Equal((0.0).ToString("N") & "V", multi.PV2)
            Assert.Equal((0.0).ToString("N") & "Pa", multi.PV3)
        End Using
    End Sub

    ''' <summary>
    ''' Logging starts once the trigger condition holds: trigger 1 alone (RPM of 12,000 never
    ''' reached) logs nothing; OR with trigger 2 (RPM of 1) logs; AND with it again logs nothing.
    ''' </summary>
    <Fact>
    Public Sub LogX6LogsOnceTheTriggerConditionHolds()
        Using rig As New FormRig()
            rig.Connect()
            Scan(rig)
            Dim pids As Integer() = {&HC, &HD, &H5, &H4, &H11, &HB}
            EnterTrigger(rig, rig.Form.Combo1, 2, "12000")
            X6Run(rig, pids, 1)
            Assert.Single(File.ReadAllLines("x6.log"))

            EnterTrigger(rig, rig.Form.Combo2, 2, "1")
            rig.Form.Combo3.SelectedIndex = rig.Form.Combo3.Items.IndexOf("OR")
            X6Run(rig, pids, 1)
            Assert.True(File.ReadAllLines("x6.log").Length > 3)

            rig.Form.Combo3.SelectedIndex = rig.Form.Combo3.Items.IndexOf("AND")
            X6Run(rig, pids, 1)
            Assert.Single(File.ReadAllLines("x6.log"))
        End Using
    End Sub

    ''' <summary>
    ''' The trigger prompt takes a number in range; non-numeric entries (two in a row) and an entry
    ''' out of range are refused and prompted again. Reset Triggers clears the combos and values.
    ''' </summary>
    <Fact>
    Public Sub TriggerEntryRefusesWrongEntriesAndResetClears()
        Using rig As New FormRig()
            rig.Connect()
            Scan(rig)
            EnterTrigger(rig, rig.Form.Combo1, 1, "abc", "x", "200", "50")
            Assert.Equal(50, intTRIGval1)
            Assert.Equal(" 50", rig.Form.txtTRIG1.Text)
            Assert.Equal(Color.Lime, rig.Form.Combo1.BackColor)
            Assert.Contains(" Value must be 1-120", rig.Prompts)
            Assert.False(rig.Form.txtTRIG.Visible)
            Assert.True(rig.Form.Combo2.Enabled)

            rig.Form.Button17.PerformClick()
            Assert.Equal(-1, rig.Form.Combo1.SelectedIndex)
            Assert.Equal(Color.White, rig.Form.Combo1.BackColor)
            Assert.Equal("", rig.Form.txtTRIG1.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Scan Vehicle on the MAIN tab, which fills the PID lists.
    ''' </summary>
    Private Shared Sub Scan(ByVal rig As FormRig)
        rig.Form.tabStart.SelectedTab = rig.Form.TabPage1
        rig.Form.Mode1.PerformClick()
    End Sub

    ''' <summary>
    ''' The index in the scan's lists (CheckedPIDBox1, ddb1..ddb6, PID_ARRAY) of a PID.
    ''' </summary>
    Private Shared Function IndexOfPid(ByVal count As Integer, ByVal pid As Integer) As Integer
        For i As Integer = 0 To count - 1
            If PID_ARRAY(i) = pid Then Return i
        Next
        Throw New Xunit.Sdk.XunitException("PID " & Hex(pid) & " not listed")
    End Function

    ''' <summary>
    ''' Chooses the PIDs in ddb1..ddb6, the sample time 0.1 s and the Data Log ON, and runs Log X6
    ''' for some seconds, saving the log as x6.log.
    ''' </summary>
    Private Shared Sub X6Run(ByVal rig As FormRig, ByVal pids As Integer(), ByVal seconds As Double)
        rig.Form.tabStart.SelectedTab = rig.Form.TabPage5
        Dim ddb As ComboBox() = {rig.Form.ddb1, rig.Form.ddb2, rig.Form.ddb3, rig.Form.ddb4, rig.Form.ddb5, rig.Form.ddb6}
        For i As Integer = 0 To 5
            ddb(i).SelectedIndex = IndexOfPid(ddb(i).Items.Count, pids(i))
        Next
        rig.Form.SwitchRotary3.Value.AsInteger = 0
        rig.Form.SwitchRotary4.Value.AsInteger = 0
        rig.Answers.Enqueue("x6.log")
        rig.ClickLater(rig.Form.Button16, seconds)
        rig.Form.Button15.PerformClick()
    End Sub

    ''' <summary>
    ''' The sample count and the saved log of an X6 run with no trigger: the chosen PIDs and the time.
    ''' </summary>
    Private Shared Sub X6Checks(ByVal rig As FormRig, ByVal count As Integer)
        Dim samples As Integer = CInt(rig.Form.TextBox4.Text)
        Assert.InRange(samples, 2, 21)
        Dim lines As String() = File.ReadAllLines("x6.log")
        Dim ddb As ComboBox() = {rig.Form.ddb1, rig.Form.ddb2, rig.Form.ddb3, rig.Form.ddb4, rig.Form.ddb5, rig.Form.ddb6}
        Assert.Equal(String.Join(",", ddb.Take(count).Select(Function(d) d.Text)) & ",Time", lines(0))
        Assert.Equal(samples + 1, lines.Length)
        Assert.Equal(rig.Form.dPID1.Text & " ", lines(samples).Split(","c)(0))
        Assert.True(rig.Form.Button15.Visible)
    End Sub

    ''' <summary>
    ''' Picks a trigger in a combo and types the entries into the prompt one by one, pressing ENTER
    ''' after each, while the prompt waits (dialogs it opens are answered by the rig).
    ''' </summary>
    Private Shared Sub EnterTrigger(ByVal rig As FormRig, ByVal combo As ComboBox, ByVal index As Integer, ByVal ParamArray entries As String())
        rig.Form.tabStart.SelectedTab = rig.Form.TabPage5
        Dim pending As New Queue(Of String)(entries)
        Using typing As New Timer With {.Interval = 300}
            AddHandler typing.Tick,
                Sub()
                    If pending.Count = 0 OrElse Application.OpenForms.Count > 1 OrElse Not rig.Form.txtTRIG.Visible Then Return
                    rig.Form.txtTRIG.Text = pending.Dequeue()
                    rig.Form.cmdTRIG.PerformClick()
                End Sub
            typing.Start()
            combo.SelectedIndex = index
            typing.Stop()
        End Using
        Assert.Empty(pending)
    End Sub

End Class
