' Drives an FTDI USB adapter through the FTD2XX driver. Start_USB opens device 0 and configures
' it; after that, READ_OBD_BUF_CNT polls the receive queue and STD_CMD_OUT writes commands. All
' three share Common's lngHandle and its FT_ status constants, so Start_USB must succeed before
' the other two are used. A failed queue query or write closes that shared handle. Common's
' OBDoutput, READ_OBD_BUFFER, get_scan_in and wait_sync_USB send all their USB traffic through
' these calls.
Option Strict Off
Option Explicit On

Module FTDI_USB

    'FTDI USB driver declarations (ftd2xx.h)

    Declare Function FT_Open Lib "FTD2XX.DLL" (ByVal intDeviceNumber As Short, ByRef lngHandle As Integer) As Integer
    Declare Function FT_Close Lib "FTD2XX.DLL" (ByVal lngHandle As Integer) As Integer
    ''' <summary>
    ''' FT_Read places received bytes in the string given as buffer; READ_OBD_BUFFER passes a
    ''' 256-space string and asks for the queued byte count.
    ''' </summary>
    Declare Function FT_Read Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal lpszBuffer As String, ByVal lngBufferSize As Integer, ByRef lngBytesReturned As Integer) As Integer
    Declare Function FT_Write Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal lpszBuffer As String, ByVal lngBufferSize As Integer, ByRef lngBytesWritten As Integer) As Integer
    Declare Function FT_SetBaudRate Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal lngBaudRate As Integer) As Integer ' Set baud rate
    Declare Function FT_SetDataCharacteristics Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal byWordLength As Byte, ByVal byStopBits As Byte, ByVal byParity As Byte) As Integer ' Set byte characteristics


    Declare Function FT_SetFlowControl Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal intFlowControl As Short, ByVal byXonChar As Byte, ByVal byXoffChar As Byte) As Integer ' Set flow control
    Declare Function FT_ResetDevice Lib "FTD2XX.DLL" (ByVal lngHandle As Integer) As Integer ' Reset device
    Declare Function FT_SetDtr Lib "FTD2XX.DLL" (ByVal lngHandle As Integer) As Integer ' Set DTR
    Declare Function FT_ClrDtr Lib "FTD2XX.DLL" (ByVal lngHandle As Integer) As Integer ' Clear DTR
    Declare Function FT_SetRts Lib "FTD2XX.DLL" (ByVal lngHandle As Integer) As Integer ' Set RTS
    Declare Function FT_ClrRts Lib "FTD2XX.DLL" (ByVal lngHandle As Integer) As Integer ' Clear RTS
    Declare Function FT_GetModemStatus Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByRef lngModemStatus As Integer) As Integer
    Declare Function FT_Purge Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal lngMask As Integer) As Integer
    Declare Function FT_GetStatus Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByRef lngRxBytes As Integer, ByRef lngTxBytes As Integer, ByRef lngEventsDWord As Integer) As Integer ' Get status
    Declare Function FT_GetQueueStatus Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByRef lngRxBytes As Integer) As Integer ' Get rx buffer byte count
    Declare Function FT_GetEventStatus Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByRef lngEventsDWord As Integer) As Integer ' Get event status
    Declare Function FT_SetChars Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal byEventChar As Byte, ByVal byEventCharEnabled As Byte, ByVal byErrorChar As Byte, ByVal byErrorCharEnabled As Byte) As Integer ' Set special characters
    ''' <summary>
    ''' Both timeouts are in milliseconds.
    ''' </summary>
    Declare Function FT_SetTimeouts Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal lngReadTimeout As Integer, ByVal lngWriteTimeout As Integer) As Integer ' Set timeouts
    Declare Function FT_SetBreakOn Lib "FTD2XX.DLL" (ByVal lngHandle As Integer) As Integer ' Set break on
    Declare Function FT_SetBreakOff Lib "FTD2XX.DLL" (ByVal lngHandle As Integer) As Integer ' Set break off
    ''' <summary>
    ''' The latency timer is in milliseconds; the driver hands over a partly filled receive buffer
    ''' once it expires, and Start_USB sets it to 1.
    ''' </summary>
    Declare Function FT_SetLatencyTimer Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal bTimer As Byte) As Integer

    ''' <summary>
    ''' The outcome is reported through text_message and bFlag1. After a successful open, settings
    ''' are applied in order: latency 1 ms, 428000 baud, 8 data bits, 1 stop bit, no parity, RTS/CTS
    ''' handshaking, then a 300 ms read timeout. The ElseIf chain stops at the first failing
    ''' setting, skips the later ones, shows a message and falls through to the closing FT_Close.
    ''' </summary>
    Public Sub Start_USB(ByRef text_message As String)
        'opens USB chip and sets serial parameters
        Dim lngBytesInQueue As Object
        Dim intRetVal As Short
        Dim status As Boolean
        Dim flag As Boolean
        Dim lpszBuff(256) As Byte
        Dim lpszRXBuf(256) As Byte


        lngBytesInQueue = 0 'initialize bytes in Queue


        flag = True
        status = True
        While status
            ' Index 0 opens the first FTDI device, and the handle is stored in Common's lngHandle.
            ' This loop body runs once: it either exits on failure or clears status.
            If FT_Open(0, lngHandle) <> FT_OK Then
                text_message = "No Tool Detected"
                bFlag1 = False
                Exit Sub
            End If
            text_message = "Tool Connected"
            bFlag1 = True
            status = False
            System.Windows.Forms.Application.DoEvents()
        End While

        If status Then
            'system bug fixed by forcing the chips to close, delay and re open
            Dim oldt As Object = otiming.CurrentTime

            While oldt + 0.5 > otiming.CurrentTime
                System.Windows.Forms.Application.DoEvents()
            End While

            If FT_Close(lngHandle) <> FT_OK Then
                MsgBox("USB Close Failed")
            End If


            oldt = otiming.CurrentTime

            While oldt + 0.5 > otiming.CurrentTime
                System.Windows.Forms.Application.DoEvents()
            End While

            If FT_Open(0, lngHandle) <> FT_OK Then
                MsgBox("No Tool Detected")
            End If
        End If

        'set latency, baud rate and parameters
        If FT_SetLatencyTimer(lngHandle, 1) <> FT_OK Then
            MsgBox("USB Set Latency Time Failed")
        ElseIf FT_SetBaudRate(lngHandle, 428000) <> FT_OK Then
            MsgBox("USB Set Comm. Failed")
        ElseIf FT_SetDataCharacteristics(lngHandle, FT_BITS_8, FT_STOP_BITS_1, FT_PARITY_NONE) <> FT_OK Then
            MsgBox("USB SetDataCharacteristics Failed")
        ElseIf FT_SetFlowControl(lngHandle, FT_FLOW_RTS_CTS, 0, 0) <> FT_OK Then
            MsgBox("USB SetFlowControl Failed")
        ElseIf FT_SetTimeouts(lngHandle, 300, 0) <> FT_OK Then
            MsgBox("USB SetFlowControl Failed")
        Else
            'Clear the input buffer
            intRetVal = 0
            ' This query only confirms that the device answers; the returned count is not used
            ' afterward.
            If FT_GetQueueStatus(lngHandle, lngBytesInQueue) <> FT_OK Then
                MsgBox("USB Read Queue Count Failed")
                lngBytesInQueue = 0
            Else
                ' This is the only path that returns with the device still open.
                bFlag1 = True
                Exit Sub
            End If
        End If
        ' Reached after any failed setting or a failed queue query.
        If FT_Close(lngHandle) <> FT_OK Then
            MsgBox("USB Close Failed")
        End If
    End Sub
    ''' <summary>
    ''' Returns the number of bytes waiting in the driver's receive queue. If the query fails, the
    ''' shared handle is closed and the function returns 0, because status is never assigned.
    ''' Pollers such as get_scan_in then see no data.
    ''' </summary>
    Public Function READ_OBD_BUF_CNT(ByVal text_message As String) As Integer
        Dim my_flag As Boolean = True
        Dim lngBytesInQueue As Integer
        Dim status As Short
        If FT_GetQueueStatus(lngHandle, lngBytesInQueue) <> FT_OK Then
            text_message = "USB Read Queue Count Failed"
            lngBytesInQueue = 0
        Else
            READ_OBD_BUF_CNT = lngBytesInQueue
            Exit Function
        End If
        If FT_Close(lngHandle) <> FT_OK Then
            text_message = "Close Failed"
        End If
        READ_OBD_BUF_CNT = status
    End Function

    ''' <summary>
    ''' Sends the string as is, one byte per character. Nothing is appended, so any terminator the
    ''' tool needs must already be in strOUT.
    ''' </summary>
    Public Sub STD_CMD_OUT(ByRef strOUT As String)
        'send a standard OBD command such as 01 05
        Dim m(7) As Object
        Dim byte_out As Byte
        Dim lpszBuff As String = Space(256)
        Dim lngBytesWritten As Integer
        Dim ii As Short

        lngBytesWritten = 0 'initialize bytes written
        ' The whole string is handed to FT_Write, with its length taken from Len(strOUT).
        lpszBuff = strOUT 'set buffer
        Dim temp As String
        For ii = 1 To Len(strOUT)
            temp = Mid(strOUT, ii, 1)
            byte_out = CByte(Asc(temp))
            temp = Hex(byte_out)
        Next ii
        'send the data
        If FT_Write(lngHandle, lpszBuff, Len(strOUT), lngBytesWritten) <> FT_OK Then 'if fail
            ' After a failed write the shared handle is closed, so Start_USB must run again before
            ' any more USB traffic.
            MsgBox("USB Write Failed, Restart Program")
            If FT_Close(lngHandle) <> FT_OK Then
                MsgBox("Close Failed")
            End If
            Exit Sub
        End If
    End Sub
End Module
