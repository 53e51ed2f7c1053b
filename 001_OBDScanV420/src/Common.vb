Option Strict Off
Option Explicit On
Imports System.IO.Ports
''' <summary>
''' Shared state for both links. Serial chooses the SerialPort path (COM) over the FTDI USB path for
''' output, input and sync.
''' </summary>
Module Common

    Public COMX As SerialPort

    Public DebugMode As Boolean    'serial port debugger
    Public bSerErr As Boolean 'serial port error
    Public VINCAL As Boolean 'calibrate vin mode (used for reading vin on 95-96 Fords)
    Public H1 As Byte 'used in some devices
    Public H2 As Byte 'these 3 variables are used as temporary storage for hex values
    Public H3 As Byte

    Public COMPort As Short   'number of communication port
    Public COMbaud As Integer = 19200 'baud rate
    Public portName As String = "COM"  'name of port
    Public mComs(9) As Boolean  'ComPort array of available ports
    Public lStart_Time As Integer 'time of last refresh Get_com
    Public HSCAN As Boolean 'Flag indicating High speed CAN detection
    Public bCZ As Boolean 'use alternate 4 stroke calculation for Mode 1 PID 1 instead of normal
    Public Vehicle_Data(9, 13) As Byte 'vehicle data
    Public FWID As Double '50 for 20 byte PIDs, 30 for 16 byte PIDs, 24 for 12 byte pids
    Public strFWID As String 'firmware ID

    Public intBaud As Single 'Baud rate
    Public bLog As Boolean 'flag indicating a start log or stop log
    Public USBwait As Boolean 'used for waiting on USB event
    Public ExitFlag As Boolean 'used to exit communication routine
    Public Wait_Char_Timeout As Boolean 'used to timeout forcing return even if no data input
    Public do_meter As Boolean 'used to force meter requests during a delay

    Public bNOFreeze As Boolean 'used to trigger data with no freeze on engine fault
    Public units As Boolean 'use metric or imperial units 1= metric, 0= Imperial

    Public bQuit As Boolean 'flag indicating exit
    Public bWait As Boolean 'flag used to suspend other actions while communicating with the car
    Public bFirst As Boolean 'flag indicating first input for data logger trigger testing
    Public bTRIG As Boolean 'flag indicating trigger event on logging has occured
    Public bCAN_Error As Boolean 'flag indicating CAN error detected
    Public bFlag1 As Boolean 'flagging system errors
    Public strTRIGval As String 'trigger event value
    Public intTRIGval1 As Short 'value used for bit test
    Public intTRIGval2 As Short 'value used for bit test

    Public strMode As String 'current mode
    Public intMode2_offset As Short

    Public PID_ARRAY(90) As Byte 'bitmap (int((number of PIDs + 7)/8-1
    Public OA0 As Double 'oxygen sensor voltage
    Public OA1 As String 'oxygen sensor fuel trim short term
    Public OA2 As String 'oxygen sensor fuel trim long term
    Public OA3 As String 'previous test tid
    Public strTC_line As String 'graphic text
    Public TC_count As Integer 'count number of TC
    Public O2_ARRAY(7) As Short 'oxygen sensor array
    Public AF_pid As String 'mode2 pid
    Public Lambda As Double 'ratio of actual over ideal
    Public PID_count As Integer 'used to count freeze frame data
    Public LTFT1 As Boolean
    Public STFT1 As Boolean
    Public STFT2 As Boolean
    Public LTFT2 As Boolean
    Public Serial As Boolean ' Use serial cable
    Public PID20En As Boolean 'PIDs 21-40 decoded

    ''' <summary>
    ''' Status codes returned by the D2XX calls; only FT_OK means success.
    ''' </summary>
    Public Const FT_OK As Short = 0
    Public Const FT_INVALID_HANDLE As Short = 1
    Public Const FT_DEVICE_NOT_FOUND As Short = 2
    Public Const FT_DEVICE_NOT_OPENED As Short = 3
    Public Const FT_IO_ERROR As Short = 4
    Public Const FT_INSUFFICIENT_RESOURCES As Short = 5
    Public Const FT_BITS_8 As Short = 8 ' Set data bits
    Public Const FT_BITS_7 As Short = 7
    Public Const FT_STOP_BITS_1 As Short = 0 ' Set stop bits
    Public Const FT_STOP_BITS_1_5 As Short = 1
    Public Const FT_STOP_BITS_2 As Short = 2
    Public Const FT_PARITY_NONE As Short = 0 ' Set parity
    Public Const FT_PARITY_ODD As Short = 1
    Public Const FT_PARITY_EVEN As Short = 2
    Public Const FT_PARITY_MARK As Short = 3
    Public Const FT_PARITY_SPACE As Short = 4
    Public Const FT_FLOW_NONE As Short = 0 ' Set flow control
    ''' <summary>
    ''' Driver flag values passed to FT_SetFlowControl.
    ''' </summary>
    Public Const FT_FLOW_RTS_CTS As Short = 256
    Public Const FT_FLOW_DTR_DSR As Short = 512
    Public Const FT_FLOW_XON_XOFF As Short = 1024
    Public Const FT_PURGE_RX As Short = 1 ' Purge rx and tx buffers
    Public Const FT_PURGE_TX As Short = 2

    Private counter As Integer
    Private oldY As Integer
    Private hPenB As Integer
    Private hDCh As Integer
    Private hPenC As Integer

    ' The handle used to send commands to the device
    Public lngHandle As Integer = 0

    ' conv_hex
    Public Function conv_hex(ByRef Hex1 As String) As Integer
        Dim BD As Integer
        Dim BG As Integer
        BG = 0

        ' Hex1 is ByRef, so an empty argument is replaced with "00" in the caller too.
        If Hex1 = "" Then Hex1 = "00"
        BD = Asc(Mid(Hex1, 1, 1)) 'converts the first digit
        If BD < Asc("0") Then BD = Asc("0")
        'take this away
        BD = BD - Asc("0")
        If BD > 9 Then BD = BD - 7
        'multiply by 16
        BD = BD * 16
        BG = Asc(Mid(Hex1, 2, 1)) 'converts the 2nd digit
        If BG < Asc("0") Then BG = Asc("0")
        BG = BG - Asc("0")
        If BG > 9 Then BG = BG - 7
        BD = BD + BG
        If BD > &HFF Then BD = &H80
        conv_hex = BD
    End Function
    Public otiming As New Timing()

    ' send data out to OBD serial port
    Public Function OBDoutput(ByRef strOUT As String) As Integer
        Dim lError As Integer = 0
        On Error GoTo err_trap
        If Serial Then
            COM.Serial_out(strOUT)
        Else
            FTDI_USB.STD_CMD_OUT(strOUT)
        End If

        OBDoutput = lError
        Exit Function

