' Decodes OBD PIDs in the hex range 21 to 3F from ECU reply strings and lists the PIDs an ECU
' reports as supported. find20PID2, find20PID3 and find20PID4 each walk one support bitmask byte
' from its top bit down. For every set bit they call a getter, store the PID code in PID_ARRAY at
' the shared index b, add the getter's label, value and units to List1, and add its label to
' CheckedPIDBox1. Most getters pass their results through the form fields OA0 (numeric value), OA1
' (display text), OA2 (units) and OA3 (label), so each getter must run before those fields are
' read. Reply bytes are read as two-character hex pairs whose start moves two characters for each
' step of intMode2_offset.
Option Strict Off
Option Explicit On
Imports System
Imports System.Math
Imports System.IO.Ports
Partial Public Class frmOBDScanMain
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Handles one support bitmask byte: a is tested against 128, 64 and so on down to 1, and each
	''' set bit maps to one PID from 29 to 30 hex. For example a = 160 (bits 128 and 32) adds rows
	''' for 29 and 2B and leaves b two higher. Both arguments are ByRef, so for a in 0 to 255 the
	''' caller sees b moved past the entries written and a reduced to 0 or 1.
	''' </summary>
	Sub find20PID2(ByRef a As Integer, ByRef b As Integer)
		If a > 127 Then
			' The getter runs first because it sets OA3 and OA2 as well as returning the value,
			' and the List1 line is built from them straight after.
			OA1 = get_O2S6_WR_lambda(1)
			PID_ARRAY(b) = &H29 '41
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			' Removing the bit lets the next, lower threshold test only the remaining bits;
			' without it a value of 128 would also pass every later test.
			a = a - 128
		End If
		
		If a > 63 Then
			OA1 = get_O2S7_WR_lambda(1)
			PID_ARRAY(b) = &H2A '42
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 64
		End If
		
		If a > 31 Then
			OA1 = get_O2S8_WR_lambda(1)
			PID_ARRAY(b) = &H2B '43
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 32
		End If
		
		If a > 15 Then
			OA1 = get_CMD_EGR(1)
			PID_ARRAY(b) = &H2C '44
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 16
		End If
		
		If a > 7 Then
			OA1 = get_EGR_ErrOR(1)
			PID_ARRAY(b) = &H2D '45
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 8
		End If
		
		If a > 3 Then
			OA1 = get_EVAP_PCT(1)
			PID_ARRAY(b) = &H2E '46
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 4
		End If
		
		If a > 1 Then
			OA1 = get_FUEL_LEVEL(1)
			PID_ARRAY(b) = &H2F '47
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 2
		End If
		
		' The lowest bit is not subtracted, so a stays at 1 when that bit was set.
		If a > 0 Then
			OA1 = get_WARM_UPS(1)
			PID_ARRAY(b) = &H30 '48
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
		End If
	End Sub
	
	''' <summary>
	''' Same bit walk for the next byte, mapping bits 128 down to 1 onto PIDs 31 to 38 hex.
	''' </summary>
	Sub find20PID3(ByRef a As Integer, ByRef b As Integer)
		If a > 127 Then
			OA1 = get_CLR_DIST(1)
			PID_ARRAY(b) = &H31 '49
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 128
		End If
		
		If a > 63 Then
			OA1 = get_EVAP_VP(1)
			PID_ARRAY(b) = &H32 '50
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 64
		End If
		' 51 Baro
		If a > 31 Then
			OA1 = get_BARO(1)
			PID_ARRAY(b) = &H33 '51
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 32
		End If
		
		If a > 15 Then
			PID_ARRAY(b) = &H34 '52
			' When the first two characters of strFWID are CZ, PID 34 is shown as an air/fuel
			' ratio from get_O2_WRa_I, which sets its own label and units; otherwise the lambda
			' getter is used.
			If Mid(strFWID, 1, 2) = "CZ" Then
				OA1 = get_O2_WRa_I("01", "34")
			Else
				OA1 = get_O2S1_WRa_lambda(1)
			End If
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 16
		End If
		
		If a > 7 Then
			OA1 = get_O2S2_WRa_lambda(1)
			PID_ARRAY(b) = &H35 '53
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 8
		End If
		
		If a > 3 Then
			OA1 = get_O2S3_WRa_lambda(1)
			PID_ARRAY(b) = &H36 '54
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 4
		End If
		
		If a > 1 Then
			OA1 = get_O2S4_WRa_lambda(1)
			PID_ARRAY(b) = &H37 '55
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
			a = a - 2
		End If
		
		If a > 0 Then
			OA1 = get_O2S5_WRa_lambda(1)
			PID_ARRAY(b) = &H38 '56
			List1.Items.Add(OA3 & OA1 & OA2)
			CheckedPIDBox1.Items.Add(OA3)
			b = b + 1
		End If
	End Sub
    ''' <summary>
    ''' Same bit walk for PIDs 39 to 3F hex.
    ''' </summary>
    Sub find20PID4(ByRef a As Integer, ByRef b As Integer)
        If a > 127 Then
            OA1 = get_O2S6_WRa_lambda(1)
            PID_ARRAY(b) = &H39 '57
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            b = b + 1
            a = a - 128
        End If

        If a > 63 Then
            OA1 = get_O2S7_WRa_lambda(1)
            PID_ARRAY(b) = &H3A '58
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            b = b + 1
            a = a - 64
        End If

        If a > 31 Then
            OA1 = get_O2S8_WRa_lambda(1)
            PID_ARRAY(b) = &H3B '59
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            b = b + 1
            a = a - 32
        End If

        If a > 15 Then
            OA1 = get_CAT_Temp11(1)
            PID_ARRAY(b) = &H3C '60
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            b = b + 1
            a = a - 16
        End If

        If a > 7 Then
            OA1 = GET_CAT_Temp21(1)
            PID_ARRAY(b) = &H3D '61
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            b = b + 1
            a = a - 8
        End If

        If a > 3 Then
            OA1 = GET_CAT_Temp12(1)
            PID_ARRAY(b) = &H3E '62
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            b = b + 1
            a = a - 4
        End If

        If a > 1 Then
            OA1 = GET_CAT_Temp22(1)
            PID_ARRAY(b) = &H3F '63
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            b = b + 1
            a = a - 2
        End If

        ' Bit 1 of this byte adds no row here; instead getPIDs40 is called with the current index
        ' b.
        If a > 0 Then
            getPIDs40(b)
        End If
    End Sub
	
	''' <summary>
	''' Reads a four-byte reply: the first two data bytes form the ratio returned as text, and the
	''' last two form a signed value centred on 32768 and scaled by 1/256.
	''' </summary>
	Function get_O2_WR(ByRef mode As String, ByRef PID As String) As String
		Dim tempstr As String
		Dim A, B, C, D, res As Double
		Dim strres As String
		
		' Two decimal digits: offset 0 gives "09", a freeze frame's offset 1 gives "10".
		tempstr = Format(9 + intMode2_offset, "00")
		strres = get_ecu_PID(mode, PID, tempstr)
		
		' Each step of intMode2_offset moves every byte two hex characters further into the reply.
		A = conv_hex(Mid(strres, 12 + (intMode2_offset * 2), 2))
		B = conv_hex(Mid(strres, 14 + (intMode2_offset * 2), 2))
		C = conv_hex(Mid(strres, 16 + (intMode2_offset * 2), 2))
		D = conv_hex(Mid(strres, 18 + (intMode2_offset * 2), 2))
		
		res = (A * 256)
		res = res + B
		' Worked example: A = 128, B = 0 gives 32768 × 0.0000305 = 0.999424, shown as 0.999.
		res = res * 0.0000305
		
		' OA 0 is current units for calcs . 1 is output
		OA0 = res 'current O2 air ratio
		OA1 = Format(res.ToString(" #0.000"), "")
		
		res = ((C * 256) + D - 32768) * (1 / 256)
		' OA0 ends up holding this second value, replacing the ratio stored above, so only OA1
		' carries the ratio out; C = 129, D = 0 gives (33024 − 32768) / 256 = 1.
		OA0 = CSng(Str(res)) 'Current Reference Voltage
		
		get_O2_WR = OA1
		
	End Function
	
	''' <summary>
	''' Two-byte form of get_O2_WR: OA0 keeps the unrounded ratio and the three-decimal text is
	''' returned.
	''' </summary>
	Function get_O2_WR_lambda(ByRef mode As String, ByRef PID As String) As String
		Dim tempstr As String
		Dim A, B, res As Double
		Dim strres As String
		
		tempstr = Format(9 + intMode2_offset, "00")
		strres = get_ecu_PID(mode, PID, tempstr)
		
		A = conv_hex(Mid(strres, 12 + (intMode2_offset * 2), 2))
		B = conv_hex(Mid(strres, 14 + (intMode2_offset * 2), 2))
		
		res = (A * 256)
		res = res + B
		res = res * 0.0000305
		
		' OA 0 is current units for calcs . 1 is output
		OA0 = res 'current O2 air ratio
		OA1 = Format(res.ToString(" #0.000"), "")
		
		get_O2_WR_lambda = OA1
	End Function
	
	''' <summary>
	''' Reads the third and fourth data bytes as a signed value centred on 32768 and maps it
	''' linearly to an air/fuel ratio. It also sets AF_pid to 34 and sets the AFR units and label
	''' itself.
	''' </summary>
	Function get_O2_WRa_I(ByRef mode As String, ByRef PID As String) As String
		Dim tempstr As String
		Dim A, B As Single
		Dim res, CC As Double
		Dim strres As String
		
		tempstr = Format(9 + intMode2_offset, "00")
		strres = get_ecu_PID(mode, PID, tempstr)
		
		A = conv_hex(Mid(strres, 16 + (intMode2_offset * 2), 2))
		B = conv_hex(Mid(strres, 18 + (intMode2_offset * 2), 2))
		
		AF_pid = "34"
		
		res = (A * 256 + B - 32768) * (1 / 256)
		' Example: A = 128, B = 0 gives res 0 and CC 14.730450478127; A = 129, B = 0 gives res 1
		' and CC 16.685379742769.
		CC = (1.9549292646424 * res) + 14.730450478127
		OA0 = CC 'current O2 air ratio
		' Str puts a leading space before a positive number, so for a ratio between 10 and 100 the
		' first six characters keep two decimals by truncation, giving " 16.68" in the second
		' example.
		OA1 = Mid(Str(CC), 1, 6)
		OA2 = "AFR"
		OA3 = "Air/Fuel Ratio" & " -------- "
		
		get_O2_WRa_I = OA1
	End Function
	
	''' <summary>
	''' Scales the third and fourth data bytes by 0.000122; A = 64, B = 0 gives 16384 × 0.000122 =
	''' 1.998848. The Double goes back as text through the String result, and no OA field is set.
	''' </summary>
	Function get_O2_WR_V(ByRef mode As String, ByRef PID As String) As String
		Dim tempstr As String
		Dim A, B, res As Double
		Dim strres As String
		
		tempstr = Format(9 + intMode2_offset, "00")
		strres = get_ecu_PID(mode, PID, tempstr)
		
		A = conv_hex(Mid(strres, 16 + (intMode2_offset * 2), 2))
		B = conv_hex(Mid(strres, 18 + (intMode2_offset * 2), 2))
		
		res = ((A * 256) + B) * (0.000122)
		
		get_O2_WR_V = res
		
		
	End Function
	
	''' <summary>
	''' Distance from PID 21 is A × 256 + B kilometres, so A = 3, B = 232 gives 1000. The request
	''' uses the shared strMode, not the mode argument.
	''' </summary>
	Function get_dtw_MIL(ByRef mode As Integer) As String
		Dim tempstr As String
		Dim A, B, res As Double
		Dim strres As String
		
		' Str(7) is " 7", so its second character gives "07", or "08" with an offset of 1; a sum
		' of 10 or more would keep only its first digit.
		tempstr = "0" & Mid(Str(7 + intMode2_offset), 2, 1)
		strres = get_ecu_PID(strMode, "21", tempstr)
		
		A = conv_hex(Mid(strres, 12 + (intMode2_offset * 2), 2))
		B = conv_hex(Mid(strres, 14 + (intMode2_offset * 2), 2))
		
		res = A * 256 + B
		OA0 = res
		
		If units = True Then
			OA1 = Str(Int(res))
			OA2 = "Km"
		Else
			' Miles use the factor 0.61, and Int truncates, so 1000 km shows as 610.
			OA1 = Str(Int(res * 0.61))
			OA2 = "Mi"
		End If
		
		OA3 = "Distance with MIL" & " ------- "
		
		get_dtw_MIL = OA1
	End Function
	
	''' <summary>
	''' PID 22 is A × 256 + B in steps of 0.079 kPa: A = 1, B = 0 gives 256 × 0.079 = 20.224 kPa, or
	''' 2.9 PSI after the 0.145 kPa-to-PSI factor.
	''' </summary>
	Function get_rel_fuel_press(ByRef mode As Integer) As String
		Dim tempstr As String
		Dim A, B, res As Double
		Dim strres As String
		
		' strMode is a shared field, so setting it here also changes the mode used by later calls
		' that read it, such as get_dtw_MIL and get_CMD_EGR.
		strMode = "01"
		
		Const scale As Double = 0.079
		tempstr = Format(9 + intMode2_offset, "00")
		strres = get_ecu_PID(strMode, "22", tempstr)
		
		A = conv_hex(Mid(strres, 12 + (intMode2_offset * 2), 2))
		B = conv_hex(Mid(strres, 14 + (intMode2_offset * 2), 2))
		
		res = A * 256 + B
		OA0 = res 'multiple by .079
		
		If units = True Then
			OA1 = Format((res * scale).ToString(), " 000.0")
			OA2 = " kPa"
		Else
			OA1 = Format(((res * 0.145) * scale).ToString(" ##0.0"), "")
			OA2 = " PSI"
		End If
		
		OA3 = "Fuel press." & " ----------- "
		
		get_rel_fuel_press = OA1
	End Function
	
	''' <summary>
	''' PID 23 is A × 256 + B in steps of 10 kPa: A = 0, B = 50 gives 500 kPa, or 72 PSI once Int
	''' truncates 72.5.
	''' </summary>
	Function get_fuel_press_hi(ByRef mode As Integer) As String
		Dim tempstr As String
		Dim A, B, res As Double
		Dim strres As String
		
		strMode = "01"
		
		tempstr = Format(9 + intMode2_offset, "00")
		
		strres = get_ecu_PID(strMode, "23", tempstr)
		
		A = conv_hex(Mid(strres, 12 + (intMode2_offset * 2), 2))
		B = conv_hex(Mid(strres, 14 + (intMode2_offset * 2), 2))
		
		res = A * 256 + B
		OA0 = res 'x then multi by 10
		
		If units = True Then
			OA1 = Str(Int(res * 10))
			OA2 = "kPa"
		Else
			OA1 = Str(Int((res * 10) * 0.145))
			OA2 = " PSI"
		End If
		
		OA3 = "Fuel press." & " ----------- "
		
		get_fuel_press_hi = OA1
	End Function
	
	''' <summary>
	''' Voltage wrapper: OA0 takes the text from get_O2_WR_V, and Str(Int(...)) truncates it to
	''' whole volts, so 1.998848 shows as 1.
	''' </summary>
	Function get_O2S1_WR_V(ByRef mode As Integer) As String
		OA0 = get_O2_WR_V("01", "24")
		OA1 = Str(Int(OA0))
		OA2 = "V"
		OA3 = "O2S1 Sensor" & " ----------- "
		get_O2S1_WR_V = OA1
	End Function
	
	''' <summary>
	''' Lambda wrapper: records PID 24 in AF_pid, then reformats the three-decimal text returned by
	''' get_O2_WR_lambda, which replaces the unrounded ratio that function left in OA0.
	''' </summary>
	Function get_O2S1_WR_lambda(ByRef mode As Integer) As String
		AF_pid = "24"
		OA0 = get_O2_WR_lambda("01", "24")
		OA1 = Format(OA0.ToString(" 0.000"), "")
		OA2 = " Lambda"
		OA3 = "O2S1 Sensor" & " ----------- "
		get_O2S1_WR_lambda = OA1
	End Function
	
	''' <summary>
	''' The O2S2 to O2S8 wrappers repeat this voltage and lambda pair for PIDs 25 to 2B hex, and
	''' differ only in PID and label.
	''' </summary>
	Function get_O2S2_WR_V(ByRef mode As Integer) As String
		OA0 = get_O2_WR_V("01", "25")
		OA1 = Str(Int(OA0))
		OA2 = "V"
		OA3 = "O2S2 Sensor" & " ----------- "
		get_O2S2_WR_V = OA1
	End Function
	
	Function get_O2S2_WR_lambda(ByRef mode As Integer) As String
		AF_pid = "25"
		OA0 = get_O2_WR_lambda("01", "25")
		OA1 = Format(OA0.ToString(" 0.000"), "")
		OA2 = " Lambda"
		OA3 = "O2S2 Sensor" & " ----------- "
		get_O2S2_WR_lambda = OA1
	End Function
	
	Function get_O2S3_WR_V(ByRef mode As Integer) As String
		OA0 = get_O2_WR_V("01", "26")
		OA1 = Str(Int(OA0))
		OA2 = "V"
		OA3 = "O2S3 Sensor" & " ----------- "
		get_O2S3_WR_V = OA1
	End Function
	
	Function get_O2S3_WR_lambda(ByRef mode As Integer) As String
		AF_pid = "26"
		OA0 = get_O2_WR_lambda("01", "26")
		OA1 = Format(OA0.ToString(" 0.000"), "")
		OA2 = " Lambda"
		OA3 = "O2S3 Sensor" & " ----------- "
		get_O2S3_WR_lambda = OA1
	End Function
	
	Function get_O2S4_WR_V(ByRef mode As Integer) As String
		OA0 = get_O2_WR_V("01", "27")
		OA1 = Str(Int(OA0))
		OA2 = "V"
		OA3 = "O2S4 Sensor" & " ----------- "
		get_O2S4_WR_V = OA1
	End Function
	
	Function get_O2S4_WR_lambda(ByRef mode As Integer) As String
		AF_pid = "27"
		OA0 = get_O2_WR_lambda("01", "27")
		OA1 = Format(OA0.ToString(" 0.000"), "")
		OA2 = " Lambda"
		OA3 = "O2S4 Sensor" & " ----------- "
		get_O2S4_WR_lambda = OA1
	End Function
	
	Function get_O2S5_WR_V(ByRef mode As Integer) As String
		OA0 = get_O2_WR_V("01", "28")
		OA1 = Str(Int(OA0))
		OA2 = "V"
		OA3 = "O2S5 Sensor" & " ----------- "
		get_O2S5_WR_V = OA1
	End Function
	
	Function get_O2S5_WR_lambda(ByRef mode As Integer) As String
		AF_pid = "28"
		OA0 = get_O2_WR_lambda("01", "28")
		OA1 = Format(OA0.ToString(" 0.000"), "")
		OA2 = " Lambda"
		OA3 = "O2S5 Sensor" & " ----------- "
		get_O2S5_WR_lambda = OA1
	End Function
	
	Function get_O2S6_WR_V(ByRef mode As Integer) As String
		OA0 = get_O2_WR_V("01", "29")
		OA1 = Str(Int(OA0))
		OA2 = "V"
		OA3 = "O2S6 Sensor" & " ----------- "
		get_O2S6_WR_V = OA1
	End Function
	
	Function get_O2S6_WR_lambda(ByRef mode As Integer) As String
		AF_pid = "29"
		OA0 = get_O2_WR_lambda("01", "29")
		OA1 = Format(OA0.ToString(" 0.000"), "")
		OA2 = " Lambda"
		OA3 = "O2S6 Sensor" & " ----------- "
		get_O2S6_WR_lambda = OA1
	End Function
	
	Function get_O2S7_WR_V(ByRef mode As Integer) As String
		OA0 = get_O2_WR_V("01", "2A")
		OA1 = Str(Int(OA0))
		OA2 = "V"
		OA3 = "O2S7 Sensor" & " ----------- "
		get_O2S7_WR_V = OA1
	End Function
	
	Function get_O2S7_WR_lambda(ByRef mode As Integer) As String
		AF_pid = "2A"
		OA0 = get_O2_WR_lambda("01", "2A")
		OA1 = Format(OA0.ToString(" 0.000"), "")
		OA2 = " Lambda"
		OA3 = "O2S7 Sensor" & " ----------- "
		get_O2S7_WR_lambda = OA1
	End Function
	
	Function get_O2S8_WR_V(ByRef mode As Integer) As String
		OA0 = get_O2_WR_V("01", "2B")
		OA1 = Str(Int(OA0))
		OA2 = "V"
		OA3 = "O2S8 Sensor" & " ----------- "
		get_O2S8_WR_V = OA1
	End Function
	
	Function get_O2S8_WR_lambda(ByRef mode As Integer) As String
		AF_pid = "2B"
		OA0 = get_O2_WR_lambda("01", "2B")
		OA1 = Format(OA0.ToString(" 0.000"), "")
		OA2 = " Lambda"
		OA3 = "O2S8 Sensor" & " ----------- "
		get_O2S8_WR_lambda = OA1
	End Function
	
	''' <summary>
	''' One-byte percentage of 255 for PID 2C: A = 128 gives 50.2, shown as 50, and A = 5 gives
	''' 1.96, shown as 02.
	''' </summary>
	Function get_CMD_EGR(ByRef mode As Integer) As String
		Dim tempstr As String
		Dim A As Single
		Dim strres As String
		
		' Same Str digit trick as get_dtw_MIL, giving "06" with offset 0 and "07" with offset 1.
		tempstr = "0" & Mid(Str(6 + intMode2_offset), 2, 1)
		strres = get_ecu_PID(strMode, "2C", tempstr)
		
		A = conv_hex(Mid(strres, 12 + (intMode2_offset * 2), 2))
		
		OA0 = A 'x then multi by 255 then *100
		OA1 = Format(((A / 255) * 100).ToString(" #00"), "")
		OA2 = "%"
		OA3 = "CMD EGR open" & " ---------- "
		
		get_CMD_EGR = OA1
	End Function
	
	Function get_EGR_ErrOR(ByRef mode As Integer) As String
		Dim tempstr As String
		Dim A As Single
		Dim strres As String
		
		tempstr = "0" & Mid(Str(6 + intMode2_offset), 2, 1)
		strres = get_ecu_PID(strMode, "2D", tempstr)
		
		A = conv_hex(Mid(strres, 12 + (intMode2_offset * 2), 2))
		
		OA0 = A 'x then multi by 255 then *100
		' Signed around 128 as the fuel trims are: 128 gives 0 %, 0 gives -100 %.
		OA1 = Format(((A / 128.0F) * 100.0F) - 100, "00.0")
		OA2 = "%"
		OA3 = "EGR Error" & " ------------- "
		
		get_EGR_ErrOR = OA1
	End Function
	
	''' <summary>
	''' Same reply layout and scaling as get_CMD_EGR, for PID 2E.
	''' </summary>
	Function get_EVAP_PCT(ByRef mode As Integer) As String
		Dim tempstr As String
		Dim A As Single
		Dim strres As String
		
		
		tempstr = "0" & Mid(Str(6 + intMode2_offset), 2, 1)
		strres = get_ecu_PID(strMode, "2E", tempstr)
		
		A = conv_hex(Mid(strres, 12 + (intMode2_offset * 2), 2))
		
		OA0 = A 'x then multi by 255 then *100
		OA1 = Format(((A / 255) * 100).ToString(" #00"), "")
		OA2 = "%"
		OA3 = "CMD EVAP Purge" & " -------- "
		
		get_EVAP_PCT = OA1
	End Function

End Class
