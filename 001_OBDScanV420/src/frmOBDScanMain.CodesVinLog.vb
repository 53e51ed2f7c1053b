' Reads diagnostic data from a vehicle ECU and shows it in the form. Stored and pending trouble
' codes go to textECU, and the VIN and calibration IDs are returned by reference. Checked PIDs are
' logged to a plot and a DataLog file. Mode3_Click uses the serial link when Serial is set and
' otherwise hands off to Read_Codes. Read_Codes sends a CAN frame and splits the reply into
' 10-byte records, and process_code turns each byte pair into a code string for findTC. Every path
' waits on the otiming clock with Application.DoEvents and appends its output to textECU.Text, so
' the order of calls decides the layout of the text.
#Region "Imports"

Imports System.Threading
Imports System.IO.Ports
Imports Solvonex.Instrumentation.Plotting
Imports Solvonex.Instrumentation.Standard

#End Region

Partial Public Class frmOBDScanMain
    Inherits System.Windows.Forms.Form

    Private Sub Mode3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mode3.Click
        'Mode 3
        Dim n, value_a, value_b, value_c, value_d As Integer
        Dim lp As Boolean
        Dim ls1, ls2, ls3, ls4 As String
        Dim ls_tc As String = ""

        ls2 = ""

        Dim lerr As Boolean

        bQuit = False
        ls1 = ""

        ' Without the serial link, the whole job goes to Read_Codes and the sub returns, so the
        ' pending-code section at the end runs only on the serial path.
        If Serial = False Then

            Read_Codes()

            Exit Sub

        Else

            ls2 = ""
            textECU.Text = ""


            wait_sync(ls2)

            If Serial Then
                COMX.DiscardInBuffer()
            Else
                ls1 = ls1 & OBDinput(textECU.Text)
            End If

            ' The status request is sent first because its reply gives the MIL state and the code
            ' count, and the count sets how many codes are decoded below.
            n = OBDoutput("010109")

            ls3 = ""

            ls3 = get_scan_in(20)

            ' A leading "S" is stripped. A reply whose second character is still "S" is then taken
            ' as an ECU timeout. That sets lerr, which skips stored-code decoding, but the
            ' pending-code request is still sent.
            If Mid(ls3, 1, 1) = "S" Then
                ls3 = Mid(ls3, 2, 30)
            End If

            If Mid(ls3, 2, 1) = "S" Then

                Text1.Text = "ECU Timeout"
                Text1.BackColor = ColorTranslator.FromOle(RGB(255, 0, 0))

                lerr = True
            Else

                Text1.Text = "ECU Connected"
                Text1.BackColor = ColorTranslator.FromOle(RGB(0, 255, 0))

                lerr = False

            End If


            If lerr = False Then
                ' Characters 6-7 of the reply name the ECU. The four data bytes A-D are hex pairs
                ' at characters 12, 14, 16 and 18.
                textECU.Text = textECU.Text & "ECU #=" & Mid(ls3, 6, 2) & vbCrLf

                value_a = conv_hex(Mid(ls3, 12, 2))
                value_b = conv_hex(Mid(ls3, 14, 2))
                value_c = conv_hex(Mid(ls3, 16, 2))
                value_d = conv_hex(Mid(ls3, 18, 2))


                ' Bit 7 of byte A is the MIL flag, and the remaining seven bits are the
                ' stored-code count. For example, "83" converts to 131, so the MIL is on and 131 -
                ' 128 = 3 codes are reported.
                If value_a > 127 Then
                    textECU.Text = textECU.Text & "MIL is ON"
                    value_a = value_a - 128
                Else
                    textECU.Text = textECU.Text & "MIL is OFF"
                End If

                n = value_a

                textECU.Text = textECU.Text & vbCrLf

                textECU.Text = textECU.Text & "Vehicle Reports " & Str(value_a) & " Stored Trouble Code(s)" & vbCrLf

                If value_a > 0 Then

                    lp = False
                    ' lp is set True at the end of the first pass, so the request goes out exactly
                    ' once.
                    Do While lp = False

                        wait_sync(textECU.Text)

                        If Serial Then
                            COMX.DiscardInBuffer()
                        Else
                            ls1 = ls1 & OBDinput(textECU.Text)
                        End If

                        OBDoutput("030A0A")

                        ls3 = ""

                        Dim tx2 As Double
                        tx2 = otiming.CurrentTime

                        ls3 = get_scan_in(19)

                        lp = True
                    Loop


                    ' A timeout here leaves the sub at once, so no pending-code request is made.
                    If Wait_Char_Timeout = True Then
                        textECU.Text = textECU.Text & "==== Timeout waiting for Trouble Codes" & vbCrLf
                        Exit Sub
                    End If

                    ' A reply too short to hold a code, as after a timeout, is skipped like "FF".
                    If Mid(ls3, 2, 2) <> "FF" AndAlso Len(ls3) >= 10 Then

                        ' If character 10 is below "0" (ASCII 48), as with a space, the next 12
                        ' characters are shifted left by one so the first code starts at character
                        ' 10.
                        If Asc(Mid(ls3, 10, 1)) < 48 Then
                            Mid(ls3, 10, 12) = Mid(ls3, 11, 12)
                        End If

                        ls4 = "P"

                        ' A leading "C" gives the prefix "U", and that character becomes "0". For
                        ' example, "C123" is printed as "U0123".
                        If Mid(ls3, 10, 1) = "C" Then
                            ls4 = "U"
                            Mid(ls3, 10, 1) = "0"
                        End If

                        If Mid(ls3, 10, 4) = "0000" Then
                            textECU.Text = textECU.Text & "No Codes to Report"

                        Else

                            ' Each code is four hex characters: the first at characters 10-13, the
                            ' second at 14-17 and the third at 18-21. The second and third are
                            ' printed only when the count n is above 1 or 2, so at most three
                            ' codes come from one reply.
                            textECU.Text = textECU.Text & "TC1 -" & ls4 & Mid(ls3, 10, 2) & Mid(ls3, 12, 2) & vbCrLf
                            ls_tc = findTC(ls4 & Mid(ls3, 10, 2) & Mid(ls3, 12, 2))
                            textECU.Text = textECU.Text & ls_tc & vbCrLf

                            If n > 1 Then

                                ls4 = "P"

                                If Mid(ls3, 14, 1) = "C" Then
                                    ls4 = "U"
                                    Mid(ls3, 14, 1) = "0"
                                End If

                                textECU.Text = textECU.Text & "TC1 -" & ls4 & Mid(ls3, 14, 2) & Mid(ls3, 16, 2) & vbCrLf
                                ls_tc = findTC(ls4 & Mid(ls3, 14, 2) & Mid(ls3, 16, 2))
                                textECU.Text = textECU.Text & ls_tc & vbCrLf

                            End If

                            If n > 2 Then

                                ls4 = "P"

                                If Mid(ls3, 18, 1) = "C" Then
                                    ls4 = "U"
                                    Mid(ls3, 18, 1) = "0"
                                End If

                                textECU.Text = textECU.Text & "TC1 -" & ls4 & Mid(ls3, 18, 2) & Mid(ls3, 20, 2) & vbCrLf
                                ls_tc = findTC(ls4 & Mid(ls3, 18, 2) & Mid(ls3, 20, 2))
                                textECU.Text = textECU.Text & ls_tc & vbCrLf

                            End If


                        End If

                    End If

                End If

            End If

        End If

        'Now try pending codes
        wait_sync(ls2)

        If Serial Then
            COMX.DiscardInBuffer()
        Else
            ls1 = ls1 & OBDinput(ls2)
        End If

        n = OBDoutput("070A0A")

        ls3 = ""

        ls3 = get_scan_in(19)

        ' The byte at characters 2-3 of the pending reply decides whether any decoding is
        ' attempted.
        value_a = conv_hex(Mid(ls3, 2, 2))

        ' Values 254 and 255 here, or a reply too short to hold a code, skip decoding.
        If value_a < 254 AndAlso Len(ls3) >= 10 Then

            If Asc(Mid(ls3, 10, 1)) < 48 Then
                Mid(ls3, 10, 12) = Mid(ls3, 11, 12)
            End If

            ls4 = "P"

            If Mid(ls3, 10, 1) = "C" Then
                ls4 = "U"
                Mid(ls3, 10, 1) = "0"
            End If

            If Mid(ls3, 10, 4) = "0000" Then
                textECU.Text = textECU.Text & "No Pending Codes to Report"

            Else
                ' The pending-code lines use the same layout as the stored codes: four hex
                ' characters from position 10, then 14 and 18, with the same "C" to "U" rewrite.
                textECU.Text = textECU.Text & "Pending Code 1 -" & ls4 & Mid(ls3, 10, 2) & Mid(ls3, 12, 2) & "--"
                If Mid(ls3, 10, 4) = "0000" Then

                Else
                    ls_tc = findTC(ls4 & Mid(ls3, 10, 2) & Mid(ls3, 12, 2))
                End If

                textECU.Text = textECU.Text & ls_tc

                ' A second or third pending code is printed only when its first two characters are
                ' not "00". Otherwise only a line break is added.
                If Mid(ls3, 14, 2) <> "00" Then

                    ls4 = "P"

                    If Mid(ls3, 14, 1) = "C" Then
                        ls4 = "U"
                        Mid(ls3, 14, 1) = "0"
                    End If

                    textECU.Text = textECU.Text & vbCrLf & "Pending Code 2 -" & ls4 & Mid(ls3, 14, 2) & Mid(ls3, 16, 2) & "--"
                    ls_tc = findTC(ls4 & Mid(ls3, 14, 2) & Mid(ls3, 16, 2))
                    textECU.Text = textECU.Text & ls_tc
                Else
                    textECU.Text = textECU.Text & vbCrLf
                End If

                If Mid(ls3, 18, 2) <> "00" Then

                    ls4 = "P"

                    If Mid(ls3, 18, 1) = "C" Then
                        ls4 = "U"
                        Mid(ls3, 18, 1) = "0"
                    End If

                    textECU.Text = textECU.Text & vbCrLf & "Pending Code 3 -" & ls4 & Mid(ls3, 18, 2) & Mid(ls3, 20, 2) & "--"
                    ls_tc = findTC(ls4 & Mid(ls3, 18, 2) & Mid(ls3, 20, 2))

                    textECU.Text = textECU.Text & ls_tc
                Else
                    textECU.Text = textECU.Text & vbCrLf
                End If

                textECU.Text = textECU.Text & vbCrLf & "A code of 0000 means no code"

            End If

        Else
            textECU.Text = textECU.Text & "No pending codes reported"

        End If


    End Sub

    ''' <summary>
    ''' Reads stored codes over the USB and CAN path. Replies tagged 7E8 are decoded as PCM codes
    ''' and all other records as TCM codes. Each code pair goes through process_code.
    ''' </summary>
    Private Sub Read_Codes()
        'Read Codes

        Dim tdata(9) As Byte
        Dim databytes(500) As Byte

        Dim n As Integer
        Dim ls1, ls2 As String

        Dim pcm_ar(100) As Byte
        Dim tcs_ar(100) As Byte
        Dim tx1(50) As Byte
        Dim tx2(50) As Byte
        Dim h1, h2 As Integer
        Dim recsi, reci1, reci2, buffersize, indx As Integer
        Dim s1 As String

        ' With On Error Resume Next, a failing statement is skipped and the sub keeps going, so a
        ' bad reply can leave arrays partly filled rather than raising an error.
        On Error Resume Next

        ls1 = ""

        bQuit = False


        textECU.Text = ""

        ' FT_PURGE_RX clears the FTDI receive buffer so stale bytes are not parsed as this reply.
        If (FTDI_USB.FT_Purge(lngHandle, FT_PURGE_RX)) <> FT_OK Then
            MsgBox("USB Purge Failed")
            Exit Sub
        End If

        Dim ls5 As String
        Dim t1 As Double


        ' Whatever input is already waiting is read here. The result is overwritten at the later
        ' read, so only the later reply is parsed.
        ls2 = OBDinput(ls1)


        n = OBDoutput("C8")

        n = OBDoutput("07")

        n = OBDoutput("DF")

        CAN.Get_ack()

        n = OBDoutput("A0")

        n = OBDoutput("00")

        n = OBDoutput("01")

        ' Busy-waits 0.1 on the otiming clock while DoEvents keeps the form responsive, so the
        ' adapter has time to settle before the next acknowledgement is read.
        t1 = otiming.CurrentTime
        Do While (t1 + 0.1 > otiming.CurrentTime)
            Application.DoEvents()
        Loop

        CAN.Get_ack()

        ' The request payload is eight characters long: the first two are non-zero and the rest
        ' are zero padding.
        ls5 = ChrW(1) & ChrW(3) & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(0)

        ' "É" is character &HC9, the same character VIN_CAL_Load sends with Chr(&HC9) before each
        ' of its frames.
        n = OBDoutput("É")

        n = OBDoutput(ls5)

        t1 = otiming.CurrentTime
        Do While t1 + 0.5 > (otiming.CurrentTime)
            Application.DoEvents()
        Loop

        ' The byte count is taken before the read and reduced by one for each leading character
        ' dropped below, so it keeps matching the length of ls2.
        buffersize = OBDinbuffercount(ls1)

        ls2 = OBDinput(ls1)

        CAN.Exit_Pass()