err_trap:
        MsgBox("Communication Error Writing Scan Tool Data", MsgBoxStyle.OkOnly)
    End Function

    ''' <summary>
    ''' Reads exactly the byte count now queued into a 256 character buffer and returns the whole
    ''' buffer. Characters past the bytes read stay as spaces.
    ''' </summary>
    Public Function READ_OBD_BUFFER(ByVal message As String) As String
        Dim lpszBuff As String = Space(256)
        Dim lngBytesReturned As Integer
        Dim inbytes As Integer
        Dim intRetVal As Integer

        inbytes = FTDI_USB.READ_OBD_BUF_CNT(message)

        intRetVal = FTDI_USB.FT_Read(lngHandle, lpszBuff, inbytes, lngBytesReturned) 'read the bytes waiting in the queue
        If intRetVal <> FT_OK Then
            MsgBox("USB Read Failed")
        Else
            READ_OBD_BUFFER = lpszBuff
            Exit Function
        End If
        If FTDI_USB.FT_Close(lngHandle) <> FT_OK Then
            message = "Close Failed"
        End If
        ' A failed read closes the handle and returns a string starting with "S". wait_sync_USB
        ' treats that as the sync character.
        READ_OBD_BUFFER = "SSSSSSSS"
    End Function

    ''' <summary>
    ''' The serial path waits for 10 characters through get_scan_in. The USB path returns whatever
    ''' is already queued.
    ''' </summary>
    Public Function OBDinput(ByVal error_message As String) As String
        ' read data from OBD serial port using buffer array
        Dim iByresReceived As Integer
        Dim iBytesToRead As Integer
        Dim byteBuffer() As Byte
        OBDinput = ""
        ReDim byteBuffer(127)


        If Serial Then
            OBDinput = get_scan_in(10)
        Else
            On Error GoTo err_trap
            OBDinput = READ_OBD_BUFFER(error_message)
        End If
        Exit Function

