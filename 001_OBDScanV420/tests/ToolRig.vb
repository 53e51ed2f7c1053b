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
