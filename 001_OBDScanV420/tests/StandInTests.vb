''' <summary>
''' The scan tool stand-in answers the program's own link code: the COM module on COMX, and the
''' FTD2XX stand-in with Serial = False.
''' </summary>
Public Class StandInTests

    <Fact>
    Public Sub SerialLinkAnswersFirmwareIdAndPid()
        Using rig As New ToolRig()
            rig.OpenSerial()
            Assert.Equal("CS2.1", ReadFirmwareId())
            Assert.StartsWith("V486B10410C", ReadRpm())
        End Using
    End Sub

    <Fact>
    Public Sub UsbLinkAnswersFirmwareIdAndPid()
        Using rig As New ToolRig()
            Dim message As String = ""
            Serial = False
            Start_USB(message)
            Assert.Equal("Tool Connected", message)
            Assert.Equal("CS2.1", ReadFirmwareId())
            Assert.StartsWith("V486B10410C", ReadRpm())
        End Using
    End Sub

    ''' <summary>
    ''' The exchange of GetFWID: "90", "01", drain, "01", five characters back.
    ''' </summary>
    Private Function ReadFirmwareId() As String
        wait_sync("")
        OBDoutput("90")
        OBDoutput("01")
        Drain()
        OBDoutput("01")
        Return Mid(get_scan_in(5), 1, 5)
    End Function

    ''' <summary>
    ''' A mode 01 request for PID 0C (RPM) as get_ecu_PID sends it.
    ''' </summary>
    Private Function ReadRpm() As String
        wait_sync("")
        Drain()
        OBDoutput("01")
        OBDoutput("0C")
        OBDoutput("07")
        Return get_scan_in(15)
    End Function

    Private Sub Drain()
        If Serial Then
            COMX.DiscardInBuffer()
        Else
            OBDinput("")
        End If
    End Sub

End Class
