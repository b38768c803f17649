<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtScanInterval = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtScanWindow = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtIntrevalMin = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtIntervalMax = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtLatency = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtTimeout = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.txtMinLength = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.txtMaxLength = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.cmbAddr = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout
        Me.GroupBox2.SuspendLayout
        Me.GroupBox3.SuspendLayout
        Me.GroupBox4.SuspendLayout
        Me.GroupBox5.SuspendLayout
        Me.GroupBox6.SuspendLayout
        Me.GroupBox7.SuspendLayout
        Me.GroupBox8.SuspendLayout
        Me.GroupBox9.SuspendLayout
        Me.SuspendLayout
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtScanInterval)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 158)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "LE_Scan_Interval"
        '
        'txtScanInterval
        '
        Me.txtScanInterval.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.txtScanInterval.Location = New System.Drawing.Point(74, 127)
        Me.txtScanInterval.MaxLength = 4
        Me.txtScanInterval.Name = "txtScanInterval"
        Me.txtScanInterval.Size = New System.Drawing.Size(34, 20)
        Me.txtScanInterval.TabIndex = 1
        Me.txtScanInterval.Text = "0000"
        '
        'Label17
        '
        Me.Label17.AutoSize = true
        Me.Label17.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.Label17.Location = New System.Drawing.Point(54, 130)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(21, 14)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "0x"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(25, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(162, 28)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Time = N * 0.625 msec" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Range: 0x0004 to 0x4000"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(196, 58)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This is defined as the time interval from when the Controller started its last L"& _ 
            "E scan until it begins the subsequent LE scan."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtScanWindow)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(242, 21)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(208, 158)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "LE_Scan_Window"
        '
        'txtScanWindow
        '
        Me.txtScanWindow.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.txtScanWindow.Location = New System.Drawing.Point(88, 124)
        Me.txtScanWindow.MaxLength = 4
        Me.txtScanWindow.Name = "txtScanWindow"
        Me.txtScanWindow.Size = New System.Drawing.Size(34, 20)
        Me.txtScanWindow.TabIndex = 2
        Me.txtScanWindow.Text = "0000"
        '
        'Label18
        '
        Me.Label18.AutoSize = true
        Me.Label18.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.Label18.Location = New System.Drawing.Point(68, 127)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(21, 14)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "0x"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(163, 40)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Time = N * 0.625 msec" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Range: 0x0004 to 0x4000"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(196, 58)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Amount of time for the duration of the LE scan. LE_Scan_Window shall be less than"& _ 
            " or equal to LE_Scan_Interval"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtIntrevalMin)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(468, 21)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(208, 158)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = false
        Me.GroupBox3.Text = "Conn_Interval_Min"
        '
        'txtIntrevalMin
        '
        Me.txtIntrevalMin.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.txtIntrevalMin.Location = New System.Drawing.Point(96, 121)
        Me.txtIntrevalMin.MaxLength = 4
        Me.txtIntrevalMin.Name = "txtIntrevalMin"
        Me.txtIntrevalMin.Size = New System.Drawing.Size(34, 20)
        Me.txtIntrevalMin.TabIndex = 3
        Me.txtIntrevalMin.Text = "0000"
        '
        'Label19
        '
        Me.Label19.AutoSize = true
        Me.Label19.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.Label19.Location = New System.Drawing.Point(76, 124)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(21, 14)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "0x"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(163, 40)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Time = N * 1.25 msec" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Range: 0x0006 to 0x0C80"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(196, 58)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Minimum value for the connection event interval. This shall be less than or equal"& _ 
            " to Conn_Interval_Max."
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtIntervalMax)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Location = New System.Drawing.Point(694, 21)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(208, 158)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = false
        Me.GroupBox4.Text = "Conn_Interval_Max"
        '
        'txtIntervalMax
        '
        Me.txtIntervalMax.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.txtIntervalMax.Location = New System.Drawing.Point(87, 121)
        Me.txtIntervalMax.MaxLength = 4
        Me.txtIntervalMax.Name = "txtIntervalMax"
        Me.txtIntervalMax.Size = New System.Drawing.Size(34, 20)
        Me.txtIntervalMax.TabIndex = 4
        Me.txtIntervalMax.Text = "0000"
        '
        'Label20
        '
        Me.Label20.AutoSize = true
        Me.Label20.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.Label20.Location = New System.Drawing.Point(67, 124)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(21, 14)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "0x"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(25, 84)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(162, 40)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Time = N * 1.25 msec" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Range: 0x0006 to 0x0C80"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(196, 58)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Maximum value for the connection event interval. This shall begreater than or equ"& _ 
            "al to Conn_Interval_Min."
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtLatency)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 197)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(208, 161)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = false
        Me.GroupBox5.Text = "Conn_Latency"
        '
        'txtLatency
        '
        Me.txtLatency.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.txtLatency.Location = New System.Drawing.Point(74, 127)
        Me.txtLatency.MaxLength = 4
        Me.txtLatency.Name = "txtLatency"
        Me.txtLatency.Size = New System.Drawing.Size(34, 20)
        Me.txtLatency.TabIndex = 5
        Me.txtLatency.Text = "0000"
        '
        'Label21
        '
        Me.Label21.AutoSize = true
        Me.Label21.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.Label21.Location = New System.Drawing.Point(54, 130)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(21, 14)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "0x"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(22, 84)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(165, 40)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Range: 0x0000 to 0x01F4"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(9, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(193, 58)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Slave latency for the connection in number of connection events."
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtTimeout)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Location = New System.Drawing.Point(242, 197)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(208, 161)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = false
        Me.GroupBox6.Text = "Supervision_Timeout"
        '
        'txtTimeout
        '
        Me.txtTimeout.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.txtTimeout.Location = New System.Drawing.Point(88, 127)
        Me.txtTimeout.MaxLength = 4
        Me.txtTimeout.Name = "txtTimeout"
        Me.txtTimeout.Size = New System.Drawing.Size(34, 20)
        Me.txtTimeout.TabIndex = 6
        Me.txtTimeout.Text = "0000"
        '
        'Label22
        '
        Me.Label22.AutoSize = true
        Me.Label22.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.Label22.Location = New System.Drawing.Point(68, 130)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(21, 14)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "0x"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(22, 84)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(165, 40)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Time = N * 10 msec" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Range: 0x000A to 0x0C80"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(9, 26)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(193, 58)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Supervision timeout for the LE Link."
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.txtMinLength)
        Me.GroupBox7.Controls.Add(Me.Label24)
        Me.GroupBox7.Controls.Add(Me.Label13)
        Me.GroupBox7.Controls.Add(Me.Label14)
        Me.GroupBox7.Location = New System.Drawing.Point(468, 197)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(208, 161)
        Me.GroupBox7.TabIndex = 6
        Me.GroupBox7.TabStop = false
        Me.GroupBox7.Text = "Minimum_CE_Length"
        '
        'txtMinLength
        '
        Me.txtMinLength.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.txtMinLength.Location = New System.Drawing.Point(87, 124)
        Me.txtMinLength.MaxLength = 4
        Me.txtMinLength.Name = "txtMinLength"
        Me.txtMinLength.Size = New System.Drawing.Size(34, 20)
        Me.txtMinLength.TabIndex = 8
        Me.txtMinLength.Text = "0000"
        '
        'Label24
        '
        Me.Label24.AutoSize = true
        Me.Label24.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.Label24.Location = New System.Drawing.Point(67, 127)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(21, 14)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "0x"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(22, 84)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(165, 40)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Time = N * 0.625 msec" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Range: 0x0000 – 0xFFFF"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(9, 26)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(193, 58)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = " Information parameter about the minimum length of connection needed for this LE c"& _ 
            "onnection."
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.txtMaxLength)
        Me.GroupBox8.Controls.Add(Me.Label23)
        Me.GroupBox8.Controls.Add(Me.Label15)
        Me.GroupBox8.Controls.Add(Me.Label16)
        Me.GroupBox8.Location = New System.Drawing.Point(694, 197)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(208, 161)
        Me.GroupBox8.TabIndex = 7
        Me.GroupBox8.TabStop = false
        Me.GroupBox8.Text = "Maximum_CE_Length"
        '
        'txtMaxLength
        '
        Me.txtMaxLength.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.txtMaxLength.Location = New System.Drawing.Point(96, 127)
        Me.txtMaxLength.MaxLength = 4
        Me.txtMaxLength.Name = "txtMaxLength"
        Me.txtMaxLength.Size = New System.Drawing.Size(34, 20)
        Me.txtMaxLength.TabIndex = 7
        Me.txtMaxLength.Text = "0000"
        '
        'Label23
        '
        Me.Label23.AutoSize = true
        Me.Label23.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.Label23.Location = New System.Drawing.Point(76, 130)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(21, 14)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "0x"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(22, 84)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(165, 40)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Time = N * 0.625 msec" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Range: 0x0000 – 0xFFFF;"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(9, 26)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(193, 58)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Information parameter about the maximum length of connection needed for this LE c"& _ 
            "onnection."
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(760, 428)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(136, 30)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "Create"
        Me.btnOK.UseVisualStyleBackColor = true
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(308, 428)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(136, 30)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = true
        '
        'btnDefault
        '
        Me.btnDefault.Location = New System.Drawing.Point(534, 428)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(136, 30)
        Me.btnDefault.TabIndex = 11
        Me.btnDefault.Text = "Set default value"
        Me.btnDefault.UseVisualStyleBackColor = true
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cmbAddr)
        Me.GroupBox9.Location = New System.Drawing.Point(12, 375)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(208, 83)
        Me.GroupBox9.TabIndex = 11
        Me.GroupBox9.TabStop = false
        Me.GroupBox9.Text = "Address"
        '
        'cmbAddr
        '
        Me.cmbAddr.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.cmbAddr.FormattingEnabled = true
        Me.cmbAddr.Location = New System.Drawing.Point(28, 43)
        Me.cmbAddr.Name = "cmbAddr"
        Me.cmbAddr.Size = New System.Drawing.Size(148, 22)
        Me.cmbAddr.TabIndex = 9
        '
        'frmConnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(912, 473)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmConnect"
        Me.Text = "Create connection"
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        Me.GroupBox4.PerformLayout
        Me.GroupBox5.ResumeLayout(false)
        Me.GroupBox5.PerformLayout
        Me.GroupBox6.ResumeLayout(false)
        Me.GroupBox6.PerformLayout
        Me.GroupBox7.ResumeLayout(false)
        Me.GroupBox7.PerformLayout
        Me.GroupBox8.ResumeLayout(false)
        Me.GroupBox8.PerformLayout
        Me.GroupBox9.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtScanInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtScanWindow As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtIntrevalMin As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtIntervalMax As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtLatency As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMinLength As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMaxLength As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbAddr As System.Windows.Forms.ComboBox
End Class
