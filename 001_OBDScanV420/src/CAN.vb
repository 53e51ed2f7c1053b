''' <summary>
''' Drives the scan device with fixed command strings sent through OBDoutput, and reads replies
''' through OBDinput, wait_sync and get_scan_in. GetCANmessages syncs, sends one command, waits for
''' input and then sends a nine-character frame; the other routines each finish with Get_ack.
''' </summary>
Module CAN

    Public Sub GetCANmessages(ByVal err_mes As String)
        Dim buf As String = ""
        Dim in_buf As String
        Dim out_buf As String
        Dim result As Short
        Dim stime As Double
        Dim i As Object
        Dim buf_arr(9) As Byte
        ' Cleared first so an earlier quit does not skip this run; DoEvents in the wait below lets
        ' other code set it to end the wait early.
        bQuit = False
        otiming.Start()
        wait_sync(err_mes)
        buf &= OBDinput(err_mes)
        If Not bQuit Then
            result = OBDoutput("A00101")
            in_buf = ""
            stime = otiming.CurrentTime
            ' Stops when bQuit is set, when more than one character is buffered, or once otiming
            ' passes the start time plus 1.0.
            Do While Not bQuit And otiming.CurrentTime < (stime + 1.0)
                ' loop until we've loaded buffer
                If OBDinbuffercount(err_mes) > 1 Then Exit Do
                Application.DoEvents()
            Loop
            in_buf = OBDinput(err_mes)
            ' The frame is &HC9 followed by Chr(1) to Chr(8), nine characters in all.
            out_buf = Chr(&HC9)
            For i = 1 To 8
                buf_arr(i) = CByte(i)
                out_buf = out_buf & Chr(buf_arr(i))
            Next i
            buf = out_buf
            result = OBDoutput(buf)
        End If
    End Sub

    Public Function set_CAN_ID(ByVal ID As String, ByVal err_mes As String) As Boolean

        Dim result As Short
        Dim rcv As String = OBDinput(err_mes)
        result = OBDoutput("C8")
        result = OBDoutput(ID)
        Get_ack()

        Return True
    End Function

    Public Function Go_Pass() As Boolean
        Dim result As Short
        Dim buf As String

        buf = "A0"
        result = OBDoutput(buf)
        buf = "00"
        result = OBDoutput(buf)
        buf = "01"
        result = OBDoutput(buf)
        Get_ack()

        Return True
    End Function

    Public Sub Exit_Pass()
        Dim result As Short
        Dim outpass As String

        outpass = Chr(2) & Chr(9) & Chr(2) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0)
        result = OBDoutput(Chr(&HCC))
        result = OBDoutput(outpass)
        Get_ack()
    End Sub

    Public Sub Get_ack()
        get_scan_in(2)
    End Sub

End Module
