' Defines the main window as a Windows Forms form. It holds the control fields that the form's
' event code works through, a constructor, a Dispose override, and two public fields for shared
' state. Construction runs the base Form constructor and then InitializeComponent. Dispose
' releases the components container before handing off to the base class. PIDarray and bRun are
' public, so any code holding a reference to the form can read or change them, and nothing here
' guards that access. Option Explicit On requires every variable in this file to be declared, so a
' misspelled name fails to compile instead of silently creating a new implicit variable.
Option Explicit On
Imports Solvonex.Instrumentation
Partial Public Class frmOBDScanMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        ' The base Form must be fully constructed before InitializeComponent sets any properties
        ' on it, so this call has to stay first.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call. When it is False the call comes from
        ' finalization, where other managed objects such as the container may already be finalized
        ' and must not be touched.
        If disposing Then
            ' components stays Nothing if nothing was ever placed in the container, so this check
            ' avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whatever the flag's value, so Form still releases its own handle and
        ' child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls with Handles clauses. Reassigning
    ''' one of these fields moves its Handles-bound handlers to the newly assigned object.
    ''' </summary>
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The Public fields, unlike the Friend ones, can be reached from outside the assembly, so
    ''' renaming or removing them can break callers beyond this project.
    ''' </summary>
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Mode4 As System.Windows.Forms.Button
    Public WithEvents Mode2 As System.Windows.Forms.Button
    Public WithEvents Mode3 As System.Windows.Forms.Button
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Mode1 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents textECU As System.Windows.Forms.RichTextBox
    Friend WithEvents tabStart As System.Windows.Forms.TabControl
    ''' <summary>
    ''' A MainMenu appears on a form only once it is assigned to the form's Menu property, not by
    ''' being added to Controls.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents List2 As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Plot1 and the gauge, switch, label and seven-segment fields typed from
    ''' Solvonex.Instrumentation come from the imported instrumentation library rather than from
    ''' Windows Forms. Changing their types means working against that library's API.
    ''' </summary>
    Friend WithEvents Plot1 As Solvonex.Instrumentation.Plotting.Plot
    Friend WithEvents CheckedPIDBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents GaugeAngular1 As Solvonex.Instrumentation.Standard.GaugeAngular
    Friend WithEvents SevenSegmentAnalog1 As Solvonex.Instrumentation.Standard.SevenSegmentAnalog
    Friend WithEvents Label2 As Solvonex.Instrumentation.Standard.Label
    Friend WithEvents SevenSegmentAnalog2 As Solvonex.Instrumentation.Standard.SevenSegmentAnalog
    Friend WithEvents SevenSegmentAnalog3 As Solvonex.Instrumentation.Standard.SevenSegmentAnalog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents SwitchRotary1 As Solvonex.Instrumentation.Standard.SwitchRotary
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents SwitchRotary2 As Solvonex.Instrumentation.Standard.SwitchRotary
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents SwitchToggle1 As Solvonex.Instrumentation.Standard.SwitchToggle
    Friend WithEvents SwitchToggle2 As Solvonex.Instrumentation.Standard.SwitchToggle
    Friend WithEvents Label14 As Solvonex.Instrumentation.Standard.Label
    Friend WithEvents Label15 As Solvonex.Instrumentation.Standard.Label
    Friend WithEvents Label16 As Solvonex.Instrumentation.Standard.Label
    Friend WithEvents Label17 As Solvonex.Instrumentation.Standard.Label
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents SwitchRotary3 As Solvonex.Instrumentation.Standard.SwitchRotary
    Friend WithEvents SwitchRotary4 As Solvonex.Instrumentation.Standard.SwitchRotary
    Friend WithEvents Button16 As System.Windows.Forms.Button
    ''' <summary>
    ''' The six ComboBoxes ddb1 to ddb6 and the six TextBoxes dPID1 to dPID6 share numbering, but
    ''' nothing shown ties each pair together; check the event code before assuming that ddb3 drives
    ''' dPID3.
    ''' </summary>
    Friend WithEvents ddb1 As System.Windows.Forms.ComboBox
    Friend WithEvents ddb2 As System.Windows.Forms.ComboBox
    Friend WithEvents ddb3 As System.Windows.Forms.ComboBox
    Friend WithEvents ddb4 As System.Windows.Forms.ComboBox
    Friend WithEvents ddb5 As System.Windows.Forms.ComboBox
    Friend WithEvents ddb6 As System.Windows.Forms.ComboBox
    Friend WithEvents SwitchRotary5 As Solvonex.Instrumentation.Standard.SwitchRotary
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents dPID1 As System.Windows.Forms.TextBox
    Friend WithEvents dPID3 As System.Windows.Forms.TextBox
    Friend WithEvents dPID4 As System.Windows.Forms.TextBox
    Friend WithEvents dPID5 As System.Windows.Forms.TextBox
    Friend WithEvents dPID6 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents dPID2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo3 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
#End Region

    ''' <summary>
    ''' In Visual Basic the 400 is the upper index, not the length. The array therefore has 401
    ''' Integer slots, numbered 0 through 400, each starting at 0, and an index of 401 or above
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Public PIDarray(400) As Integer
    ''' <summary>
    ''' Starts as False, the Boolean default. Being Public, it can be set or cleared by anything
    ''' holding the form, so every reader must tolerate it changing between checks.
    ''' </summary>
    Public bRun As Boolean

End Class
