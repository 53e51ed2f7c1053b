Imports System.ComponentModel
Imports System.IO.Ports

' The tests share the program's module state, its form and the stand-in's link: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests begin behind the licence check: the design-time licence context is set once, before any
''' control is made.
''' </summary>
Friend Module DesignTime
    Private entered As Boolean

    Public Sub Enter()
        If entered Then Return
        LicenseManager.CurrentContext = New System.ComponentModel.Design.DesigntimeLicenseContext()
        entered = True
    End Sub
End Module

''' <summary>
''' The scan tool and vehicle of stubs/ (OBDTOOL, set by stubs/with-stubs.sh) with its COM3 link in a
''' fresh folder, which becomes the current directory as the program's own folder is when it starts.
''' FTD2XX_PORT points the FTD2XX stand-in at the same link.
''' </summary>
Friend Class ToolRig
    Implements IDisposable

    Public ReadOnly Dir As String
    Private ReadOnly tool As Process

    Public Sub New(Optional ByVal args As String = "")
        Dir = Path.Combine(Path.GetTempPath(), "obdscan-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "troublecode.tcf"), Path.Combine(Dir, "troublecode.tcf"))
        Dim psi As New ProcessStartInfo(Environment.GetEnvironmentVariable("OBDTOOL"), "-d """ & Dir & """ -n COM3 -p -e " & args)
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        tool = Process.Start(psi)
        tool.StandardOutput.ReadLine()
        Environment.CurrentDirectory = Dir
        Environment.SetEnvironmentVariable("FTD2XX_PORT", Path.Combine(Dir, "COM3"))
    End Sub

    ''' <summary>
    ''' Opens COMX on the link as the COM buttons do: COMbaud, 8N1.
    ''' </summary>
    Public Sub OpenSerial()
        portName = "COM3"
        COMX = New SerialPort(portName, COMbaud, Parity.None, 8, StopBits.One)
        COMX.Open()
        Serial = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not COMX Is Nothing Then COMX.Close()
        COMX = Nothing
        If lngHandle <> 0 Then FT_Close(lngHandle)
        lngHandle = 0
        tool.StandardInput.Close()
        tool.WaitForExit(5000)
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Dir, True)
    End Sub
End Class

''' <summary>
''' The main form shown as the program shows it (its Load runs start-up), against the stand-in of a
''' ToolRig. Dialogs that open meanwhile (MsgBox, InputBox) are answered from Answers, and their
''' prompts are kept in Prompts.
''' </summary>
Friend Class FormRig
    Implements IDisposable

    Public ReadOnly Tool As ToolRig
    Public ReadOnly Form As frmOBDScanMain
    Public ReadOnly Answers As New Queue(Of String)
    Public ReadOnly Prompts As New List(Of String)
    Private WithEvents dialogs As New Timer With {.Interval = 50}
    Private WithEvents later As New Timer
    Private laterButton As Button

    Public Sub New(Optional ByVal toolArgs As String = "")
        DesignTime.Enter()
        Tool = New ToolRig(toolArgs)
        dialogs.Start()
        Form = New frmOBDScanMain()
        Form.Show()
    End Sub

    Private Sub dialogs_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles dialogs.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f Is Form OrElse Not f.Modal Then Continue For
            Dim text As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim box As TextBox = f.Controls.OfType(Of TextBox)().FirstOrDefault()
            If text Is Nothing Then
                Prompts.Add(String.Join(" ", f.Controls.OfType(Of Label)().Select(Function(l) l.Text)))
            Else
                Prompts.Add(CStr(text.GetValue(f)))
            End If
            If Not box Is Nothing Then box.Text = If(Answers.Count > 0, Answers.Dequeue(), "")
            f.AcceptButton.PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Connects as the user does: the COM3 button (the stand-in's link) or the USB button.
    ''' </summary>
    Public Sub Connect(Optional ByVal usb As Boolean = False)
        If usb Then
            Form.Button3.PerformClick()
        Else
            Form.Button5.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Presses a button after some seconds, while the loop that another click started runs.
    ''' </summary>
    Public Sub ClickLater(ByVal button As Button, ByVal seconds As Double)
        laterButton = button
        later.Interval = CInt(seconds * 1000)
        later.Start()
    End Sub

    Private Sub later_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles later.Tick
        later.Stop()
        laterButton.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogs.Stop()
        later.Stop()
        Form.Close()
        Form.Dispose()
        dialogs.Dispose()
        later.Dispose()
        Tool.Dispose()
    End Sub
End Class