100:
        reci2 = 0
        reci1 = 0

        ' Leading characters are dropped one at a time until the reply starts with character 7. A
        ' reply with none is a timeout.
        If ls2 = "" Then
            textECU.Text = "==== Timeout waiting for Trouble Codes"
            Exit Sub
        End If
        ' Leading characters are dropped one at a time until the reply starts with character 7.
        ' This aligns the 10-byte records that follow.
        If Asc(Mid(ls2, 1, 1)) <> 7 Then
            n = Asc(Mid(ls2, 1, 1))
            ls2 = Mid(ls2, 2)
            buffersize = buffersize - 1
            Application.DoEvents()
            GoTo 100
        End If

        ' databytes is filled from index 1, so the record starting at n occupies databytes(n) to
        ' databytes(n + 9).
        For n = 1 To buffersize

            s1 = Mid(ls2, n, 1)
            databytes(n) = Asc(s1)

        Next n

        '$E8 03 46 4E 59 FF FF 00 00 00
        '$00 00 00 00 00 00 00 00 00 00
        'check for csm fault (7E8)
        For n = 1 To buffersize Step 10

            ' Each record is 10 bytes. A second byte of 232 (&HE8) marks a reply from ID 7E8, kept
            ' in pcm_ar at the same offsets; all others go to tcs_ar, one after another.
            If databytes(n + 1) = 232 Then
                'CSM data
                For indx = 0 To 9
                    ' A 7E8 record keeps its position: the record at n = 11 fills pcm_ar(10) to
                    ' pcm_ar(19). TCS records are packed from index 0 using reci1, which grows by
                    ' 10 per record.
                    recsi = n - 1 + indx
                    pcm_ar(recsi) = databytes(n + indx)
                Next indx

            Else
                'TCS
                For indx = 0 To 9
                    reci2 = reci1 + indx
                    tcs_ar(reci2) = databytes(n + indx)
                Next indx
                reci1 = reci1 + 10

            End If

        Next n

        'codes PCM
        n = pcm_ar(4)
        ' pcm_ar(4) is the code count, and each code is a byte pair starting at index 5. A count
        ' of 2 runs recsi over 5 and 7, which reads the pairs (5,6) and (7,8).
        If pcm_ar(4) > 0 Then
            'record = ASCII hex codes reported
            For recsi = 5 To pcm_ar(4) * 2 + 3 Step 2
                h1 = pcm_ar(recsi)
                h2 = pcm_ar(recsi + 1)
                process_code(h1, h2)


            Next

        Else
            'no codes found
            textECU.Text = textECU.Text & vbCrLf & "No Stored Codes in PCM"

        End If

        If tcs_ar.Length > 1 Then

            ' The TCM list uses the same layout as the PCM list: the count at index 4 and the byte
            ' pairs from index 5.
            If tcs_ar(4) > 0 Then
                'record = ASCII hex codes reported
                For recsi = 5 To tcs_ar(4) * 2 + 3 Step 2
                    h1 = tcs_ar(recsi)
                    h2 = tcs_ar(recsi + 1)
                    process_code(h1, h2)


                Next

            Else
                'no codes found
                textECU.Text = textECU.Text & vbCrLf & "No Stored Codes in TCM"

            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a code string from two bytes and prints it with its findTC description.
    ''' </summary>
    Private Sub process_code(ByVal hi As Integer, ByVal lo As Integer)

        'hi is the MSB with high 2 bits used to figure code type (P, C, U, B)
        'lo is the LSB which is the code #

        Dim hex_type, ls_hi, ls_lo, ls_tc As String

        Dim lvar As Integer

        ' The top two bits of hi choose the prefix: 3 gives "U" and 0-2 give "P". For example, hi
        ' = &HC1 gives 3, hi And &H3F leaves &H01, and with lo = &H23 the result is "U0123".
        lvar = (hi And &HC0) / 64

        If lvar = 3 Then
            hex_type = "U"
        Else
            hex_type = "P"
        End If

        hi = hi And &H3F

        ' The format "X2" pads each byte to two uppercase hex digits, so the code always has four
        ' digits after its letter.
        ls_hi = hi.ToString("X2")
        ls_lo = lo.ToString("X2")

        textECU.Text = textECU.Text & "TC1 -" & hex_type & ls_hi & ls_lo & vbCrLf
        ls_tc = findTC(hex_type & ls_hi & ls_lo)
        textECU.Text = textECU.Text & ls_tc & vbCrLf

    End Sub

    ''' <summary>
    ''' Fills VIN, CAL1 and CAL2 by reference from two CAN requests. It does nothing unless VINCAL
    ''' is set. CAL1 and CAL2 are appended to, not reset, so any text the caller passes in stays at
    ''' the front.
    ''' </summary>
    Private Sub VIN_CAL_Load(ByRef VIN As String, ByRef CAL1 As String, ByRef CAL2 As String)

        Dim tdata(9) As Byte
        Dim databytes(5000) As Byte

        Dim n As Integer
        Dim ls1, h1 As String

        Dim tx1(50) As Byte
        Dim tx2(50) As Byte
        Dim recsi, reci1, buffersize, indx As Integer
        Dim s1 As String
        Dim li_size, ii2 As Integer

        On Error Resume Next

        bQuit = False

        If VINCAL = False Then Exit Sub


        ' Go_Pass is called before the first request, and Exit_Pass after the last reply is
        ' parsed, so both requests run inside one pass-through session.
        CAN.Go_Pass()

        ls1 = ChrW(2) & ChrW(9) & ChrW(2) & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(0)

        Dim lsnth As Integer


        n = OBDoutput(Chr(&HC9))

        n = OBDoutput(ls1)

        Dim t1 As Double
        Dim ls_size As String


        t1 = otiming.CurrentTime
        Do While t1 + 0.5 > (otiming.CurrentTime)
            Application.DoEvents()
        Loop

        buffersize = OBDinbuffercount(Me.textECU.Text)

        ls1 = OBDinput(Me.textECU.Text)