err_trap:
        MsgBox("Communication Error Reading Scan Tool Data in OBDinput", MsgBoxStyle.OkOnly)
        OBDinput = "FF"
    End Function

    ''' <summary>
    ''' Loops with no time limit until a read holds "S". Otherwise only a runtime error ends it,
    ''' which also clears bFlag1.
    ''' </summary>
    Public Sub wait_sync_USB(ByVal message As String)
        'sync on FTDI_USB (copy of wait_sync_adapt)
        Dim Flag As Boolean = False
        On Error GoTo err_trap
        Do While Flag = False
            Dim bret As Integer = FTDI_USB.READ_OBD_BUF_CNT(message)
            If bret > 0 Then
                Dim in_st As String = READ_OBD_BUFFER(message)
                Dim ii As Integer
                For ii = 1 To bret
                    ' An S anywhere in the read counts as sync.
                    If in_st.Contains("S") Then
                        Flag = True
                        ii = bret
                    End If
                Next
            End If
            Application.DoEvents()
        Loop
        Exit Sub
err_trap:
        MsgBox("Timeout waiting on tool")
        bFlag1 = False
    End Sub

    Public Sub wait_sync(ByVal err_mess As String)
        If Serial = True Then
            wait_sync_232()
        Else
            wait_sync_USB(err_mess)
        End If


    End Sub

    ''' <summary>
    ''' An S anywhere in the read ends the wait. Without one it runs until bQuit is set elsewhere.
    ''' An exception during a read (a closed or removed port) sets bQuit and ends the wait.
    ''' </summary>
    Public Sub wait_sync_232()
        ' This sub watches the com port to see
        ' when a command has been processed and wait for a
        ' synchronization char to be detected from the interface
        Dim strX, m_message As String, bytes_input As Short

        Do
            bytes_input = 50
            ' bQuit is reset here, so a quit request made before this call is discarded.
            bQuit = False
            Try
                Do Until bQuit = True
                    If COM.com_buf_cnt() > 0 Then
                        strX = COM.read_serial
                        If strX.Contains("S") Then
                            Exit Sub
                        Else
                            strX = ""
                        End If
                        Application.DoEvents()
                    End If
                    Application.DoEvents()
                Loop
            Catch ex As Exception
                Application.DoEvents()
                bQuit = True
            End Try
            Exit Do
        Loop
    End Sub


    ''' <summary>
    ''' The serial path waits until at least cnt bytes arrive or 0.25 timer units pass, then returns
    ''' whatever is buffered, which may be fewer. The USB path waits for cnt bytes with no time
    ''' limit; only bQuit ends it.
    ''' </summary>
    Public Function get_scan_in(ByVal cnt As Integer) As String
        ' read data from the interfaces while buffer is full
        Dim strMess, strINPUT, msg_est, m_message As String
        Dim old_time As Double
        old_time = otiming.CurrentTime 'set timeout
        strMess = ""
        msg_est = ""
        bSerErr = False
        If Serial Then
            Do While COM.com_buf_cnt < cnt And old_time + 0.25 > otiming.CurrentTime 'try to buffer up the data
                Application.DoEvents()
            Loop
            strINPUT = COM.read_serial
        Else
            Do Until bQuit = True
                If OBDinbuffercount(strMess) >= cnt Then
                    msg_est = OBDinput(strMess)
                    Exit Do
                End If
                Application.DoEvents()
            Loop
            strINPUT = msg_est
        End If
        get_scan_in = strINPUT
    End Function

    ''' <summary>
    ''' Counts pending received bytes on whichever link Serial selects.
    ''' </summary>
    Public Function OBDinbuffercount(ByVal err_msg As String) As Short
        ' count data in the serial line
        Dim intChar As Short
        If Serial Then
            intChar = COM.com_buf_cnt
        Else
            intChar = FTDI_USB.READ_OBD_BUF_CNT(err_msg)
        End If
        OBDinbuffercount = intChar
    End Function
End Module
