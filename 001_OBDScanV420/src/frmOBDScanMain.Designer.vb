Partial Public Class frmOBDScanMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ColorSection1 As Solvonex.Classes.ColorSection = New Solvonex.Classes.ColorSection()
        Dim ColorSection2 As Solvonex.Classes.ColorSection = New Solvonex.Classes.ColorSection()
        Dim ColorSection5 As Solvonex.Classes.ColorSection = New Solvonex.Classes.ColorSection()
        Dim ColorSection6 As Solvonex.Classes.ColorSection = New Solvonex.Classes.ColorSection()
        Dim ColorSection7 As Solvonex.Classes.ColorSection = New Solvonex.Classes.ColorSection()
        Dim PlotChannelTrace1 As Solvonex.Classes.PlotChannelTrace = New Solvonex.Classes.PlotChannelTrace()
        Dim PlotDataCursorXY1 As Solvonex.Classes.PlotDataCursorXY = New Solvonex.Classes.PlotDataCursorXY()
        Dim PlotDataView1 As Solvonex.Classes.PlotDataView = New Solvonex.Classes.PlotDataView()
        Dim PlotLabelBasic1 As Solvonex.Classes.PlotLabelBasic = New Solvonex.Classes.PlotLabelBasic()
        Dim PlotLegendBasic1 As Solvonex.Classes.PlotLegendBasic = New Solvonex.Classes.PlotLegendBasic()
        Dim PlotXAxis1 As Solvonex.Classes.PlotXAxis = New Solvonex.Classes.PlotXAxis()
        Dim PlotYAxis1 As Solvonex.Classes.PlotYAxis = New Solvonex.Classes.PlotYAxis()
        Dim PointerGaugeAngular1 As Solvonex.Classes.PointerGaugeAngular = New Solvonex.Classes.PointerGaugeAngular()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOBDScanMain))
        Dim ScaleDiscreetItem15 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem16 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem17 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem18 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem19 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem20 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem21 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem22 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem7 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem8 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem9 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem10 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem11 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem12 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem13 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem14 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Dim ScaleDiscreetItem1 As Solvonex.Classes.ScaleDiscreetItem = New Solvonex.Classes.ScaleDiscreetItem()
        Me.tabStart = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Plot1 = New Solvonex.Instrumentation.Plotting.Plot()
        Me.SwitchRotary2 = New Solvonex.Instrumentation.Standard.SwitchRotary()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.CheckedPIDBox1 = New System.Windows.Forms.CheckedListBox()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label17 = New Solvonex.Instrumentation.Standard.Label()
        Me.Label16 = New Solvonex.Instrumentation.Standard.Label()
        Me.Label15 = New Solvonex.Instrumentation.Standard.Label()
        Me.Label14 = New Solvonex.Instrumentation.Standard.Label()
        Me.SwitchToggle2 = New Solvonex.Instrumentation.Standard.SwitchToggle()
        Me.SwitchToggle1 = New Solvonex.Instrumentation.Standard.SwitchToggle()
        Me.SwitchRotary1 = New Solvonex.Instrumentation.Standard.SwitchRotary()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SevenSegmentAnalog3 = New Solvonex.Instrumentation.Standard.SevenSegmentAnalog()
        Me.SevenSegmentAnalog2 = New Solvonex.Instrumentation.Standard.SevenSegmentAnalog()
        Me.Label2 = New Solvonex.Instrumentation.Standard.Label()
        Me.SevenSegmentAnalog1 = New Solvonex.Instrumentation.Standard.SevenSegmentAnalog()
        Me.GaugeAngular1 = New Solvonex.Instrumentation.Standard.GaugeAngular()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.List2 = New System.Windows.Forms.ListBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.textECU = New System.Windows.Forms.RichTextBox()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Mode4 = New System.Windows.Forms.Button()
        Me.Mode2 = New System.Windows.Forms.Button()
        Me.Mode3 = New System.Windows.Forms.Button()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Mode1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.dPID6 = New System.Windows.Forms.TextBox()
        Me.dPID5 = New System.Windows.Forms.TextBox()
        Me.dPID4 = New System.Windows.Forms.TextBox()
        Me.dPID3 = New System.Windows.Forms.TextBox()
        Me.dPID2 = New System.Windows.Forms.TextBox()
        Me.dPID1 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtTRIG = New System.Windows.Forms.TextBox()
        Me.cmdTRIG = New System.Windows.Forms.Button()
        Me.lblTRIG = New System.Windows.Forms.Label()
        Me.SwitchRotary5 = New Solvonex.Instrumentation.Standard.SwitchRotary()
        Me.ddb6 = New System.Windows.Forms.ComboBox()
        Me.ddb5 = New System.Windows.Forms.ComboBox()
        Me.ddb4 = New System.Windows.Forms.ComboBox()
        Me.ddb3 = New System.Windows.Forms.ComboBox()
        Me.ddb2 = New System.Windows.Forms.ComboBox()
        Me.ddb1 = New System.Windows.Forms.ComboBox()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.txtTRIG2 = New System.Windows.Forms.TextBox()
        Me.txtTRIG1 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Triggering = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.SwitchRotary4 = New Solvonex.Instrumentation.Standard.SwitchRotary()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.SwitchRotary3 = New Solvonex.Instrumentation.Standard.SwitchRotary()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.tabStart.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabStart
        '
        Me.tabStart.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.tabStart.Controls.Add(Me.TabPage4)
        Me.tabStart.Controls.Add(Me.TabPage2)
        Me.tabStart.Controls.Add(Me.TabPage3)
        Me.tabStart.Controls.Add(Me.TabPage1)
        Me.tabStart.Controls.Add(Me.TabPage5)
        Me.tabStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabStart.Location = New System.Drawing.Point(0, 0)
        Me.tabStart.Multiline = True
        Me.tabStart.Name = "tabStart"
        Me.tabStart.SelectedIndex = 0
        Me.tabStart.Size = New System.Drawing.Size(776, 568)
        Me.tabStart.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.SteelBlue
        Me.TabPage4.Controls.Add(Me.Label20)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.Button13)
        Me.TabPage4.Controls.Add(Me.Button12)
        Me.TabPage4.Controls.Add(Me.Button11)
        Me.TabPage4.Controls.Add(Me.Button10)
        Me.TabPage4.Controls.Add(Me.Button9)
        Me.TabPage4.Controls.Add(Me.Button8)
        Me.TabPage4.Controls.Add(Me.Button7)
        Me.TabPage4.Controls.Add(Me.Button6)
        Me.TabPage4.Controls.Add(Me.Button5)
        Me.TabPage4.Controls.Add(Me.Button4)
        Me.TabPage4.Controls.Add(Me.Button3)
        Me.TabPage4.Controls.Add(Me.GroupBox3)
        Me.TabPage4.Font = New System.Drawing.Font("Courier New", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage4.Location = New System.Drawing.Point(4, 32)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(768, 532)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Communication"
        '
        'Label20
        '
        Me.Label20.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label20.Location = New System.Drawing.Point(192, 504)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(344, 23)
        Me.Label20.TabIndex = 13
        Me.Label20.Text = "OBDScan Version 4.20"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label5.Location = New System.Drawing.Point(168, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(384, 24)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Select USB or a COM Port"
        '
        'Button13
        '
        Me.Button13.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button13.Enabled = False
        Me.Button13.Location = New System.Drawing.Point(360, 368)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(152, 48)
        Me.Button13.TabIndex = 10
        Me.Button13.Text = "COM10"
        Me.Button13.UseVisualStyleBackColor = False
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button12.Location = New System.Drawing.Point(360, 320)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(152, 48)
        Me.Button12.TabIndex = 9
        Me.Button12.Text = "COM8"
        Me.Button12.UseVisualStyleBackColor = False
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button11.Location = New System.Drawing.Point(360, 272)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(152, 48)
        Me.Button11.TabIndex = 8
        Me.Button11.Text = "COM6"
        Me.Button11.UseVisualStyleBackColor = False
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button10.Location = New System.Drawing.Point(360, 224)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(152, 48)
        Me.Button10.TabIndex = 7
        Me.Button10.Text = "COM4"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button9.Location = New System.Drawing.Point(360, 176)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(152, 48)
        Me.Button9.TabIndex = 6
        Me.Button9.Text = "COM2"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button8.Location = New System.Drawing.Point(208, 368)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(152, 48)
        Me.Button8.TabIndex = 5
        Me.Button8.Text = "COM9"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button7.Location = New System.Drawing.Point(208, 320)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(152, 48)
        Me.Button7.TabIndex = 4
        Me.Button7.Text = "COM7"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button6.Location = New System.Drawing.Point(208, 272)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(152, 48)
        Me.Button6.TabIndex = 3
        Me.Button6.Text = "COM5"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button5.Location = New System.Drawing.Point(208, 224)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(152, 48)
        Me.Button5.TabIndex = 2
        Me.Button5.Text = "COM3"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Button4.Location = New System.Drawing.Point(208, 176)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(152, 48)
        Me.Button4.TabIndex = 1
        Me.Button4.Text = "COM1"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.Button3.Location = New System.Drawing.Point(280, 96)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(152, 48)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "USB"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.LightSkyBlue
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.TextBox2)
        Me.GroupBox3.Controls.Add(Me.TextBox3)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox3.Location = New System.Drawing.Point(112, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(456, 408)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Scan Tool Communication"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 200)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(72, 23)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "BAUD"
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Courier New", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(8, 160)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(80, 29)
        Me.TextBox2.TabIndex = 0
        Me.TextBox2.Text = "TextBox2"
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.Crimson
        Me.TextBox3.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.ForeColor = System.Drawing.Color.Azure
        Me.TextBox3.Location = New System.Drawing.Point(328, 80)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(104, 56)
        Me.TextBox3.TabIndex = 1
        Me.TextBox3.Text = "Connecting Wait"
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox3.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.SteelBlue
        Me.TabPage2.Controls.Add(Me.Plot1)
        Me.TabPage2.Controls.Add(Me.SwitchRotary2)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.Button2)
        Me.TabPage2.Controls.Add(Me.ListBox2)
        Me.TabPage2.Controls.Add(Me.ListBox1)
        Me.TabPage2.Controls.Add(Me.CheckedPIDBox1)
        Me.TabPage2.Controls.Add(Me.ListBox3)
        Me.TabPage2.Controls.Add(Me.btnStop)
        Me.TabPage2.Location = New System.Drawing.Point(4, 32)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(768, 532)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Graph/Log"
        '
        'Plot1
        '
        Me.Plot1.LoadingBegin()
        PlotChannelTrace1.Color = System.Drawing.Color.Red
        PlotChannelTrace1.Name = "Channel 1"
        PlotChannelTrace1.TitleText = "Channel 1"
        Me.Plot1.Channels.Add(PlotChannelTrace1)
        PlotDataCursorXY1.Hint.Fill.Pen.Color = System.Drawing.SystemColors.InfoText
        PlotDataCursorXY1.Name = "Data-Cursor 1"
        PlotDataCursorXY1.TitleText = "Data-Cursor 1"
        Me.Plot1.DataCursors.Add(PlotDataCursorXY1)
        PlotDataView1.DockOrder = 0
        PlotDataView1.Name = "Data-View 1"
        PlotDataView1.TitleText = "Data-View 1"
        Me.Plot1.DataViews.Add(PlotDataView1)
        PlotLabelBasic1.DockOrder = 0
        PlotLabelBasic1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        PlotLabelBasic1.Name = "Label 1"
        PlotLabelBasic1.Text = "OBDScan/CANScan Graphic Output"
        PlotLabelBasic1.TitleText = "Label 1"
        Me.Plot1.Labels.Add(PlotLabelBasic1)
        PlotLegendBasic1.DockOrder = 0
        PlotLegendBasic1.Name = "Legend 1"
        PlotLegendBasic1.TitleText = "Legend 1"
        Me.Plot1.Legends.Add(PlotLegendBasic1)
        Me.Plot1.Location = New System.Drawing.Point(16, 168)
        Me.Plot1.Name = "Plot1"
        Me.Plot1.Size = New System.Drawing.Size(736, 360)
        Me.Plot1.TabIndex = 0
        PlotXAxis1.Color = System.Drawing.Color.White
        PlotXAxis1.DockOrder = 0
        PlotXAxis1.Layer = 40
        PlotXAxis1.Name = "X-Axis 1"
        PlotXAxis1.ScaleRange.Span = 10.0R
        PlotXAxis1.Title.Text = "X-Axis 1"
        Me.Plot1.XAxes.Add(PlotXAxis1)
        PlotYAxis1.Color = System.Drawing.Color.White
        PlotYAxis1.DockOrder = 0
        PlotYAxis1.Layer = 10
        PlotYAxis1.Name = "Y-Axis 1"
        PlotYAxis1.Title.Text = "Y-Axis 1"
        Me.Plot1.YAxes.Add(PlotYAxis1)
        Me.Plot1.LoadingEnd()
        '
        'SwitchRotary2
        '
        Me.SwitchRotary2.LoadingBegin()
        Me.SwitchRotary2.BackColor = System.Drawing.Color.DodgerBlue
        Me.SwitchRotary2.ForeColor = System.Drawing.Color.Yellow
        ScaleDiscreetItem15.Text = "ON"
        ScaleDiscreetItem16.Text = "OFF"
        Me.SwitchRotary2.Items.Add(ScaleDiscreetItem15)
        Me.SwitchRotary2.Items.Add(ScaleDiscreetItem16)
        Me.SwitchRotary2.Location = New System.Drawing.Point(24, 72)
        Me.SwitchRotary2.Name = "SwitchRotary2"
        Me.SwitchRotary2.Size = New System.Drawing.Size(105, 99)
        Me.SwitchRotary2.TabIndex = 15
        Me.SwitchRotary2.Value.AsInteger = 1
        Me.SwitchRotary2.LoadingEnd()
        '
        'GroupBox5
        '
        Me.GroupBox5.ForeColor = System.Drawing.Color.Azure
        Me.GroupBox5.Location = New System.Drawing.Point(16, 48)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(120, 128)
        Me.GroupBox5.TabIndex = 16
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Data Log"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Blue
        Me.Button2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Button2.Location = New System.Drawing.Point(24, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 40)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "START"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'ListBox2
        '
        Me.ListBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox2.ItemHeight = 20
        Me.ListBox2.Location = New System.Drawing.Point(584, 0)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(160, 164)
        Me.ListBox2.TabIndex = 4
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.ItemHeight = 20
        Me.ListBox1.Location = New System.Drawing.Point(368, 0)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(216, 164)
        Me.ListBox1.TabIndex = 3
        '
        'CheckedPIDBox1
        '
        Me.CheckedPIDBox1.CheckOnClick = True
        Me.CheckedPIDBox1.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckedPIDBox1.Location = New System.Drawing.Point(152, 0)
        Me.CheckedPIDBox1.Name = "CheckedPIDBox1"
        Me.CheckedPIDBox1.Size = New System.Drawing.Size(216, 172)
        Me.CheckedPIDBox1.TabIndex = 1
        Me.CheckedPIDBox1.ThreeDCheckBoxes = True
        '
        'ListBox3
        '
        Me.ListBox3.ItemHeight = 20
        Me.ListBox3.Location = New System.Drawing.Point(144, 176)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(320, 64)
        Me.ListBox3.TabIndex = 17
        Me.ListBox3.Visible = False
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.Color.Blue
        Me.btnStop.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnStop.Location = New System.Drawing.Point(24, 8)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(112, 40)
        Me.btnStop.TabIndex = 6
        Me.btnStop.Text = "STOP"
        Me.btnStop.UseVisualStyleBackColor = False
        Me.btnStop.Visible = False
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Black
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.Label14)
        Me.TabPage3.Controls.Add(Me.SwitchToggle2)
        Me.TabPage3.Controls.Add(Me.SwitchToggle1)
        Me.TabPage3.Controls.Add(Me.SwitchRotary1)
        Me.TabPage3.Controls.Add(Me.Button14)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.SevenSegmentAnalog3)
        Me.TabPage3.Controls.Add(Me.SevenSegmentAnalog2)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.SevenSegmentAnalog1)
        Me.TabPage3.Controls.Add(Me.GaugeAngular1)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Controls.Add(Me.Button1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 32)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(768, 532)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "AFR"
        '
        'Label17
        '
        Me.Label17.LoadingBegin()
        Me.Label17.BackColor = System.Drawing.Color.DarkGoldenrod
        Me.Label17.Location = New System.Drawing.Point(416, 56)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 23)
        Me.Label17.Text = "ON"
        Me.Label17.LoadingEnd()
        '
        'Label16
        '
        Me.Label16.LoadingBegin()
        Me.Label16.BackColor = System.Drawing.Color.DarkGoldenrod
        Me.Label16.Location = New System.Drawing.Point(416, 24)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 24)
        Me.Label16.Text = "OFF"
        Me.Label16.LoadingEnd()
        '
        'Label15
        '
        Me.Label15.LoadingBegin()
        Me.Label15.BackColor = System.Drawing.Color.DarkGoldenrod
        Me.Label15.Location = New System.Drawing.Point(328, 56)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 23)
        Me.Label15.Text = "ON"
        Me.Label15.LoadingEnd()
        '
        'Label14
        '
        Me.Label14.LoadingBegin()
        Me.Label14.BackColor = System.Drawing.Color.DarkGoldenrod
        Me.Label14.Location = New System.Drawing.Point(328, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 24)
        Me.Label14.Text = "OFF"
        Me.Label14.LoadingEnd()
        '
        'SwitchToggle2
        '
        Me.SwitchToggle2.LoadingBegin()
        Me.SwitchToggle2.Location = New System.Drawing.Point(456, 24)
        Me.SwitchToggle2.Name = "SwitchToggle2"
        Me.SwitchToggle2.Size = New System.Drawing.Size(28, 52)
        Me.SwitchToggle2.TabIndex = 16
        Me.SwitchToggle2.LoadingEnd()
        '
        'SwitchToggle1
        '
        Me.SwitchToggle1.LoadingBegin()
        Me.SwitchToggle1.Location = New System.Drawing.Point(296, 24)
        Me.SwitchToggle1.Name = "SwitchToggle1"
        Me.SwitchToggle1.Size = New System.Drawing.Size(28, 52)
        Me.SwitchToggle1.TabIndex = 15
        Me.SwitchToggle1.LoadingEnd()
        '
        'SwitchRotary1
        '
        Me.SwitchRotary1.LoadingBegin()
        Me.SwitchRotary1.BackColor = System.Drawing.Color.DarkGoldenrod
        Me.SwitchRotary1.ForeColor = System.Drawing.Color.Yellow
        ScaleDiscreetItem22.Text = "ON"
        ScaleDiscreetItem7.Text = "OFF"
        Me.SwitchRotary1.Items.Add(ScaleDiscreetItem22)
        Me.SwitchRotary1.Items.Add(ScaleDiscreetItem7)
        Me.SwitchRotary1.Location = New System.Drawing.Point(8, 144)
        Me.SwitchRotary1.Name = "SwitchRotary1"
        Me.SwitchRotary1.Size = New System.Drawing.Size(105, 99)
        Me.SwitchRotary1.TabIndex = 13
        Me.SwitchRotary1.Value.AsInteger = 1
        Me.SwitchRotary1.LoadingEnd()
        '
        'Button14
        '
        Me.Button14.BackColor = System.Drawing.Color.PaleGreen
        Me.Button14.Font = New System.Drawing.Font("Egyptian505 BT", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button14.ForeColor = System.Drawing.Color.DarkRed
        Me.Button14.Location = New System.Drawing.Point(8, 24)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(112, 40)
        Me.Button14.TabIndex = 12
        Me.Button14.Text = "START"
        Me.Button14.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.DarkGoldenrod
        Me.Label4.Font = New System.Drawing.Font("Egyptian505 BT", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(504, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 23)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "SPEED"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.DarkGoldenrod
        Me.Label3.Font = New System.Drawing.Font("Egyptian505 BT", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(168, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 23)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "RPM"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SevenSegmentAnalog3
        '
        Me.SevenSegmentAnalog3.LoadingBegin()
        Me.SevenSegmentAnalog3.Location = New System.Drawing.Point(488, 24)
        Me.SevenSegmentAnalog3.Name = "SevenSegmentAnalog3"
        Me.SevenSegmentAnalog3.Segment.ColorOff = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SevenSegmentAnalog3.Segment.ColorOffAuto = False
        Me.SevenSegmentAnalog3.Segment.ColorOn = System.Drawing.Color.Red
        Me.SevenSegmentAnalog3.Size = New System.Drawing.Size(128, 48)
        Me.SevenSegmentAnalog3.LoadingEnd()
        '
        'SevenSegmentAnalog2
        '
        Me.SevenSegmentAnalog2.LoadingBegin()
        Me.SevenSegmentAnalog2.Location = New System.Drawing.Point(152, 24)
        Me.SevenSegmentAnalog2.Name = "SevenSegmentAnalog2"
        Me.SevenSegmentAnalog2.Segment.ColorOff = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SevenSegmentAnalog2.Segment.ColorOffAuto = False
        Me.SevenSegmentAnalog2.Segment.ColorOn = System.Drawing.Color.Red
        Me.SevenSegmentAnalog2.Size = New System.Drawing.Size(136, 48)
        Me.SevenSegmentAnalog2.LoadingEnd()
        '
        'Label2
        '
        Me.Label2.LoadingBegin()
        Me.Label2.BackColor = System.Drawing.Color.Black
        Me.Label2.Font = New System.Drawing.Font("Courier New", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.Label2.Location = New System.Drawing.Point(272, 384)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 48)
        Me.Label2.Text = "AIR/FUEL RATIO"
        Me.Label2.LoadingEnd()
        '
        'SevenSegmentAnalog1
        '
        Me.SevenSegmentAnalog1.LoadingBegin()
        Me.SevenSegmentAnalog1.Location = New System.Drawing.Point(312, 240)
        Me.SevenSegmentAnalog1.Name = "SevenSegmentAnalog1"
        Me.SevenSegmentAnalog1.Segment.ColorOff = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SevenSegmentAnalog1.Segment.ColorOffAuto = False
        Me.SevenSegmentAnalog1.Segment.ColorOn = System.Drawing.Color.Yellow
        Me.SevenSegmentAnalog1.Size = New System.Drawing.Size(144, 48)
        Me.SevenSegmentAnalog1.LoadingEnd()
        '
        'GaugeAngular1
        '
        Me.GaugeAngular1.LoadingBegin()
        Me.GaugeAngular1.BackColor = System.Drawing.Color.DarkGoldenrod
        ColorSection1.Color = System.Drawing.Color.Lime
        ColorSection1.Start = 14.0R
        ColorSection1.Stop = 15.4R
        ColorSection2.Color = System.Drawing.Color.Yellow
        ColorSection2.Start = 12.0R
        ColorSection2.Stop = 14.0R
        ColorSection5.Start = 16.5R
        ColorSection5.Stop = 24.0R
        ColorSection6.Start = 4.0R
        ColorSection6.Stop = 12.0R
        ColorSection7.Color = System.Drawing.Color.Yellow
        ColorSection7.Start = 15.4R
        ColorSection7.Stop = 16.5R
        Me.GaugeAngular1.ColorSections.Add(ColorSection1)
        Me.GaugeAngular1.ColorSections.Add(ColorSection2)
        Me.GaugeAngular1.ColorSections.Add(ColorSection5)
        Me.GaugeAngular1.ColorSections.Add(ColorSection6)
        Me.GaugeAngular1.ColorSections.Add(ColorSection7)
        Me.GaugeAngular1.InnerRadius = 187
        Me.GaugeAngular1.Location = New System.Drawing.Point(144, 8)
        Me.GaugeAngular1.Name = "GaugeAngular1"
        Me.GaugeAngular1.Pointers.Add(PointerGaugeAngular1)
        Me.GaugeAngular1.ScaleDisplay.LineInnerVisible = True
        Me.GaugeAngular1.ScaleDisplay.LineOuterVisible = True
        Me.GaugeAngular1.ScaleDisplay.Margin = 4
        Me.GaugeAngular1.ScaleDisplay.TickMajor.Length = 10
        Me.GaugeAngular1.ScaleDisplay.TickMinor.Length = 2
        Me.GaugeAngular1.ScaleRange.AngleSpan = 180.0R
        Me.GaugeAngular1.ScaleRange.Min = 4.0R
        Me.GaugeAngular1.ScaleRange.Span = 20.0R
        Me.GaugeAngular1.Size = New System.Drawing.Size(482, 482)
        Me.GaugeAngular1.LoadingEnd()
        '
        'GroupBox4
        '
        Me.GroupBox4.ForeColor = System.Drawing.Color.Azure
        Me.GroupBox4.Location = New System.Drawing.Point(0, 120)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(120, 128)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Data Log"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Red
        Me.Button1.Font = New System.Drawing.Font("Egyptian505 BT", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(8, 24)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 40)
        Me.Button1.TabIndex = 22
        Me.Button1.Text = "STOP"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.SteelBlue
        Me.TabPage1.Controls.Add(Me.List2)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.textECU)
        Me.TabPage1.Controls.Add(Me.List1)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Frame1)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Font = New System.Drawing.Font("Courier New", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.ForeColor = System.Drawing.Color.LightBlue
        Me.TabPage1.Location = New System.Drawing.Point(4, 32)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(768, 532)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "MAIN"
        '
        'List2
        '
        Me.List2.ItemHeight = 22
        Me.List2.Location = New System.Drawing.Point(32, 456)
        Me.List2.Name = "List2"
        Me.List2.Size = New System.Drawing.Size(192, 48)
        Me.List2.TabIndex = 34
        Me.List2.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(32, 424)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(192, 23)
        Me.Label7.TabIndex = 33
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(32, 392)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(200, 23)
        Me.Label6.TabIndex = 32
        '
        'textECU
        '
        Me.textECU.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textECU.Location = New System.Drawing.Point(352, 48)
        Me.textECU.Name = "textECU"
        Me.textECU.Size = New System.Drawing.Size(368, 168)
        Me.textECU.TabIndex = 31
        Me.textECU.Text = ""
        '
        'List1
        '
        Me.List1.BackColor = System.Drawing.SystemColors.Window
        Me.List1.Cursor = System.Windows.Forms.Cursors.Default
        Me.List1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.List1.ItemHeight = 16
        Me.List1.Location = New System.Drawing.Point(352, 248)
        Me.List1.Name = "List1"
        Me.List1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.List1.Size = New System.Drawing.Size(369, 260)
        Me.List1.TabIndex = 30
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(24, 360)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 23)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "CAL-ID2"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(16, 344)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 16)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "CAL-ID1"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(32, 320)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 16)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "VIN"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(80, 360)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(152, 23)
        Me.Label10.TabIndex = 26
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(80, 336)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(152, 23)
        Me.Label9.TabIndex = 25
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(64, 312)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(168, 24)
        Me.Label8.TabIndex = 24
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(144, Byte), Integer))
        Me.Frame1.Controls.Add(Me.Button18)
        Me.Frame1.Controls.Add(Me.Mode4)
        Me.Frame1.Controls.Add(Me.Mode2)
        Me.Frame1.Controls.Add(Me.Mode3)
        Me.Frame1.Controls.Add(Me.Text1)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.Mode1)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Frame1.Location = New System.Drawing.Point(39, 30)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(193, 258)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "OBDScan Control Panel"
        '
        'Button18
        '
        Me.Button18.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button18.Location = New System.Drawing.Point(8, 208)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(176, 32)
        Me.Button18.TabIndex = 19
        Me.Button18.Text = "Change ECU"
        Me.Button18.UseVisualStyleBackColor = False
        '
        'Mode4
        '
        Me.Mode4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Mode4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Mode4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mode4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Mode4.Location = New System.Drawing.Point(8, 176)
        Me.Mode4.Name = "Mode4"
        Me.Mode4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Mode4.Size = New System.Drawing.Size(177, 32)
        Me.Mode4.TabIndex = 18
        Me.Mode4.Text = "Clear/Reset Diagnostic Trouble Codes"
        Me.Mode4.UseVisualStyleBackColor = False
        '
        'Mode2
        '
        Me.Mode2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Mode2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Mode2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mode2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Mode2.Location = New System.Drawing.Point(8, 144)
        Me.Mode2.Name = "Mode2"
        Me.Mode2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Mode2.Size = New System.Drawing.Size(177, 32)
        Me.Mode2.TabIndex = 17
        Me.Mode2.Text = "Get Freeze Frame Data"
        Me.Mode2.UseVisualStyleBackColor = False
        '
        'Mode3
        '
        Me.Mode3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Mode3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Mode3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mode3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Mode3.Location = New System.Drawing.Point(8, 112)
        Me.Mode3.Name = "Mode3"
        Me.Mode3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Mode3.Size = New System.Drawing.Size(177, 32)
        Me.Mode3.TabIndex = 16
        Me.Mode3.Text = "Request Diagnostic Trouble Codes"
        Me.Mode3.UseVisualStyleBackColor = False
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(24, 32)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(145, 20)
        Me.Text1.TabIndex = 2
        Me.Text1.Text = "ECU Not Ready"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(144, Byte), Integer))
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label1.Location = New System.Drawing.Point(64, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(81, 25)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "ECU Status"
        '
        'Mode1
        '
        Me.Mode1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Mode1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Mode1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mode1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Mode1.Location = New System.Drawing.Point(8, 80)
        Me.Mode1.Name = "Mode1"
        Me.Mode1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Mode1.Size = New System.Drawing.Size(177, 32)
        Me.Mode1.TabIndex = 15
        Me.Mode1.Text = "Scan Vehicle"
        Me.Mode1.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Azure
        Me.GroupBox1.Location = New System.Drawing.Point(336, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(424, 216)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Vehicle Test Status/Trouble Code Window       "
        '
        'GroupBox2
        '
        Me.GroupBox2.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Azure
        Me.GroupBox2.Location = New System.Drawing.Point(336, 224)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(424, 288)
        Me.GroupBox2.TabIndex = 38
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Vehicle Data Items Window"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.TabPage5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage5.Controls.Add(Me.Button17)
        Me.TabPage5.Controls.Add(Me.Label18)
        Me.TabPage5.Controls.Add(Me.TextBox4)
        Me.TabPage5.Controls.Add(Me.dPID6)
        Me.TabPage5.Controls.Add(Me.dPID5)
        Me.TabPage5.Controls.Add(Me.dPID4)
        Me.TabPage5.Controls.Add(Me.dPID3)
        Me.TabPage5.Controls.Add(Me.dPID2)
        Me.TabPage5.Controls.Add(Me.dPID1)
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Controls.Add(Me.txtTRIG)
        Me.TabPage5.Controls.Add(Me.cmdTRIG)
        Me.TabPage5.Controls.Add(Me.lblTRIG)
        Me.TabPage5.Controls.Add(Me.SwitchRotary5)
        Me.TabPage5.Controls.Add(Me.ddb6)
        Me.TabPage5.Controls.Add(Me.ddb5)
        Me.TabPage5.Controls.Add(Me.ddb4)
        Me.TabPage5.Controls.Add(Me.ddb3)
        Me.TabPage5.Controls.Add(Me.ddb2)
        Me.TabPage5.Controls.Add(Me.ddb1)
        Me.TabPage5.Controls.Add(Me.Button15)
        Me.TabPage5.Controls.Add(Me.txtTRIG2)
        Me.TabPage5.Controls.Add(Me.txtTRIG1)
        Me.TabPage5.Controls.Add(Me.TextBox1)
        Me.TabPage5.Controls.Add(Me.Combo3)
        Me.TabPage5.Controls.Add(Me.Combo2)
        Me.TabPage5.Controls.Add(Me.Combo1)
        Me.TabPage5.Controls.Add(Me.Triggering)
        Me.TabPage5.Controls.Add(Me.GroupBox6)
        Me.TabPage5.Controls.Add(Me.Button16)
        Me.TabPage5.Controls.Add(Me.GroupBox8)
        Me.TabPage5.Controls.Add(Me.GroupBox7)
        Me.TabPage5.Location = New System.Drawing.Point(4, 32)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(768, 532)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Log X6"
        '
        'Button17
        '
        Me.Button17.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Button17.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button17.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Button17.Location = New System.Drawing.Point(216, 376)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(80, 40)
        Me.Button17.TabIndex = 129
        Me.Button17.Text = "Reset Triggers"
        Me.Button17.UseVisualStyleBackColor = False
        '
        'Label18
        '
        Me.Label18.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label18.Location = New System.Drawing.Point(168, 128)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 23)
        Me.Label18.TabIndex = 128
        Me.Label18.Text = "Samples"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(168, 152)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(100, 26)
        Me.TextBox4.TabIndex = 127
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dPID6
        '
        Me.dPID6.BackColor = System.Drawing.SystemColors.MenuText
        Me.dPID6.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dPID6.ForeColor = System.Drawing.Color.Aqua
        Me.dPID6.Location = New System.Drawing.Point(528, 240)
        Me.dPID6.Name = "dPID6"
        Me.dPID6.Size = New System.Drawing.Size(192, 62)
        Me.dPID6.TabIndex = 126
        Me.dPID6.Text = "0"
        Me.dPID6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dPID5
        '
        Me.dPID5.BackColor = System.Drawing.SystemColors.MenuText
        Me.dPID5.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dPID5.ForeColor = System.Drawing.Color.Aqua
        Me.dPID5.Location = New System.Drawing.Point(296, 240)
        Me.dPID5.Name = "dPID5"
        Me.dPID5.Size = New System.Drawing.Size(192, 62)
        Me.dPID5.TabIndex = 125
        Me.dPID5.Text = "0"
        Me.dPID5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dPID4
        '
        Me.dPID4.BackColor = System.Drawing.SystemColors.MenuText
        Me.dPID4.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dPID4.ForeColor = System.Drawing.Color.Aqua
        Me.dPID4.Location = New System.Drawing.Point(528, 120)
        Me.dPID4.Name = "dPID4"
        Me.dPID4.Size = New System.Drawing.Size(192, 62)
        Me.dPID4.TabIndex = 124
        Me.dPID4.Text = "0"
        Me.dPID4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dPID3
        '
        Me.dPID3.BackColor = System.Drawing.SystemColors.MenuText
        Me.dPID3.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dPID3.ForeColor = System.Drawing.Color.Aqua
        Me.dPID3.Location = New System.Drawing.Point(296, 120)
        Me.dPID3.Name = "dPID3"
        Me.dPID3.Size = New System.Drawing.Size(192, 62)
        Me.dPID3.TabIndex = 123
        Me.dPID3.Text = "0"
        Me.dPID3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dPID2
        '
        Me.dPID2.BackColor = System.Drawing.SystemColors.MenuText
        Me.dPID2.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dPID2.ForeColor = System.Drawing.Color.Aqua
        Me.dPID2.Location = New System.Drawing.Point(528, 8)
        Me.dPID2.Name = "dPID2"
        Me.dPID2.Size = New System.Drawing.Size(192, 62)
        Me.dPID2.TabIndex = 122
        Me.dPID2.Text = "0"
        Me.dPID2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dPID1
        '
        Me.dPID1.BackColor = System.Drawing.SystemColors.MenuText
        Me.dPID1.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dPID1.ForeColor = System.Drawing.Color.Aqua
        Me.dPID1.Location = New System.Drawing.Point(296, 8)
        Me.dPID1.Name = "dPID1"
        Me.dPID1.Size = New System.Drawing.Size(192, 62)
        Me.dPID1.TabIndex = 121
        Me.dPID1.Text = "0"
        Me.dPID1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.White
        Me.Label21.ForeColor = System.Drawing.Color.Blue
        Me.Label21.Location = New System.Drawing.Point(448, 344)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(112, 23)
        Me.Label21.TabIndex = 115
        Me.Label21.Text = "CAN 6X Data "
        Me.Label21.Visible = False
        '
        'txtTRIG
        '
        Me.txtTRIG.AcceptsReturn = True
        Me.txtTRIG.BackColor = System.Drawing.SystemColors.Window
        Me.txtTRIG.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTRIG.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTRIG.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTRIG.Location = New System.Drawing.Point(104, 464)
        Me.txtTRIG.MaxLength = 0
        Me.txtTRIG.Name = "txtTRIG"
        Me.txtTRIG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTRIG.Size = New System.Drawing.Size(104, 26)
        Me.txtTRIG.TabIndex = 107
        Me.txtTRIG.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtTRIG.Visible = False
        '
        'cmdTRIG
        '
        Me.cmdTRIG.BackColor = System.Drawing.Color.Lavender
        Me.cmdTRIG.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTRIG.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTRIG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTRIG.Location = New System.Drawing.Point(208, 464)
        Me.cmdTRIG.Name = "cmdTRIG"
        Me.cmdTRIG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTRIG.Size = New System.Drawing.Size(81, 33)
        Me.cmdTRIG.TabIndex = 108
        Me.cmdTRIG.Text = "ENTER"
        Me.cmdTRIG.UseVisualStyleBackColor = False
        Me.cmdTRIG.Visible = False
        '
        'lblTRIG
        '
        Me.lblTRIG.BackColor = System.Drawing.Color.SteelBlue
        Me.lblTRIG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTRIG.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTRIG.Font = New System.Drawing.Font("Comic Sans MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTRIG.ForeColor = System.Drawing.Color.White
        Me.lblTRIG.Location = New System.Drawing.Point(104, 432)
        Me.lblTRIG.Name = "lblTRIG"
        Me.lblTRIG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTRIG.Size = New System.Drawing.Size(185, 33)
        Me.lblTRIG.TabIndex = 106
        Me.lblTRIG.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblTRIG.Visible = False
        '
        'SwitchRotary5
        '
        Me.SwitchRotary5.LoadingBegin()
        Me.SwitchRotary5.BackColor = System.Drawing.Color.SlateGray
        Me.SwitchRotary5.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        ScaleDiscreetItem9.Text = "2"
        ScaleDiscreetItem10.Text = "3"
        ScaleDiscreetItem11.Text = "4"
        ScaleDiscreetItem12.Text = "5"
        ScaleDiscreetItem13.Text = "6"
        Me.SwitchRotary5.Items.Add(ScaleDiscreetItem9)
        Me.SwitchRotary5.Items.Add(ScaleDiscreetItem10)
        Me.SwitchRotary5.Items.Add(ScaleDiscreetItem11)
        Me.SwitchRotary5.Items.Add(ScaleDiscreetItem12)
        Me.SwitchRotary5.Items.Add(ScaleDiscreetItem13)
        Me.SwitchRotary5.Location = New System.Drawing.Point(16, 88)
        Me.SwitchRotary5.Name = "SwitchRotary5"
        Me.SwitchRotary5.ScaleRange.AngleSpan = 180.0R
        Me.SwitchRotary5.Size = New System.Drawing.Size(128, 99)
        Me.SwitchRotary5.TabIndex = 99
        Me.SwitchRotary5.Visible = False
        Me.SwitchRotary5.LoadingEnd()
        '
        'ddb6
        '
        Me.ddb6.Font = New System.Drawing.Font("Myriad Web", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ddb6.Location = New System.Drawing.Point(528, 304)
        Me.ddb6.Name = "ddb6"
        Me.ddb6.Size = New System.Drawing.Size(192, 25)
        Me.ddb6.TabIndex = 92
        '
        'ddb5
        '
        Me.ddb5.Font = New System.Drawing.Font("Myriad Web", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ddb5.Location = New System.Drawing.Point(296, 304)
        Me.ddb5.Name = "ddb5"
        Me.ddb5.Size = New System.Drawing.Size(192, 25)
        Me.ddb5.TabIndex = 91
        '
        'ddb4
        '
        Me.ddb4.Font = New System.Drawing.Font("Myriad Web", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ddb4.Location = New System.Drawing.Point(528, 184)
        Me.ddb4.Name = "ddb4"
        Me.ddb4.Size = New System.Drawing.Size(192, 25)
        Me.ddb4.TabIndex = 90
        '
        'ddb3
        '
        Me.ddb3.Font = New System.Drawing.Font("Myriad Web", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ddb3.Location = New System.Drawing.Point(296, 184)
        Me.ddb3.Name = "ddb3"
        Me.ddb3.Size = New System.Drawing.Size(192, 25)
        Me.ddb3.TabIndex = 89
        '
        'ddb2
        '
        Me.ddb2.Font = New System.Drawing.Font("Myriad Web", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ddb2.Location = New System.Drawing.Point(528, 72)
        Me.ddb2.Name = "ddb2"
        Me.ddb2.Size = New System.Drawing.Size(192, 25)
        Me.ddb2.TabIndex = 88
        '
        'ddb1
        '
        Me.ddb1.Font = New System.Drawing.Font("Myriad Web", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ddb1.Location = New System.Drawing.Point(296, 72)
        Me.ddb1.Name = "ddb1"
        Me.ddb1.Size = New System.Drawing.Size(192, 25)
        Me.ddb1.TabIndex = 87
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Blue
        Me.Button15.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Button15.Location = New System.Drawing.Point(16, 16)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(112, 40)
        Me.Button15.TabIndex = 58
        Me.Button15.Text = "START"
        Me.Button15.UseVisualStyleBackColor = False
        '
        'txtTRIG2
        '
        Me.txtTRIG2.AcceptsReturn = True
        Me.txtTRIG2.BackColor = System.Drawing.Color.White
        Me.txtTRIG2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTRIG2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTRIG2.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTRIG2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTRIG2.Location = New System.Drawing.Point(624, 464)
        Me.txtTRIG2.MaxLength = 0
        Me.txtTRIG2.Name = "txtTRIG2"
        Me.txtTRIG2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTRIG2.Size = New System.Drawing.Size(81, 26)
        Me.txtTRIG2.TabIndex = 57
        Me.txtTRIG2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTRIG1
        '
        Me.txtTRIG1.AcceptsReturn = True
        Me.txtTRIG1.BackColor = System.Drawing.SystemColors.Window
        Me.txtTRIG1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTRIG1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTRIG1.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTRIG1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTRIG1.Location = New System.Drawing.Point(344, 464)
        Me.txtTRIG1.MaxLength = 0
        Me.txtTRIG1.Name = "txtTRIG1"
        Me.txtTRIG1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTRIG1.Size = New System.Drawing.Size(81, 26)
        Me.txtTRIG1.TabIndex = 56
        Me.txtTRIG1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox1.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.Blue
        Me.TextBox1.Location = New System.Drawing.Point(312, 408)
        Me.TextBox1.MaxLength = 0
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox1.Size = New System.Drawing.Size(425, 19)
        Me.TextBox1.TabIndex = 54
        Me.TextBox1.Text = "         Trigger 1                    AND/OR                 Trigger 2"
        '
        'Combo3
        '
        Me.Combo3.BackColor = System.Drawing.SystemColors.Window
        Me.Combo3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo3.Items.AddRange(New Object() {"AND", "OR"})
        Me.Combo3.Location = New System.Drawing.Point(488, 440)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo3.Size = New System.Drawing.Size(81, 22)
        Me.Combo3.TabIndex = 55
        Me.Combo3.Text = "None"
        '
        'Combo2
        '
        Me.Combo2.BackColor = System.Drawing.SystemColors.Window
        Me.Combo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo2.Items.AddRange(New Object() {"System Time", "Speed", "RPM"})
        Me.Combo2.Location = New System.Drawing.Point(584, 440)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo2.Size = New System.Drawing.Size(153, 22)
        Me.Combo2.TabIndex = 2
        Me.Combo2.Text = "None"
        '
        'Combo1
        '
        Me.Combo1.AllowDrop = True
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.Items.AddRange(New Object() {"System Time", "Speed", "RPM"})
        Me.Combo1.Location = New System.Drawing.Point(312, 440)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Size = New System.Drawing.Size(153, 22)
        Me.Combo1.TabIndex = 0
        Me.Combo1.Text = "None"
        '
        'Triggering
        '
        Me.Triggering.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Triggering.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Triggering.ForeColor = System.Drawing.Color.Blue
        Me.Triggering.Location = New System.Drawing.Point(296, 376)
        Me.Triggering.Name = "Triggering"
        Me.Triggering.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Triggering.Size = New System.Drawing.Size(448, 121)
        Me.Triggering.TabIndex = 51
        Me.Triggering.TabStop = False
        Me.Triggering.Text = "LOG TRIGGERS ------- Starts LOG when Trigger condition is true"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.SlateGray
        Me.GroupBox6.Controls.Add(Me.SwitchRotary4)
        Me.GroupBox6.ForeColor = System.Drawing.Color.Azure
        Me.GroupBox6.Location = New System.Drawing.Point(168, 208)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(120, 128)
        Me.GroupBox6.TabIndex = 36
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Data Log"
        '
        'SwitchRotary4
        '
        Me.SwitchRotary4.LoadingBegin()
        Me.SwitchRotary4.BackColor = System.Drawing.Color.SlateGray
        ScaleDiscreetItem17.Text = "ON"
        ScaleDiscreetItem18.Text = "OFF"
        Me.SwitchRotary4.Items.Add(ScaleDiscreetItem17)
        Me.SwitchRotary4.Items.Add(ScaleDiscreetItem18)
        Me.SwitchRotary4.Location = New System.Drawing.Point(8, 24)
        Me.SwitchRotary4.Name = "SwitchRotary4"
        Me.SwitchRotary4.Size = New System.Drawing.Size(105, 99)
        Me.SwitchRotary4.TabIndex = 0
        Me.SwitchRotary4.Value.AsInteger = 1
        Me.SwitchRotary4.LoadingEnd()
        '
        'Button16
        '
        Me.Button16.BackColor = System.Drawing.Color.Brown
        Me.Button16.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Button16.Location = New System.Drawing.Point(16, 16)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(112, 40)
        Me.Button16.TabIndex = 80
        Me.Button16.Text = "STOP"
        Me.Button16.UseVisualStyleBackColor = False
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.Color.SlateGray
        Me.GroupBox8.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox8.Location = New System.Drawing.Point(0, 64)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(152, 136)
        Me.GroupBox8.TabIndex = 100
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Number of Items"
        Me.GroupBox8.Visible = False
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.SlateGray
        Me.GroupBox7.Controls.Add(Me.SwitchRotary3)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.ForeColor = System.Drawing.Color.Azure
        Me.GroupBox7.Location = New System.Drawing.Point(0, 208)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(168, 128)
        Me.GroupBox7.TabIndex = 61
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Sample Time (Sec)"
        '
        'SwitchRotary3
        '
        Me.SwitchRotary3.LoadingBegin()
        Me.SwitchRotary3.BackColor = System.Drawing.Color.SlateGray
        Me.SwitchRotary3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ScaleDiscreetItem19.Text = "0.100"
        ScaleDiscreetItem20.Text = "0.250"
        ScaleDiscreetItem21.Text = "1.00"
        ScaleDiscreetItem14.Text = "2.00"
        ScaleDiscreetItem8.Text = "5.00"
        ScaleDiscreetItem1.Text = "10.00"
        Me.SwitchRotary3.Items.Add(ScaleDiscreetItem19)
        Me.SwitchRotary3.Items.Add(ScaleDiscreetItem20)
        Me.SwitchRotary3.Items.Add(ScaleDiscreetItem21)
        Me.SwitchRotary3.Items.Add(ScaleDiscreetItem14)
        Me.SwitchRotary3.Items.Add(ScaleDiscreetItem8)
        Me.SwitchRotary3.Items.Add(ScaleDiscreetItem1)
        Me.SwitchRotary3.Location = New System.Drawing.Point(0, 24)
        Me.SwitchRotary3.Name = "SwitchRotary3"
        Me.SwitchRotary3.ScaleRange.AngleSpan = 180.0R
        Me.SwitchRotary3.Size = New System.Drawing.Size(167, 78)
        Me.SwitchRotary3.TabIndex = 74
        Me.SwitchRotary3.LoadingEnd()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem7, Me.MenuItem4})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3})
        Me.MenuItem1.Text = "File"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.Text = "Exit"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Help"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem8, Me.MenuItem9, Me.MenuItem10})
        Me.MenuItem7.Text = "Baud for COM"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 0
        Me.MenuItem8.Text = "115200"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 1
        Me.MenuItem9.Text = "38400"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 2
        Me.MenuItem10.Text = "19200"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.MenuItem6})
        Me.MenuItem4.Text = "VIN/CAL"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 0
        Me.MenuItem5.Text = "On"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "OFF"
        '
        'frmOBDScanMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.SkyBlue
        Me.ClientSize = New System.Drawing.Size(776, 565)
        Me.Controls.Add(Me.tabStart)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmOBDScanMain"
        Me.Text = "OBDScan 4.20 by Obvinia R&D   ----Release 4/08/2006 ----"
        Me.tabStart.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
