' Sets up the two trigger thresholds (time, speed or RPM) and holds a few other menu and button
' handlers and a tick-count stopwatch class. Picking an entry in Combo1 or Combo2 shows the shared
' prompt controls and calls one of the get_*_val functions. That function spins on DoEvents until
' cmdTRIG sets bTRIG, then checks the typed value against its range. The result is stored in
' intTRIGval1 or intTRIGval2 and echoed into txtTRIG1 or txtTRIG2. Only one prompt can run at a
' time because the combos stay disabled while it waits.
Imports Microsoft.VisualBasic.DateAndTime
Imports System.IO.Ports
Imports System.Timers

Partial Public Class frmOBDScanMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Blocks inside the calling event handler until a value in range is confirmed, while the form
    ''' stays live. It accepts 0 through 60, fractions included, and CInt then rounds to nearest
    ''' with ties to even, so 12.6 gives 13 and 12.5 gives 12.
    ''' </summary>
    Function get_time_val() As Integer
        bTRIG = False
        On Error GoTo L0
        txtTRIG.Text = ""
        lblTRIG.Text = "Enter Minutes (1-60)"
L0:
        On Error GoTo -1 ' the handled error ends here, so a further wrong entry comes back to L0 too
        Dim value As Single
        Do
            txtTRIG.Focus()
            ' Cleared on every pass so an earlier click of cmdTRIG cannot end this wait.
            bTRIG = False
            Do Until bTRIG
                System.Windows.Forms.Application.DoEvents()
            Loop
            ' Text that does not convert, such as an empty box, raises an error here and jumps
            ' back to L0. The wait starts again with no message and the text left as typed.
            value = CSng(txtTRIG.Text)
            If value < 0 Then
                MsgBox(" Value must be 1-60")
                ' Overwriting the box with "00" shows the rejection, and the loop then waits for
                ' another confirm.
                txtTRIG.Text = "00"
            ElseIf value > 60 Then
                MsgBox(" Value must be 1-60")
                txtTRIG.Text = "00"
            Else
                Exit Do
            End If
        Loop
        get_time_val = CInt(value)
    End Function

    ''' <summary>
    ''' Same prompt-and-wait flow as get_time_val, with an upper bound of 120.
    ''' </summary>
    Function get_speed_val() As Integer
        bTRIG = False
        On Error GoTo L0
        txtTRIG.Text = ""
        lblTRIG.Text = "Enter Speed (1-120)"
