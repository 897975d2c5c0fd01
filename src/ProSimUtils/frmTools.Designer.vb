Namespace ProSimUtils
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTools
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
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.txtBoxPOST = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.txtDate2 = New System.Windows.Forms.TextBox()
        Me.txtDate1 = New System.Windows.Forms.TextBox()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtOUT = New System.Windows.Forms.TextBox()
        Me.txtIN = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.txtMETAR = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.txtAirport = New System.Windows.Forms.TextBox()
        Me.btnAirport = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.txtATIS = New System.Windows.Forms.TextBox()
        Me.txtSkypeNumber = New System.Windows.Forms.TextBox()
        Me.btnSkypeCall = New System.Windows.Forms.Button()
        Me.btsStopCall = New System.Windows.Forms.Button()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.Button39 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(93, 14)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(215, 21)
        Me.ComboBox1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button12)
        Me.GroupBox1.Controls.Add(Me.Button13)
        Me.GroupBox1.Controls.Add(Me.Button10)
        Me.GroupBox1.Controls.Add(Me.Button11)
        Me.GroupBox1.Controls.Add(Me.Button6)
        Me.GroupBox1.Controls.Add(Me.Button7)
        Me.GroupBox1.Controls.Add(Me.Button8)
        Me.GroupBox1.Controls.Add(Me.Button9)
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(296, 144)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Doors"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(12, 74)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(62, 22)
        Me.Button12.TabIndex = 27
        Me.Button12.Text = "Button12"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(12, 45)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(62, 22)
        Me.Button13.TabIndex = 26
        Me.Button13.Text = "Button13"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(216, 74)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(62, 22)
        Me.Button10.TabIndex = 25
        Me.Button10.Text = "Button10"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(216, 45)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(62, 22)
        Me.Button11.TabIndex = 24
        Me.Button11.Text = "Button11"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(148, 103)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(62, 22)
        Me.Button6.TabIndex = 23
        Me.Button6.Text = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(148, 74)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(62, 22)
        Me.Button7.TabIndex = 22
        Me.Button7.Text = "Button7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(148, 45)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(62, 22)
        Me.Button8.TabIndex = 21
        Me.Button8.Text = "Button8"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(148, 16)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(62, 22)
        Me.Button9.TabIndex = 20
        Me.Button9.Text = "Button9"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(80, 103)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(62, 22)
        Me.Button5.TabIndex = 19
        Me.Button5.Text = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(80, 74)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(62, 22)
        Me.Button4.TabIndex = 18
        Me.Button4.Text = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(80, 45)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(62, 22)
        Me.Button3.TabIndex = 17
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(80, 16)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(62, 22)
        Me.Button2.TabIndex = 16
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(314, 14)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(150, 23)
        Me.Button14.TabIndex = 17
        Me.Button14.Text = "prosim remoting"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(12, 41)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(74, 25)
        Me.Button15.TabIndex = 18
        Me.Button15.Text = "Button15"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(314, 42)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(150, 23)
        Me.Button16.TabIndex = 19
        Me.Button16.Text = "door status 2"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(773, 12)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(159, 70)
        Me.Button17.TabIndex = 20
        Me.Button17.Text = "prosimconnect"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(562, 14)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(75, 23)
        Me.Button18.TabIndex = 21
        Me.Button18.Text = "overlay align"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(766, 122)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(166, 46)
        Me.Button19.TabIndex = 22
        Me.Button19.Text = "POST"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'txtBoxPOST
        '
        Me.txtBoxPOST.Location = New System.Drawing.Point(766, 174)
        Me.txtBoxPOST.Name = "txtBoxPOST"
        Me.txtBoxPOST.Size = New System.Drawing.Size(100, 20)
        Me.txtBoxPOST.TabIndex = 23
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(640, 88)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(201, 20)
        Me.TextBox1.TabIndex = 24
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(857, 88)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(75, 23)
        Me.Button20.TabIndex = 25
        Me.Button20.Text = "Button20"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'txtDate2
        '
        Me.txtDate2.Location = New System.Drawing.Point(6, 48)
        Me.txtDate2.Name = "txtDate2"
        Me.txtDate2.Size = New System.Drawing.Size(192, 20)
        Me.txtDate2.TabIndex = 26
        '
        'txtDate1
        '
        Me.txtDate1.Location = New System.Drawing.Point(6, 22)
        Me.txtDate1.Name = "txtDate1"
        Me.txtDate1.Size = New System.Drawing.Size(192, 20)
        Me.txtDate1.TabIndex = 27
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(6, 74)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(192, 23)
        Me.Button21.TabIndex = 28
        Me.Button21.Text = "Button21"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button21)
        Me.GroupBox2.Controls.Add(Me.txtDate2)
        Me.GroupBox2.Controls.Add(Me.txtDate1)
        Me.GroupBox2.Location = New System.Drawing.Point(726, 209)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(206, 105)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "time diff"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtOUT)
        Me.GroupBox3.Controls.Add(Me.txtIN)
        Me.GroupBox3.Location = New System.Drawing.Point(599, 234)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(121, 80)
        Me.GroupBox3.TabIndex = 30
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "out byref"
        '
        'txtOUT
        '
        Me.txtOUT.Location = New System.Drawing.Point(6, 48)
        Me.txtOUT.Name = "txtOUT"
        Me.txtOUT.Size = New System.Drawing.Size(100, 20)
        Me.txtOUT.TabIndex = 1
        '
        'txtIN
        '
        Me.txtIN.Location = New System.Drawing.Point(6, 19)
        Me.txtIN.Name = "txtIN"
        Me.txtIN.Size = New System.Drawing.Size(100, 20)
        Me.txtIN.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextBox2)
        Me.GroupBox4.Location = New System.Drawing.Point(599, 175)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(120, 55)
        Me.GroupBox4.TabIndex = 31
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "CLASS FLIGHT"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(14, 29)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.TabIndex = 0
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(314, 73)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(150, 49)
        Me.Button22.TabIndex = 32
        Me.Button22.Text = "ACARS EDITOR"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(314, 128)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(150, 23)
        Me.Button23.TabIndex = 33
        Me.Button23.Text = "TOPCAT WINDOW"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(314, 157)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(150, 23)
        Me.Button24.TabIndex = 34
        Me.Button24.Text = "Print PS737"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(314, 186)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(150, 23)
        Me.Button25.TabIndex = 35
        Me.Button25.Text = "ELEC DISPLAY"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button29)
        Me.GroupBox5.Controls.Add(Me.Button28)
        Me.GroupBox5.Controls.Add(Me.Button27)
        Me.GroupBox5.Controls.Add(Me.Button26)
        Me.GroupBox5.Location = New System.Drawing.Point(470, 14)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(86, 137)
        Me.GroupBox5.TabIndex = 36
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "service"
        '
        'Button29
        '
        Me.Button29.Location = New System.Drawing.Point(6, 105)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(75, 23)
        Me.Button29.TabIndex = 3
        Me.Button29.Text = "Delete"
        Me.Button29.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(6, 76)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(75, 23)
        Me.Button28.TabIndex = 2
        Me.Button28.Text = "Stop"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(6, 48)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(75, 23)
        Me.Button27.TabIndex = 1
        Me.Button27.Text = "Start"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(6, 19)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(75, 23)
        Me.Button26.TabIndex = 0
        Me.Button26.Text = "Create"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(12, 222)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(296, 127)
        Me.TreeView1.TabIndex = 37
        '
        'Button30
        '
        Me.Button30.Location = New System.Drawing.Point(643, 14)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(91, 27)
        Me.Button30.TabIndex = 38
        Me.Button30.Text = "VATSIM FP"
        Me.Button30.UseVisualStyleBackColor = True
        '
        'Button31
        '
        Me.Button31.Location = New System.Drawing.Point(769, 320)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(163, 23)
        Me.Button31.TabIndex = 39
        Me.Button31.Text = "send message"
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button32
        '
        Me.Button32.Location = New System.Drawing.Point(233, 462)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(75, 23)
        Me.Button32.TabIndex = 40
        Me.Button32.Text = "ATIS"
        Me.Button32.UseVisualStyleBackColor = True
        '
        'txtMETAR
        '
        Me.txtMETAR.Location = New System.Drawing.Point(12, 355)
        Me.txtMETAR.Multiline = True
        Me.txtMETAR.Name = "txtMETAR"
        Me.txtMETAR.Size = New System.Drawing.Size(296, 96)
        Me.txtMETAR.TabIndex = 41
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(314, 222)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(156, 20)
        Me.TextBox3.TabIndex = 42
        '
        'Button33
        '
        Me.Button33.Location = New System.Drawing.Point(476, 220)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(97, 23)
        Me.Button33.TabIndex = 43
        Me.Button33.Text = "Button33"
        Me.Button33.UseVisualStyleBackColor = True
        '
        'Button34
        '
        Me.Button34.Location = New System.Drawing.Point(605, 122)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(75, 23)
        Me.Button34.TabIndex = 44
        Me.Button34.Text = "Reset FMS"
        Me.Button34.UseVisualStyleBackColor = True
        '
        'txtAirport
        '
        Me.txtAirport.Location = New System.Drawing.Point(314, 248)
        Me.txtAirport.Name = "txtAirport"
        Me.txtAirport.Size = New System.Drawing.Size(100, 20)
        Me.txtAirport.TabIndex = 45
        '
        'btnAirport
        '
        Me.btnAirport.Location = New System.Drawing.Point(420, 246)
        Me.btnAirport.Name = "btnAirport"
        Me.btnAirport.Size = New System.Drawing.Size(75, 23)
        Me.btnAirport.TabIndex = 46
        Me.btnAirport.Text = "Airport"
        Me.btnAirport.UseVisualStyleBackColor = True
        '
        'Button35
        '
        Me.Button35.Location = New System.Drawing.Point(314, 283)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(150, 32)
        Me.Button35.TabIndex = 47
        Me.Button35.Text = "PRINTER STATUS"
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Button36
        '
        Me.Button36.Location = New System.Drawing.Point(645, 43)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(89, 23)
        Me.Button36.TabIndex = 48
        Me.Button36.Text = "VATSIM API"
        Me.Button36.UseVisualStyleBackColor = True
        '
        'txtATIS
        '
        Me.txtATIS.Location = New System.Drawing.Point(568, 44)
        Me.txtATIS.Name = "txtATIS"
        Me.txtATIS.Size = New System.Drawing.Size(72, 20)
        Me.txtATIS.TabIndex = 49
        '
        'txtSkypeNumber
        '
        Me.txtSkypeNumber.Location = New System.Drawing.Point(314, 320)
        Me.txtSkypeNumber.Name = "txtSkypeNumber"
        Me.txtSkypeNumber.Size = New System.Drawing.Size(100, 20)
        Me.txtSkypeNumber.TabIndex = 50
        '
        'btnSkypeCall
        '
        Me.btnSkypeCall.Location = New System.Drawing.Point(420, 317)
        Me.btnSkypeCall.Name = "btnSkypeCall"
        Me.btnSkypeCall.Size = New System.Drawing.Size(75, 23)
        Me.btnSkypeCall.TabIndex = 51
        Me.btnSkypeCall.Text = "Skype Call"
        Me.btnSkypeCall.UseVisualStyleBackColor = True
        '
        'btsStopCall
        '
        Me.btsStopCall.Location = New System.Drawing.Point(498, 317)
        Me.btsStopCall.Name = "btsStopCall"
        Me.btsStopCall.Size = New System.Drawing.Size(75, 23)
        Me.btsStopCall.TabIndex = 52
        Me.btsStopCall.Text = "STOP CALL"
        Me.btsStopCall.UseVisualStyleBackColor = True
        '
        'Button37
        '
        Me.Button37.Location = New System.Drawing.Point(580, 317)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(183, 23)
        Me.Button37.TabIndex = 53
        Me.Button37.Text = "CG MAC"
        Me.Button37.UseVisualStyleBackColor = True
        '
        'Button38
        '
        Me.Button38.Location = New System.Drawing.Point(605, 146)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(75, 23)
        Me.Button38.TabIndex = 54
        Me.Button38.Text = "CPUID"
        Me.Button38.UseVisualStyleBackColor = True
        '
        'Button39
        '
        Me.Button39.Location = New System.Drawing.Point(470, 157)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(75, 23)
        Me.Button39.TabIndex = 55
        Me.Button39.Text = "FIX DB"
        Me.Button39.UseVisualStyleBackColor = True
        '
        'frmTools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(944, 497)
        Me.Controls.Add(Me.Button39)
        Me.Controls.Add(Me.Button38)
        Me.Controls.Add(Me.Button37)
        Me.Controls.Add(Me.btsStopCall)
        Me.Controls.Add(Me.btnSkypeCall)
        Me.Controls.Add(Me.txtSkypeNumber)
        Me.Controls.Add(Me.txtATIS)
        Me.Controls.Add(Me.Button36)
        Me.Controls.Add(Me.Button35)
        Me.Controls.Add(Me.btnAirport)
        Me.Controls.Add(Me.txtAirport)
        Me.Controls.Add(Me.Button34)
        Me.Controls.Add(Me.Button33)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.txtMETAR)
        Me.Controls.Add(Me.Button32)
        Me.Controls.Add(Me.Button31)
        Me.Controls.Add(Me.Button30)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.Button25)
        Me.Controls.Add(Me.Button24)
        Me.Controls.Add(Me.Button23)
        Me.Controls.Add(Me.Button22)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button20)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.txtBoxPOST)
        Me.Controls.Add(Me.Button19)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Name = "frmTools"
        Me.Text = "Tools"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents txtBoxPOST As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents txtDate2 As System.Windows.Forms.TextBox
    Friend WithEvents txtDate1 As System.Windows.Forms.TextBox
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtOUT As System.Windows.Forms.TextBox
    Friend WithEvents txtIN As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents txtMETAR As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents txtAirport As System.Windows.Forms.TextBox
    Friend WithEvents btnAirport As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents txtATIS As System.Windows.Forms.TextBox
    Friend WithEvents txtSkypeNumber As System.Windows.Forms.TextBox
    Friend WithEvents btnSkypeCall As System.Windows.Forms.Button
    Friend WithEvents btsStopCall As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Button39 As System.Windows.Forms.Button

End Class
End Namespace