100:
        ' The ls1 <> "" check stops the strip loop once the string is empty. Otherwise leading
        ' characters are dropped until the reply starts with character 7.
        If ls1 <> "" AndAlso Asc(Mid(ls1, 1, 1)) <> 7 Then
            n = Asc(Mid(ls1, 1, 1))
            ls1 = Mid(ls1, 2)
            buffersize = buffersize - 1
            Application.DoEvents()
            GoTo 100
        End If

        For n = 1 To buffersize

            s1 = Mid(ls1, n, 1)
            databytes(n) = Asc(s1)

        Next n

        ' Builds a hex text of each record's 16-bit identifier and eight data bytes in s1. s1 is
        ' reset for every record.
        For n = 1 To buffersize Step 10
            s1 = ""
            ls_size = CType((databytes(n) * 256 + databytes(n + 1)), String)
            h1 = Hex(CInt(ls_size))
            s1 = s1 & h1 & "--"
            For ii2 = 2 To 9
                ls_size = CType((databytes(n + ii2)), String)
                s1 = s1 & Hex(CInt(ls_size)) & " "
            Next ii2

        Next n

        ' The 17 VIN characters come from three consecutive records: offsets 7-9 of the first,
        ' then offsets 3-9 of the second and of the third.
        VIN = Chr(databytes(8)) & Chr(databytes(9)) & Chr(databytes(10)) & Chr(databytes(14)) & Chr(databytes(15)) & Chr(databytes(16)) & Chr(databytes(17)) & Chr(databytes(18)) & Chr(databytes(19)) & Chr(databytes(20)) & Chr(databytes(24)) & Chr(databytes(25)) & Chr(databytes(26)) & Chr(databytes(27)) & Chr(databytes(28)) & Chr(databytes(29)) & Chr(databytes(30))

