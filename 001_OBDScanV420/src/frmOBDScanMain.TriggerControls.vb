' Declares the form's trigger-related text boxes, group box, button and label as public fields of
' the form class.
Imports System.Math
Partial Public Class frmOBDScanMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls' events through Handles clauses.
    ''' </summary>
    Public WithEvents txtTRIG2 As System.Windows.Forms.TextBox
    Public WithEvents txtTRIG1 As System.Windows.Forms.TextBox
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Triggering As System.Windows.Forms.GroupBox
    Public WithEvents txtTRIG As System.Windows.Forms.TextBox
    Public WithEvents cmdTRIG As System.Windows.Forms.Button
    Public WithEvents lblTRIG As System.Windows.Forms.Label
End Class
