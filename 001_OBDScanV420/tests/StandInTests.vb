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
    ''' A port closed (or removed) under the sync wait ends it with bQuit set, the callers' sign of
    ''' no sync. The timer opens the port again, to end a wait that would not end.
    ''' </summary>
    <Fact>
    Public Sub SerialSyncOnAClosedPortQuits()
        Using rig As New ToolRig(), reopen As New Timer With {.Interval = 2000}
            AddHandler reopen.Tick, Sub()
                                        reopen.Stop()
                                        rig.OpenSerial()
                                    End Sub
            rig.OpenSerial()
            COMX.Close()
            reopen.Start()
            wait_sync("")
            Dim quit As Boolean = bQuit
            bQuit = False
            Assert.True(quit)
        End Using
    End Sub

    ''' <summary>
    ''' In pass-through the tool sends no idle "S": its acknowledgement "OKS" is read at its exact
    ''' length, and the "S" after "OK" counts as sync. The timer ends waits that would not end.
    ''' </summary>
    <Fact>
    Public Sub UsbLinkReadsAnExactReplyAndSyncsAfterOtherBytes()
        Using rig As New ToolRig(), rescue As New Timer With {.Interval = 2000}
            Dim rescued As Boolean = False
            AddHandler rescue.Tick, Sub()
                                        rescue.Stop()
                                        rescued = True
                                        bQuit = True
                                        OBDoutput("67" & Chr(&HC) & Chr(&HD) & Chr(&HC) & Chr(&HD))
                                    End Sub
            Dim message As String = ""
            Serial = False
            Start_USB(message)
            wait_sync("")
            OBDoutput("A00001")
            rescue.Start()
            Assert.Contains("OKS", get_scan_in(3))
            OBDoutput("C807DF")
            wait_sync("")
            Assert.False(rescued)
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
