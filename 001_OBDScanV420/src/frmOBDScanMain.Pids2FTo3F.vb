' Reads OBD-II parameters 2F through 3F from the ECU and turns each raw reply into display text,
' alongside helpers for mode 22 requests, timed waits, O2 sensor discovery, shutdown and
' trouble-code clearing. Each get_ function builds a response-length string from intMode2_offset
' and calls get_ecu_PID with strMode and its PID. It then cuts hex byte pairs out of the reply at
' positions shifted by that offset and scales them. Results go into the shared fields OA0 (raw
' number), OA1 (text), OA2 (unit) and OA3 (label), so callers must read those fields before the
' next get_ call overwrites them. The units flag chooses metric (True) or imperial output.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System.Threading
Partial Public Class frmOBDScanMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Single-byte percentage. Example: raw 0x80 = 128 gives 128/255*100 = 50.2, formatted with "
    ''' #00" as " 50".
    ''' </summary>
    Public Function get_FUEL_LEVEL(ByRef mode As Integer) As String
        Dim temp As String
        Dim valx As Single
        Dim ECU_response As String
        ' Str of a non-negative number has a leading space, so Mid(...,2,1) takes its first digit:
        ' offset 0 gives "06" and offset 1 gives "07". A sum of 10 or more keeps only its first
        ' digit, so 10 gives "01".
        temp = "0" + Mid(Str(6 + intMode2_offset), 2, 1)
        ECU_response = Me.get_ecu_PID(strMode, "2F", temp)
        ' With offset 0 the first data byte is at character 12 of the reply. Each unit of
        ' intMode2_offset moves it one byte, which is two hex characters.
        temp = Mid$(ECU_response, 12 + (intMode2_offset * 2), 2)
        valx = conv_hex(temp)
        OA0 = valx
        OA1 = Format(((valx / 255) * 100).ToString(" #00"), "")
        OA2 = "%"
        OA3 = "Fuel Level ------------ "
        Return OA1
    End Function

    ''' <summary>
    ''' Single-byte count shown as a whole number. Str$ adds a leading space to the text.
    ''' </summary>
    Public Function get_WARM_UPS(ByRef mode As Integer) As String
        Dim temp As String
        Dim val_dual As Integer
        Dim ECU_response As String
        temp = "0" + Mid(Str(6 + intMode2_offset), 2, 1)
        ECU_response = Me.get_ecu_PID(strMode, "30", temp)
        temp = Mid$(ECU_response, 12 + (intMode2_offset * 2), 2)
        val_dual = conv_hex(temp)
        OA0 = val_dual
        OA1 = Str$(Int(val_dual))
        OA2 = "Times"
        OA3 = "Num. Warm Ups --------- "
        Return OA1
    End Function

    ''' <summary>
    ''' Two-byte distance decoded as A*256+B. Example: 0x01,0x2C gives 300 km, or Int(300*0.61) =
    ''' 183 in miles mode.
    ''' </summary>
    Function get_CLR_DIST(ByRef mode As Integer) As String
        Dim temp, temp1 As String
        Dim valx, valx1 As Single
        Dim ECU_response As String
        ' Two-data-byte PIDs ask for one more byte than the single-byte ones, so the base is 7
        ' instead of 6.
        temp = "0" + Mid(Str(7 + intMode2_offset), 2, 1)
        ECU_response = Me.get_ecu_PID(strMode, "31", temp)
        temp = Mid$(ECU_response, 12 + (intMode2_offset * 2), 2)
        valx = conv_hex(temp)
        temp1 = Mid$(ECU_response, 14 + (intMode2_offset * 2), 2)
        valx1 = conv_hex(temp1)
        valx = valx * 256.0F + valx1
        OA0 = valx
        If units = True Then
            OA1 = Str(Int(valx))
            OA2 = "kM"
        Else
            OA1 = Str(Int(valx * 0.61))
            OA2 = "Mi."
        End If
        OA3 = "Dist. since CLR ------- "
        get_CLR_DIST = OA1
    End Function

    ''' <summary>
    ''' Two-byte pressure read as a signed 16-bit value. Metric output is 0.25 Pa per count, and
    ''' imperial output applies 0.001003 to the raw count.
    ''' </summary>
    Function get_EVAP_VP(ByRef mode As Integer) As String
        Dim temp, temp1 As String
        Dim valx, valx1 As Double
        Dim ECU_response As String
        temp = "0" + Mid(Str(7 + intMode2_offset), 2, 1)
        ECU_response = Me.get_ecu_PID(strMode, "32", temp)
        temp = Mid$(ECU_response, 12 + (intMode2_offset * 2), 2)
        valx = conv_hex(temp)
        temp1 = Mid$(ECU_response, 14 + (intMode2_offset * 2), 2)
        valx1 = conv_hex(temp1)
        valx = (valx * 256.0#) + valx1
        ' Two's-complement conversion. Example: 0xFF,0xF0 = 65520 becomes -16, which shows as -4
        ' Pa in metric mode.
        If valx > 32767 Then valx = valx - 65536
        OA0 = valx
        If units = True Then
            OA1 = Str(valx * 0.25)
            OA2 = "Pa"
        Else
            OA1 = Str(valx * 0.001003)
            OA2 = "inH2O."
        End If
        OA3 = "EVAP press. ----------- "
        get_EVAP_VP = OA1
    End Function

    ''' <summary>
    ''' Single byte taken directly as kPa. Imperial example: 101 kPa * 0.2953 = 29.8253, shown as
    ''' "29.825" by the "###0.###" format.
    ''' </summary>
    Public Function get_BARO(ByRef mode As Integer) As String
        Dim temp As String
        Dim valx, valy As Double
        Dim ECU_response As String
        temp = "0" + Mid(Str(6 + intMode2_offset), 2, 1)
        ECU_response = Me.get_ecu_PID(strMode, "33", temp)
        temp = Mid$(ECU_response, 12 + (intMode2_offset * 2), 2)
        valx = conv_hex(temp)
        OA0 = valx
        If units = True Then
            OA1 = Str(valx)
            OA2 = "kPa"
        Else
            valy = valx * 0.2953
            OA1 = (valx * 0.2953).ToString
            OA1 = Format(valy.ToString("###0.###"), "")
            OA2 = "InHg"
        End If
        OA3 = "BARO press. ----------- "
        Return OA1
    End Function

    Public Function get_O2S1_WRa_I(ByRef mode As Integer) As String
        Dim valx As Double
        ' The current value comes from get_O2_WRa_I for this sensor's PID. OA0 keeps the full
        ' double, and Str$ here keeps any fraction in the text.
        valx = Me.get_O2_WRa_I("01", "34")
        OA0 = valx
        OA1 = Str$(valx)
        OA2 = "I"
        OA3 = "O2S1 Sensor ----------- "
        Return OA1
    End Function

    Function get_O2S1_WRa_lambda(ByRef mode As Integer) As String
        Dim valx As Double
        ' The shared AF_pid field is set to this sensor's PID before the lambda read. None of the
        ' current readers in this file change it.
        AF_pid = "34"
        valx = Me.get_O2_WR_lambda("01", "34")
        OA0 = valx
        ' Lambda is shown with three decimals, for example 1.0 as " 1.000".
        OA1 = Format(valx.ToString(" 0.000"), "")
        OA2 = " Lambda"
        OA3 = "O2S1 Sensor ----------- "
        get_O2S1_WRa_lambda = OA1
    End Function

    Public Function get_O2S2_WRa_I(ByRef mode As Integer) As String
        Dim valx As Double
        valx = Me.get_O2_WRa_I("01", "35")
        OA0 = valx
        ' Int drops the fraction before the text is built, so the text is a whole number while OA0
        ' keeps the full value.
        OA1 = Str$(Int(valx))
        OA2 = "V"
        OA3 = "O2S2 Sensor ----------- "
        Return OA1
    End Function

    Function get_O2S2_WRa_lambda(ByRef mode As Integer) As String
        Dim valx As Double
        ' Same pattern as the other lambda readers: record the PID in AF_pid, read lambda, then
        ' format with three decimals.
        AF_pid = "35"
        valx = Me.get_O2_WR_lambda("01", "35")
        OA0 = valx
        OA1 = Format(valx.ToString(" 0.000"), "")
        OA2 = " Lambda"
        OA3 = "O2S2 Sensor ----------- "
        get_O2S2_WRa_lambda = OA1
    End Function

    ''' <summary>
    ''' Same current read as the other sensors with PID 36. Int truncates the value for display.
    ''' </summary>
    Public Function get_O2S3_WRa_I(ByRef mode As Integer) As String
        Dim valx As Double
        valx = Me.get_O2_WRa_I("01", "36")
        OA0 = valx
        OA1 = Str$(Int(valx))
        OA2 = "I"
        OA3 = "O2S3 Sensor ----------- "
        Return OA1
    End Function

    Function get_O2S3_WRa_lambda(ByRef mode As Integer) As String
        Dim valx As Double
        AF_pid = "36"
        valx = Me.get_O2_WR_lambda("01", "36")
        OA0 = valx
        OA1 = Format(valx.ToString(" 0.000"), "")
        OA2 = " Lambda"
        OA3 = "O2S3 Sensor ----------- "
        get_O2S3_WRa_lambda = OA1
    End Function

    Public Function get_O2S4_WRa_I(ByRef mode As Integer) As String
        Dim valx As Double
        valx = Me.get_O2_WRa_I("01", "37")
        OA0 = valx
        OA1 = Str$(Int(valx))
        OA2 = "I"
        OA3 = "O2S4 Sensor ----------- "
        Return OA1
    End Function

    Function get_O2S4_WRa_lambda(ByRef mode As Integer) As String
        Dim valx As Double
        AF_pid = "37"
        valx = Me.get_O2_WR_lambda("01", "37")
        OA0 = valx
        OA1 = Format(valx.ToString(" 0.000"), "")
        OA2 = " Lambda"
        OA3 = "O2S4 Sensor ----------- "
        get_O2S4_WRa_lambda = OA1
    End Function

    Public Function get_O2S5_WRa_I(ByRef mode As Integer) As String
        Dim valx As Double
        valx = Me.get_O2_WRa_I("01", "38")
        OA0 = valx
        OA1 = Str$(Int(valx))
        OA2 = "I"
        OA3 = "O2S5 Sensor ----------- "
        Return OA1
    End Function

    Function get_O2S5_WRa_lambda(ByRef mode As Integer) As String
        Dim valx As Double
        AF_pid = "38"
        valx = Me.get_O2_WR_lambda("01", "38")
        OA0 = valx
        OA1 = Format(valx.ToString(" 0.000"), "")
        OA2 = " Lambda"
        OA3 = "O2S5 Sensor ----------- "
        get_O2S5_WRa_lambda = OA1
    End Function

    Public Function get_O2S6_WRa_I(ByRef mode As Integer) As String
        Dim valx As Double
        valx = Me.get_O2_WRa_I("01", "39")
        OA0 = valx
        OA1 = Str$(Int(valx))
        OA2 = "I"
        OA3 = "O2S6 Sensor ----------- "
        Return OA1
    End Function

    Function get_O2S6_WRa_lambda(ByRef mode As Integer) As String
        Dim valx As Double
        AF_pid = "39"
        valx = Me.get_O2_WR_lambda("01", "39")
        OA0 = valx
        OA1 = Format(valx.ToString(" 0.000"), "")
        OA2 = " Lambda"
        OA3 = "O2S6 Sensor ----------- "
        get_O2S6_WRa_lambda = OA1
    End Function

    Public Function get_O2S7_WRa_I(ByRef mode As Integer) As String
        Dim valx As Double
        valx = Me.get_O2_WRa_I("01", "3A")
        OA0 = valx
        OA1 = Str$(Int(valx))
        OA2 = "I"
        OA3 = "O2S7 Sensor ----------- "
        Return OA1
    End Function

    Function get_O2S7_WRa_lambda(ByRef mode As Integer) As String
        Dim valx As Double
        AF_pid = "3A"
        valx = Me.get_O2_WR_lambda("01", "3A")
        OA0 = valx
        OA1 = Format(valx.ToString(" 0.000"), "")
        OA2 = " Lambda"
        OA3 = "O2S7 Sensor ----------- "
        get_O2S7_WRa_lambda = OA1
    End Function

    Public Function get_O2S8_WRa_I(ByRef mode As Integer) As String
        Dim valx As Double
        valx = Me.get_O2_WRa_I("01", "3B")
        OA0 = valx
        OA1 = Str$(Int(valx))
        OA2 = "I"
        OA3 = "O2S8 Sensor ----------- "
        Return OA1
    End Function

    Function get_O2S8_WRa_lambda(ByRef mode As Integer) As String
        Dim valx As Double
        AF_pid = "3B"
        valx = Me.get_O2_WR_lambda("01", "3B")
        OA0 = valx
        OA1 = Format(valx.ToString(" 0.000"), "")
        OA2 = " Lambda"
        OA3 = "O2S8 Sensor ----------- "
        get_O2S8_WRa_lambda = OA1
    End Function

    ''' <summary>
    ''' Catalyst temperature is (A*256+B)*0.1 - 40 °C. Example: 0x0F,0xA0 = 4000 gives 400.0, shown
    ''' as "360" Deg C or 360*1.8+32 = "680" Deg F. OA0 holds the value before the -40 offset.
    ''' </summary>
    Function get_CAT_Temp11(ByRef mode As Integer) As String
        Dim temp, temp1 As String
        Dim valx, valx1 As Double
        Dim ECU_response As String
        temp = "0" + Mid(Str(7 + intMode2_offset), 2, 1)
        ECU_response = Me.get_ecu_PID(strMode, "3C", temp)
        temp = Mid$(ECU_response, 12 + (intMode2_offset * 2), 2)
        valx = conv_hex(temp)
        temp1 = Mid$(ECU_response, 14 + (intMode2_offset * 2), 2)
        valx1 = conv_hex(temp1)
        valx = (valx * 256.0#) + valx1
        valx = valx * 0.1
        OA0 = valx
        If units = True Then
            OA1 = Format((valx - 40).ToString("#00"), "")
            OA2 = "Deg C"
        Else
            OA1 = Format(((valx - 40) * 1.8 + 32).ToString("#####0"), "")
            OA2 = "Deg F"
        End If
        OA3 = "CAT11 Temp ------------ "
        get_CAT_Temp11 = OA1
    End Function

    ''' <summary>
    ''' Identical decoding to the other catalyst readers, with PID 3D.
    ''' </summary>
    Function GET_CAT_Temp21(ByRef mode As Integer) As String
        Dim temp, temp1 As String
        Dim valx, valx1 As Double
        Dim ECU_response As String
        temp = "0" + Mid(Str(7 + intMode2_offset), 2, 1)
        ECU_response = Me.get_ecu_PID(strMode, "3D", temp)
        temp = Mid$(ECU_response, 12 + (intMode2_offset * 2), 2)
        valx = conv_hex(temp)
        temp1 = Mid$(ECU_response, 14 + (intMode2_offset * 2), 2)
        valx1 = conv_hex(temp1)
        valx = (valx * 256.0#) + valx1
        valx = valx * 0.1
        OA0 = valx
        If units = True Then
            OA1 = Format((valx - 40).ToString("#00"), "")
            OA2 = "Deg C"
        Else
            OA1 = Format(((valx - 40) * 1.8 + 32).ToString("#####0"), "")
            OA2 = "Deg F"
        End If
        OA3 = "CAT21 Temp ------------ "
        GET_CAT_Temp21 = OA1
    End Function

    ''' <summary>
    ''' Identical decoding to the other catalyst readers, with PID 3E.
    ''' </summary>
    Function GET_CAT_Temp12(ByRef mode As Integer) As String
        Dim temp, temp1 As String
        Dim valx, valx1 As Double
        Dim ECU_response As String
        temp = "0" + Mid(Str(7 + intMode2_offset), 2, 1)
        ECU_response = Me.get_ecu_PID(strMode, "3E", temp)
        temp = Mid$(ECU_response, 12 + (intMode2_offset * 2), 2)
        valx = conv_hex(temp)
        temp1 = Mid$(ECU_response, 14 + (intMode2_offset * 2), 2)
        valx1 = conv_hex(temp1)
        valx = (valx * 256.0#) + valx1
        valx = valx * 0.1
        OA0 = valx
        If units = True Then
            OA1 = Format((valx - 40).ToString("#00"), "")
            OA2 = "Deg C"
        Else
            OA1 = Format(((valx - 40) * 1.8 + 32).ToString("#####0"), "")
            OA2 = "Deg F"
        End If
        OA3 = "CAT12 Temp ------------ "
        GET_CAT_Temp12 = OA1
    End Function

    ''' <summary>
    ''' Identical decoding to the other catalyst readers, with PID 3F.
    ''' </summary>
    Function GET_CAT_Temp22(ByRef mode As Integer) As String
        Dim temp, temp1 As String
        Dim valx, valx1 As Double
        Dim ECU_response As String
        temp = "0" + Mid(Str(7 + intMode2_offset), 2, 1)
        ECU_response = Me.get_ecu_PID(strMode, "3F", temp)
        temp = Mid$(ECU_response, 12 + (intMode2_offset * 2), 2)
        valx = conv_hex(temp)
        temp1 = Mid$(ECU_response, 14 + (intMode2_offset * 2), 2)
        valx1 = conv_hex(temp1)
        valx = (valx * 256.0#) + valx1
        valx = valx * 0.1
        OA0 = valx
        If units = True Then
            OA1 = Format((valx - 40).ToString("#00"), "")
            OA2 = "Deg C"
        Else
            OA1 = Format(((valx - 40) * 1.8 + 32).ToString("#####0"), "")
            OA2 = "Deg F"
        End If
        OA3 = "CAT22 Temp ------------ "
        GET_CAT_Temp22 = OA1
    End Function

    ''' <summary>
    ''' Sends a mode 22 request for the two-byte PID PID_hi:PID_lo and returns a 501-byte buffer. On
    ''' success the first four bytes after the echoed PID sit at indexes 0 to 3. bCAN_Error is
    ''' raised when no full reply arrives.
    ''' </summary>
    Private Function Get_Mode22(ByVal PID_hi As Byte, ByVal PID_lo As Byte) As Array
        Dim sout As String = ""
        Dim sdata As String
        dim flag1 as boolean
        Dim ti As Integer
        dim flag22 as boolean
        Dim inbuf(9) As Byte
        Dim incount As Short : incount = 0
        Dim i, Number_of_bytes As Integer
        Dim a As Integer
        Dim buffer2(500) As Byte
        Dim charbuf As Byte
        Dim srx As String
        Dim delay As Integer = 50
repeat22:
        ' ti starts at 0, so the loop runs at least once. It continues until 10 bytes are waiting
        ' or 10 attempts have been made.
        Do While (incount < 10 And ti < 10)
            sout += OBDinput(textECU.Text)
            ' Eight-byte frame: length 3, service 0x22, the two PID bytes, then four zero pad
            ' bytes. The single byte 0xC9 is sent ahead of the frame.
            sout = Chr(&H3) + Chr(&H22) + Chr(PID_hi) + Chr(PID_lo) + Chr(0) + Chr(0) + Chr(0) + Chr(0)
            a = OBDoutput(Chr(&HC9))
            a = OBDoutput(sout)
            ' Serial links get a longer second wait, 200 ms instead of 50 ms. That wait only
            ' happens when fewer than 10 bytes arrived after the first 100 ms.
            If Serial Then delay = 200
            wait1(100)
            ti = OBDinbuffercount(textECU.Text)
            If (ti < 10) Then
                wait1(delay)
                ti = OBDinbuffercount(textECU.Text)
            End If
            incount += 1
        Loop
        ' When all 10 attempts pass without 10 bytes, the CAN error flag is raised and the buffer
        ' comes back as it is, with nothing copied into it.
        If (ti < 10) Then
            bCAN_Error = True
            Get_Mode22 = buffer2
            Exit Function
        End If
        srx = OBDinput(textECU.Text)
        ' Reply bytes are stored from index 1, so buffer2(n) matches character n of srx and index
        ' 0 is left alone here.
        For i = 1 To ti
            sdata = Mid$(srx, i, 1)
            charbuf = Asc(sdata)
            buffer2(i) = Asc(sdata)
        Next
        ' 0x7F in byte 4 marks a negative response. Index 1 is cleared and the buffer is returned
        ' without the PID check.
        If (buffer2(4) = &H7F) Then
            i = 1 : buffer2(i) = 0
            Get_Mode22 = buffer2
            Exit Function
        End If
        flag22 = False
        ' The reply must echo the requested PID in bytes 5 and 6. Otherwise the request is
        ' repeated, with the byte count cleared so that the loop sends it again.
        If ((buffer2(5) = PID_hi) AndAlso (buffer2(6) = PID_lo)) Then flag22 = True
        If Not flag22 Then ti = 0 : GoTo repeat22
        ' Characters 7 to 10 are copied to indexes 0 to 3 and overwrite the header bytes stored
        ' there. The rest of the copied reply stays in the buffer.
        For i = 7 To 10
            sdata = Mid$(srx, i, 1)
            buffer2(i - 7) = Asc(sdata)
        Next
        Get_Mode22 = buffer2
    End Function

    ''' <summary>
    ''' The time is given in milliseconds and divided by 1000, because otiming.CurrentTime is
    ''' compared in the same units as the seconds-based wait below. DoEvents keeps the form
    ''' responsive, so other handlers may run during the wait.
    ''' </summary>
    Private Sub wait1(ByVal time As Integer)
        Dim Stime As Double
        Dim ctime, mtime As Double
        Stime = time / 1000
        mtime = otiming.CurrentTime
        Do While (mtime + Stime) > otiming.CurrentTime
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Scales the first block byte to degrees as val*90/256. Example: 128 gives 45 Deg. set_CAN_ID,
    ''' Go_Pass and Exit_Pass run first, in that order.
    ''' </summary>
    Public Function Knock() As String
        Dim BlockIn1(3) As Byte
        Dim txt As String

        txt = ""
        set_CAN_ID("07E0", txt)
        Go_Pass()
        Exit_Pass()

        Dim val As Double
        val = BlockIn1(0)
        OA0 = (val * 90.0# / 256.0#)
        OA1 = OA0.ToString
        OA2 = " Deg"
        OA3 = "Knock Sensor ---------- "

        Return OA1
    End Function

    ''' <summary>
    ''' Reads the bitmask byte of mode 01 PID 13 and counts its set bits into b, highest bit first.
    ''' For each set bit it stores that bit's weight in O2_ARRAY, and slots for clear bits are not
    ''' touched. Example: 0x33 = 51 sets slots 5, 4, 1 and 0 and gives b = 4.
    ''' </summary>
    Public Sub getO2s(ByRef b As Integer)
        Dim a As Integer
        Dim temp As String = ""
        temp = Me.get_ecu_PID("01", "13", "06")
        temp = Mid(temp, 12, 2)
        a = conv_hex(temp)
        b = 0
        If (a > 127) Then b += 1 : O2_ARRAY(7) = 128 : a -= 128
        If (a > 63) Then b += 1 : O2_ARRAY(6) = 64 : a -= 64
        If (a > 31) Then b += 1 : O2_ARRAY(5) = 32 : a -= 32
        If (a > 15) Then b += 1 : O2_ARRAY(4) = 16 : a -= 16
        If (a > 7) Then b += 1 : O2_ARRAY(3) = 8 : a -= 8
        If (a > 3) Then b += 1 : O2_ARRAY(2) = 4 : a -= 4
        If (a > 1) Then b += 1 : O2_ARRAY(1) = 2 : a -= 2
        If (a > 0) Then b += 1 : O2_ARRAY(0) = 1 : a -= 1
    End Sub

    ''' <summary>
    ''' Same busy wait as wait1, but t is already in the clock's own units and is not divided.
    ''' </summary>
    Private Sub wait(ByVal t As Double)
        Dim StartTime, CurrentTime As Double
        StartTime = otiming.CurrentTime
        Do While (StartTime + t) > otiming.CurrentTime
            Application.DoEvents()
        Loop
        CurrentTime = otiming.CurrentTime
    End Sub

    ''' <summary>
    ''' Sets ExitFlag first so running loops can see it. Serial mode closes the form at once. In USB
    ''' mode the FT handle is closed when it is above 1, and a failure is shown in textECU. A
    ''' half-unit wait with DoEvents lets pending work finish before the form closes and End stops
    ''' the process.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        ExitFlag = True
        If Serial Then
            Me.Close()
        ElseIf lngHandle > 1 Then
            If FT_Close(lngHandle) <> FT_OK Then
                textECU.Text = "USB Close Failed"
            End If
        End If
        Dim start As Double = otiming.CurrentTime
        Do While (start + 0.5) > otiming.CurrentTime
            Application.DoEvents()
        Loop
        Me.Close()
        End
    End Sub

    ''' <summary>
    ''' Stops the whole process at once through End, and no form-closing events run.
    ''' </summary>
    Private Sub harikari()
        End
    End Sub
    ''' <summary>
    ''' Sends the OBD mode 04 request three times and reads the reply with get_scan_in(10). An "S"
    ''' at the second character is treated as a timeout and colours Text1 red. Otherwise Text1 turns
    ''' green and the status is judged from the reply.
    ''' </summary>
    Private Sub Mode4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mode4.Click
        Dim t, tt As Integer
        Dim a As Integer
        Dim rx As String : rx = ""
        Dim isok As String
        Dim outtxt As String
        Dim checkflag, flagx As Boolean
        bQuit = False
        textECU.Text = vbCrLf
        wait_sync((Me.Text1.Text))
        If Serial Then
            ' Pending input is cleared before sending, so the reply read afterwards belongs to
            ' this request. A serial link discards the buffer, and other links read it into rx.
            COMX.DiscardInBuffer()
        Else
            rx += OBDinput((Me.Text1.Text))
        End If
        a = OBDoutput("04")
        a = OBDoutput("04")
        a = OBDoutput("04")
        outtxt = "" : outtxt = get_scan_in(10)
        If Mid(outtxt, 2, 1) = "S" Then
            Me.Text1.Text = "ECU Timeout"
            Me.Text1.BackColor = ColorTranslator.FromOle(RGB(255, 0, 0))
            flagx = True
        Else
            Me.Text1.Text = "ECU Connected"
            Me.Text1.BackColor = ColorTranslator.FromOle(RGB(0, 255, 0))
            flagx = False
        End If
        If flagx = False Then
            t = 8
            isok = Mid(outtxt, t, 2)
            tt = conv_hex(isok)
            ' The byte at characters 8 and 9 must be 0x44, the mode 04 positive response (0x40 +
            ' 4). Any other value reports failure.
            If (tt = &H44) Then 'WORKS
                textECU.Text = "Trouble Codes Cleared"
            Else
                textECU.Text = "Operation Failed"
            End If
        End If

    End Sub
End Class