L0:
        On Error GoTo -1
        Dim value As Single
        Do
            txtTRIG.Focus()
            bTRIG = False
            Do Until bTRIG
                System.Windows.Forms.Application.DoEvents()
            Loop
            value = CSng(txtTRIG.Text)
            If value < 0 Then
                MsgBox(" Value must be 1-120")
                txtTRIG.Text = "00"
            ElseIf value > 120 Then
                MsgBox(" Value must be 1-120")
                txtTRIG.Text = "00"
            Else
                Exit Do
            End If
        Loop
        get_speed_val = CInt(value)
    End Function

    ''' <summary>
    ''' Same flow again, with an upper bound of 12000.
    ''' </summary>
    Function get_rpm_val() As Integer
        bTRIG = False
        On Error GoTo L0
        txtTRIG.Text = ""
        lblTRIG.Text = "Enter RPM (1-12,000)"
L0:
        On Error GoTo -1
        Dim value As Single
        Do
            txtTRIG.Focus()
            bTRIG = False
            Do Until bTRIG
                System.Windows.Forms.Application.DoEvents()
            Loop
            value = CSng(txtTRIG.Text)
            If value < 0 Then
                MsgBox(" Value must be 1-12000")
                txtTRIG.Text = "00"
            ElseIf value > 12000 Then
                MsgBox(" Value must be 1-12000")
                txtTRIG.Text = "00"
            Else
                Exit Do
            End If
        Loop
        get_rpm_val = CInt(value)
    End Function
    ''' <summary>
    ''' Syncs with the device and reads what is pending, then sends the "800204" request. It polls
    ''' until more than two bytes are buffered or bQuit is set. Mode1_scan runs in both cases, and
    ''' the reply kept in outstr is not used afterwards.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Dim outstr As String
        Dim instring As String = ""
        Dim sync_string As String = ""
        bQuit = False
        textECU.Text = vbCrLf
        wait_sync(sync_string)
        instring = instring + OBDinput(sync_string)

        OBDoutput("800204")
        outstr = ""
        Do Until bQuit
            If OBDinbuffercount(sync_string) > 2 Then
                outstr = OBDinput(sync_string)
                Exit Do
            End If
            System.Windows.Forms.Application.DoEvents()
        Loop
        Mode1_scan()
    End Sub

    ''' <summary>
    ''' Each SelectedIndex change to -1 can fire that combo's handler, which sets the combo colour
    ''' or trigger text. The colour and text resets are written after each change so they overwrite
    ''' whatever the handler wrote.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Me.Combo1.SelectedIndex = -1
        Me.Combo1.BackColor = Color.White
        Me.Combo2.SelectedIndex = -1
        Me.Combo2.BackColor = Color.White
        Me.Combo3.SelectedIndex = -1
        Me.Combo3.BackColor = Color.White
        Me.txtTRIG1.Text = ""
        Me.txtTRIG2.Text = ""
    End Sub

    Private Sub Combo3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo3.SelectedIndexChanged
        Me.Combo3.BackColor = Color.Lime
    End Sub

    Private Sub Combo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.SelectedIndexChanged
        lblTRIG.Visible = True
        txtTRIG.Visible = True
        txtTRIG.Focus()
        cmdTRIG.Visible = True
        ' Disabling the combos and txtTRIG1 stops a second selection from starting a nested prompt
        ' while get_*_val waits inside this handler.
        Combo1.Enabled = False
        Combo2.Enabled = False
        Combo3.Enabled = False
        txtTRIG1.Enabled = False

        Select Case Combo1.SelectedIndex
            Case 0
                intTRIGval1 = get_time_val()
                Combo1.BackColor = Color.Lime
            Case 1
                intTRIGval1 = get_speed_val()
                Combo1.BackColor = Color.Lime
            Case 2
                intTRIGval1 = get_rpm_val()
                Combo1.BackColor = Color.Lime
            ' For index -1, from a reset, no prompt runs and intTRIGval1 keeps its previous value.
            Case Else
        End Select
        ' Str puts a leading space before positive numbers, so 15 shows as " 15".
        txtTRIG1.Text = Str(intTRIGval1)

        txtTRIG1.Enabled = True
        Combo2.Enabled = True
        Combo3.Enabled = True
        Combo1.Enabled = True
        lblTRIG.Visible = False
        txtTRIG.Visible = False
        cmdTRIG.Visible = False
    End Sub

    ''' <summary>
    ''' Mirrors Combo1's handler for the second trigger, but leaves txtTRIG2 enabled during the
    ''' prompt.
    ''' </summary>
    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged
        lblTRIG.Visible = True
        txtTRIG.Visible = True
        txtTRIG.Focus()
        cmdTRIG.Visible = True
        Combo1.Enabled = False
        Combo2.Enabled = False
        Combo3.Enabled = False

        Select Case Combo2.SelectedIndex
            Case 0
                intTRIGval2 = get_time_val()
                Me.Combo2.BackColor = Color.Lime
            Case 1
                intTRIGval2 = get_speed_val()
                Me.Combo2.BackColor = Color.Lime
            Case 2
                intTRIGval2 = get_rpm_val()
                Me.Combo2.BackColor = Color.Lime
            Case Else
        End Select
        txtTRIG2.Text = Str(intTRIGval2)
        Combo1.Enabled = True
        Combo2.Enabled = True
        Combo3.Enabled = True
        lblTRIG.Visible = False
        txtTRIG.Visible = False
        cmdTRIG.Visible = False
    End Sub

    ''' <summary>
    ''' Releases whichever get_*_val loop is waiting.
    ''' </summary>
    Private Sub cmdTRIG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTRIG.Click
        bTRIG = True
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        VINCAL = True

    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        VINCAL = False

    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        MsgBox(" CAN6X requires F/W 2.0 or higher, AFR works on vehicles with a factory Wide Band O2 sensor")
    End Sub

End Class


''' <summary>
''' GetTickCount returns milliseconds since system start, so all of these values are counted in
''' milliseconds before being divided into seconds.
''' </summary>
Class Timing

    Private mStartTime As Integer
    Private mFinishTime As Integer
    Private mElapsedTime As Integer
    Private Declare Function GetTickCount Lib "kernel32" () As Integer


    ''' <summary>
    ''' Resetting the finish and elapsed values means ElapsedTime reads 0 until Finish is called.
    ''' </summary>
    Public Sub Start()
        mStartTime = GetTickCount()
        mFinishTime = 0
        mElapsedTime = 0

    End Sub

    Public Sub Finish()
        ' Get the finish time and save it.
        mFinishTime = GetTickCount()
        ' Calculate the elapsed time and store it in a variable.
        mElapsedTime = mFinishTime - mStartTime

    End Sub

    Public ReadOnly Property ElapsedTime() As Double
        Get
            ' For example, a start of 1000 and a finish of 3500 give 2500 ms, which returns 2.5
            ' seconds.
            Return mElapsedTime / 1000
        End Get
    End Property

    ''' <summary>
    ''' Reads the running time since Start without needing Finish, which suits live display while
    ''' the stopwatch is still running.
    ''' </summary>
    Public ReadOnly Property CurrentTime() As Double
        Get
            Dim iCurTime As Integer

            iCurTime = GetTickCount() - mStartTime
            Return iCurTime / 1000
        End Get
    End Property

End Class
