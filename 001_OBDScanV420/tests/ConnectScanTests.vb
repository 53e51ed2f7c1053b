Imports System.Globalization

''' <summary>
''' The form as its user runs it against the stand-in vehicle: start-up, connecting by COM port and
''' by USB, the menus, Scan Vehicle, freeze frame and Change ECU.
''' </summary>
Public Class ConnectScanTests

    <Fact>
    Public Sub StartUpEnablesOpenPortsAndComConnectReadsFirmware()
        Using rig As New FormRig()
            Dim f As frmOBDScanMain = rig.Form
            ' Only the stand-in's COM3 link opens.
            Assert.True(f.Button5.Enabled)
            Assert.False(f.Button4.Enabled Or f.Button9.Enabled Or f.Button10.Enabled Or f.Button6.Enabled Or
                         f.Button11.Enabled Or f.Button7.Enabled Or f.Button12.Enabled Or f.Button8.Enabled)
            Assert.Equal("ECU Off-Line", f.Text1.Text)
            Assert.Equal("19200", f.TextBox2.Text)
            Assert.False(f.TabPage1.Enabled)

            rig.Connect()
            Assert.True(COMX.IsOpen)
            Assert.Equal("COM3", COMX.PortName)
            Assert.Equal("F/W: CS2.1", f.Label7.Text)
            Assert.Equal("Vehicle Connected", f.Text1.Text)
            Assert.True(HSCAN)
            Assert.True(f.TabPage1.Enabled And f.Mode1.Enabled And f.Mode2.Enabled And f.Mode3.Enabled And f.Mode4.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub UsbConnectWithVinCalOnFillsVinAndCalIds()
        Using rig As New FormRig()
            Dim f As frmOBDScanMain = rig.Form
            f.MenuItem5.PerformClick()
            Assert.True(VINCAL)
            rig.Connect(True)
            Assert.False(Serial)
            Assert.Equal("F/W: CS2.1", f.Label7.Text)
            Assert.Equal("Vehicle Connected", f.Text1.Text)
            Assert.Equal("1G1JC5SH7E4100420", f.Label8.Text)
            ' The padding byte of the last CAN frame comes along (unseen in a label).
            Assert.Equal("PCMCAL0420000171", f.Label9.Text.TrimEnd(ChrW(0)))
            Assert.Equal("TCMCAL0420000018", f.Label10.Text.TrimEnd(ChrW(0)))
            ' Back to OFF, the state the other tests' USB connects expect.
            f.MenuItem6.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub UsbConnectWithVinCalOffLeavesVinAndCalIdsEmpty()
        Using rig As New FormRig()
            Dim f As frmOBDScanMain = rig.Form
            f.MenuItem5.PerformClick()
            f.MenuItem6.PerformClick()
            Assert.False(VINCAL)
            rig.Connect(True)
            Assert.Equal("Vehicle Connected", f.Text1.Text)
            Assert.Equal("", f.Label8.Text)
            Assert.Equal("", f.Label9.Text)
            Assert.Equal("", f.Label10.Text)
        End Using
    End Sub

    ''' <summary>
    ''' A CAN tool whose firmware ID has no plain version number after "CS" still connects by USB.
    ''' </summary>
    <Fact>
    Public Sub UsbConnectWithAnOddFirmwareVersionCompletes()
        Using rig As New FormRig("-f CS2.b")
            Dim f As frmOBDScanMain = rig.Form
            rig.Connect(True)
            Assert.Equal("F/W: CS2.b", f.Label7.Text)
            Assert.True(f.TabPage1.Enabled And f.Mode1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BaudMenuSetsTheBaudBoxAndTheOpenPort()
        Using rig As New FormRig()
            Dim f As frmOBDScanMain = rig.Form
            f.MenuItem8.PerformClick()
            Assert.Equal(115200, COMbaud)
            Assert.Equal("115200", f.TextBox2.Text)
            rig.Connect()
            Assert.Equal(115200, COMX.BaudRate)
            Assert.Equal("F/W: CS2.1", f.Label7.Text)
            f.MenuItem9.PerformClick()
            Assert.Equal("38400", f.TextBox2.Text)
            Assert.Equal(38400, COMX.BaudRate)
            f.MenuItem10.PerformClick()
            Assert.Equal("19200", f.TextBox2.Text)
            Assert.Equal(19200, COMX.BaudRate)
        End Using
    End Sub

    ''' <summary>
    ''' Help shows its message. Exit (MenuItem3) ends the process with End, so only its pieces are
    ''' run here: on the serial link it closes the form, and closing the form closes COMX.
    ''' </summary>
    <Fact>
    Public Sub HelpShowsItsMessageAndClosingTheFormClosesThePort()
        Using rig As New FormRig()
            Dim f As frmOBDScanMain = rig.Form
            f.MenuItem2.PerformClick()
            Assert.Equal(" CAN6X requires F/W 2.0 or higher, AFR works on vehicles with a factory Wide Band O2 sensor", Assert.Single(rig.Prompts))
            rig.Connect()
            Assert.True(COMX.IsOpen)
            f.Close()
            Assert.False(COMX.IsOpen)
        End Using
    End Sub

    <Fact>
    Public Sub ScanVehicleListsThePidsOfAllThreeBitmapsWithValues()
        Using rig As New FormRig()
            Dim f As frmOBDScanMain = rig.Form
            rig.Connect()
            Scan(f)
            Assert.Equal("ECU #=10" & vbCrLf, f.Label6.Text)
            Assert.Equal("ECU Connected", f.Text1.Text)
            Dim items As String() = f.List1.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
            ' PIDs 04-15 with the gas mileage after the air flow, 21-3C (through getPIDs20) and 42-4E.
            Assert.Equal(33, items.Length)
            Assert.Equal(items.Length, f.CheckedPIDBox1.Items.Count)
            Assert.Equal("Calculated Load -------- ", f.CheckedPIDBox1.Items(0))
            Assert.Equal(&H4, PID_ARRAY(0))
            Assert.Equal(&H12, PID_ARRAY(10))
            Assert.StartsWith("Distance with MIL", items(14))
            Assert.Equal(&H21, PID_ARRAY(14))
            Assert.StartsWith("Control Mod. Voltage---  14.", items(22))
            Assert.Equal(&H4E, PID_ARRAY(32))
            Dim rpm As Double = Double.Parse(items(5).Substring("Engine RPM ------------- ".Length).Replace(" RPM", ""), CultureInfo.InvariantCulture)
            Assert.InRange(rpm, 700, 2400)
            ' The wide-band sensor (PID 24): its lambda, the AFR tab and the sensor count.
            Assert.Equal(&H24, PID_ARRAY(15))
            Dim lambda As Double = Double.Parse(items(15).Substring("O2S1 Sensor ----------- ".Length).Replace(" Lambda", ""), CultureInfo.InvariantCulture)
            Assert.InRange(lambda, 0.9, 1.1)
            Assert.Equal("24", AF_pid)
            Assert.True(f.TabPage3.Enabled)
            Assert.Contains("# of WBO2 Sensors -------- 1", f.textECU.Text)
            Assert.StartsWith("MIL is ON Stored Trouble Codes Present", f.textECU.Text)
            Assert.Contains("# of O2 Sensors --------  2", f.textECU.Text)
            Assert.True(f.TabPage2.Enabled And f.Button2.Enabled)
            Assert.Equal(33, f.ddb1.Items.Count)
        End Using
    End Sub

    ''' <summary>
    ''' An ECU that lists PID 02 (the freeze frame's code) while no frame is stored: the scan still
    ''' reads the PIDs after it and keeps the MIL text. The stand-in's engine lists no PID 02 in
    ''' mode 01, so its first bitmap byte is decoded here with PIDs 01, 02 and 04 set; its short
    ''' no-answer reply to PID 02 reads as no code.
    ''' </summary>
    <Fact>
    Public Sub ScanWithNoFreezeFrameStoredReadsThePidsAfterPid02()
        Using rig As New FormRig()
            Dim f As frmOBDScanMain = rig.Form
            rig.Connect()
            f.tabStart.SelectedTab = f.TabPage1
            f.Mode4.PerformClick()
            Scan(f)
            f.List1.Items.Clear()
            Dim count As Integer = 0
            f.findPID1(&HD0, count)
            Assert.StartsWith("MIL is OFF", f.textECU.Text)
            Assert.Contains("No Freeze Frame Data Stored", f.textECU.Text)
            Assert.Equal(1, count)
            Assert.StartsWith("Calculated Load", f.List1.Items(0).ToString())
        End Using
    End Sub

    <Fact>
    Public Sub FreezeFrameListsTheStoredFrame()
        Using rig As New FormRig()
            Dim f As frmOBDScanMain = rig.Form
            rig.Connect()
            f.tabStart.SelectedTab = f.TabPage1
            f.Mode2.PerformClick()
            Assert.Contains("Freeze Frame T.C. -P0171", f.textECU.Text)
            Assert.Contains("Fuel Sys1-Closed Loop Mode", f.textECU.Text)
            ' The frame the stand-in stored with P0171, not the idling engine of now.
            Dim items As String() = f.List1.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
            Assert.Contains("Calculated Load --------  38%", items)
            Assert.Contains("Coolant Temp -----------  190.4Deg F", items)
            Assert.Contains("Short Term FT,B1 -------  24.2%", items)
            Assert.Contains("Engine RPM -------------  2150 RPM", items)
            Assert.Contains("Speed ------------------  33 MPH", items)
            Assert.Contains("Ignition Advance -------  22.0 Deg", items)
            Assert.Contains("Intake Air Temp --------  87.8 Deg F", items)
            Assert.Contains("Air Flow ---------------  11.20gm/sec", items)
            Assert.Contains("Throttle Position ------  21.2%", items)
            Assert.Equal("01", strMode)
            Assert.Equal(0, intMode2_offset)
            ' Once the codes are cleared no frame is stored: its message and no PIDs.
            f.Mode4.PerformClick()
            f.Mode2.PerformClick()
            Assert.Contains("No Freeze Frame Data Stored", f.textECU.Text)
            Assert.Equal(0, f.List1.Items.Count)
        End Using
    End Sub

    ''' <summary>
    ''' get_PID (the Graph/Log loop's read) reaches every PID the scan listed through the getter
    ''' that listed it, and leaves a number in OA1.
    ''' </summary>
    <Fact>
    Public Sub GetPidReadsEachListedPidThroughItsGetter()
        Using rig As New FormRig()
            Dim f As frmOBDScanMain = rig.Form
            rig.Connect()
            Scan(f)
            For i As Integer = 0 To f.CheckedPIDBox1.Items.Count - 1
                OA3 = ""
                f.get_PID(PID_ARRAY(i))
                Assert.Equal(f.CheckedPIDBox1.Items(i), OA3)
                Double.Parse(OA1, CultureInfo.InvariantCulture)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ChangeEcuScansTheNextEcu()
        Using rig As New FormRig()
            Dim f As frmOBDScanMain = rig.Form
            rig.Connect()
            Scan(f)
            Assert.True(f.TabPage3.Enabled)
            f.Button18.PerformClick()
            Assert.Equal("ECU #=18" & vbCrLf, f.Label6.Text)
            Assert.Equal(2, f.List1.Items.Count)
            Assert.StartsWith("Coolant Temp", f.List1.Items(1).ToString())
            ' The transmission module has no wide-band sensor.
            Assert.DoesNotContain("WBO2", f.textECU.Text)
            Assert.False(f.TabPage3.Enabled)
            f.Button18.PerformClick()
            Assert.Equal("ECU #=D0" & vbCrLf, f.Label6.Text)
            Assert.Equal("The ECU communicating does not support OBD-II data, you can read/clear it's trouble codes or Click 'Change ECU' ", f.textECU.Text)
            Assert.Equal(0, f.List1.Items.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Scan Vehicle on the MAIN tab.
    ''' </summary>
    Private Sub Scan(ByVal f As frmOBDScanMain)
        f.tabStart.SelectedTab = f.TabPage1
        f.Mode1.PerformClick()
    End Sub

End Class