200:    'Try reading cal 1 6-13-23

        ls1 = ChrW(2) & ChrW(9) & ChrW(4) & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(0)


        n = OBDoutput("É")

        n = OBDoutput(ls1)

        t1 = otiming.CurrentTime
        ' The calibration reply gets a 1.0 wait instead of 0.5. If nothing has arrived by then, a
        ' second 1.0 wait follows before the read.
        Do While t1 + 1.0 > (otiming.CurrentTime)
            Application.DoEvents()
        Loop

        buffersize = OBDinbuffercount(Me.textECU.Text)

        If buffersize = 0 Then
            t1 = otiming.CurrentTime
            Do While t1 + 1.0 > (otiming.CurrentTime)
                Application.DoEvents()
            Loop

        End If

        ls1 = OBDinput(Me.textECU.Text)

        ' Leading characters are dropped one at a time until the reply starts with character 7, as
        ' for the VIN.
300:
        If ls1 <> "" AndAlso Asc(Mid(ls1, 1, 1)) <> 7 Then
            n = Asc(Mid(ls1, 1, 1))
            ls1 = Mid(ls1, 2)
            buffersize = buffersize - 1
            Application.DoEvents()
            GoTo 300
        End If

        For n = 1 To buffersize

            s1 = Mid(ls1, n, 1)
            databytes(n) = Asc(s1)

        Next n

        For n = 1 To buffersize Step 10
            s1 = ""
            ls_size = CType((databytes(n) * 256 + databytes(n + 1)), String)
            h1 = Hex(CInt(ls_size))
            s1 = s1 & h1 & "--"
            For ii2 = 2 To 9
                ls_size = CType((databytes(n + ii2)), String)
                s1 = s1 & Hex(CInt(ls_size)) & " "
            Next ii2

        Next n


        ' The first record's 16-bit identifier, from bytes 1 and 2, is the reference for sorting
        ' the records below.
        lsnth = databytes(1) * 256 + databytes(2)

        recsi = 0
        reci1 = 0
        indx = 1

        'chk for prog id and 0800 addr
        Do While indx < buffersize


            ' Records carrying the reference identifier add their text to CAL1. Other records with
            ' an identifier below 2048 add to CAL2, and the rest are ignored.
            If (databytes(indx) * 256 + databytes(indx + 1)) = lsnth Then
                'add promgroup id
                '7 lines incl prog group id
                li_size = 3
                ' When offset 2 of a record holds 16, its text starts at offset 7 instead of
                ' offset 3. For the record at indx = 1, that means databytes(8) to databytes(10)
                ' rather than databytes(4) to databytes(10).
                If databytes(indx + 2) = 16 Then
                    li_size = 7

                End If

                For ii2 = indx + li_size To indx + 9
                    CAL1 = CAL1 & Chr(databytes(ii2))
                Next ii2

            Else
                If (databytes(indx) * 256 + databytes(indx + 1)) < 2048 Then
                    li_size = 3
                    If databytes(indx + 2) = 16 Then
                        li_size = 7

                    End If

                    For ii2 = indx + li_size To indx + 9
                        CAL2 = CAL2 & Chr(databytes(ii2))
                    Next ii2
                End If

            End If

            ' indx moves one 10-byte record at a time, matching the layout used for the VIN.
            indx = indx + 10
            Application.DoEvents()

        Loop

        CAN.Exit_Pass()


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only sets the bAFRstop flag, which is checked outside this handler.
        bAFRstop = True
    End Sub

    'Datalog
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Logs every checked PID in repeated passes, plotting each value against the otiming clock
        ' and adding it to a DataLog row. The log is saved on exit when SwitchRotary2 reads 0.
        Dim query_pid As Integer

        Dim xtime As Double
        Dim ls2 As String
        Dim value_f As Double
        Dim n As Integer
        Dim npot As Long
        Dim ldl As DataLog
        Dim chnd1, nscan As Integer

        Dim zxy(3) As Byte

        Dim ls1 As String = ""


        ldl = New DataLog

        If Serial = False Then
            ' The FTDI receive buffer is purged only on the USB path. If the purge fails, the
            ' handler returns before any controls are changed.
            If FTDI_USB.FT_Purge(lngHandle, FT_PURGE_RX) <> FT_OK Then
                MsgBox("USB Purge Failed")
                Exit Sub
            End If
        End If

        Plot1.YAxes(0).Span = 10
        Plot1.XAxes(0).Min = 0
        Plot1.YAxes(0).Span = 5

        ListBox2.Items.Clear()
        ListBox1.Items.Clear()
        Button2.Visible = False
        btnStop.Visible = True

        btnStop.Enabled = True
        Me.CheckedPIDBox1.Enabled = False


        chnd1 = CheckedPIDBox1.Items.Count

        Plot1.Channels.Clear()
        Dim log_title As String
        log_title = ""
        bRun = False

        For n = 0 To CheckedPIDBox1.CheckedItems.Count - 1

            ListBox1.Items.Add(CheckedPIDBox1.CheckedItems(n))

            ' One plot channel is added per checked item, in checked order. nscan later uses the
            ' same order, so each value goes to its own trace.
            Plot1.Channels.Add(New Solvonex.Classes.PlotChannelTrace)

            Plot1.YAxes(0).Span = 10
            Plot1.XAxes(0).Min = 0
            Plot1.YAxes(0).Span = 5

            ls2 = CType(CheckedPIDBox1.CheckedItems(n), String)
            log_title = log_title & ls2 & ","

            ' The channel title is the item text minus its last three characters, while the log
            ' header keeps the full text.
            Plot1.Channels(n).TitleText = ls2.Substring(0, ls2.Length - 3)


        Next

        ldl.Title = log_title & "Time"
        ' After the loop, n equals the number of checked items, so Cols counts one more column for
        ' time. For example, 3 checked items give n = 3 and Cols = 4.
        ldl.Cols = n + 1

        otiming.Start()
        Dim xx As Integer


        ' Passes repeat while bRun stays False. DoEvents at the end of each pass lets other
        ' handlers run and change that flag.
        Do While bRun = False
            nscan = 0
            If CheckedPIDBox1.CheckedItems.Count <> 0 Then


                For n = 0 To CheckedPIDBox1.Items.Count - 1

                    If CheckedPIDBox1.GetItemChecked(n) Then

                        xtime = otiming.CurrentTime

                        ' PID_ARRAY is indexed by the item's position in the full list, not by its
                        ' position among the checked items. An entry of -1 shows a message and
                        ' jumps straight to the exit steps.
                        query_pid = PID_ARRAY(n)


                        If query_pid = -1 Then
                            MsgBox("No Data Selected")
                            GoTo Ending
                        End If


                        ' get_PID leaves its result in OA1 and OA2. OA1 is the value that is
                        ' plotted and logged.
                        get_PID(query_pid)
                        value_f = CType(OA1, Double)

                        npot = Plot1.Channels(nscan).AddXY(xtime, value_f)

                        ListBox3.Items.Add(OA1 & " " & OA2)

                        ldl.AddData(OA1)

                        nscan = nscan + 1


                    End If

                Next n

                ' Each pass ends its DataLog row with the time of the last PID read.
                ldl.AddData(xtime.ToString)

                ListBox2.Items.Clear()


                ' ListBox3 collects this pass's readings, and its first entries are copied to
                ' ListBox2. That way ListBox2 always shows only the latest pass.
                For xx = 0 To CheckedPIDBox1.CheckedItems.Count - 1
                    ListBox2.Items.Add(ListBox3.Items.Item(xx))
                Next xx

                ListBox3.Items.Clear()


                If bQuit Then n = 0

            End If

            Application.DoEvents()

        Loop

Ending:

        Button2.Visible = True

        CheckedPIDBox1.Enabled = True


        Dim fn As String
        Dim v As Integer

        ' The log is saved only when the switch reads 0. The name is taken from an input box with
        ' no further check.
        v = SwitchRotary2.Value.AsInteger

        If v = 0 Then
            fn = InputBox("Enter Name of Log file:")

            ldl.FileName = fn
            ldl.SaveLog()
        End If

        ldl = Nothing

    End Sub

End Class
