Namespace ProSimUtils
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFDR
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
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txt_fs_ias = New System.Windows.Forms.TextBox()
        Me.txt_fs_altitude = New System.Windows.Forms.TextBox()
        Me.txt_fs_aircraft = New System.Windows.Forms.TextBox()
        Me.txt_fs_fsuipc = New System.Windows.Forms.TextBox()
        Me.txt_fs_lat = New System.Windows.Forms.TextBox()
        Me.lbl_fs_lat = New System.Windows.Forms.Label()
        Me.txt_fs_lon = New System.Windows.Forms.TextBox()
        Me.lbl_fs_lon = New System.Windows.Forms.Label()
        Me.lsl_fs_alt = New System.Windows.Forms.Label()
        Me.lbl_fs_ias = New System.Windows.Forms.Label()
        Me.txt_fs_hdg = New System.Windows.Forms.TextBox()
        Me.lbl_fs_hdg = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.btnFDRExit = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabFDRAirdata = New System.Windows.Forms.TabPage()
        Me.TabFDRComms = New System.Windows.Forms.TabPage()
        Me.TabFDREngines = New System.Windows.Forms.TabPage()
        Me.TabFDRWeather = New System.Windows.Forms.TabPage()
        Me.TabControl1.SuspendLayout()
        Me.TabFDRAirdata.SuspendLayout()
        Me.TabFDRWeather.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 200
        '
        'txt_fs_ias
        '
        Me.txt_fs_ias.Location = New System.Drawing.Point(72, 6)
        Me.txt_fs_ias.Name = "txt_fs_ias"
        Me.txt_fs_ias.Size = New System.Drawing.Size(100, 20)
        Me.txt_fs_ias.TabIndex = 0
        '
        'txt_fs_altitude
        '
        Me.txt_fs_altitude.Location = New System.Drawing.Point(72, 136)
        Me.txt_fs_altitude.Name = "txt_fs_altitude"
        Me.txt_fs_altitude.Size = New System.Drawing.Size(100, 20)
        Me.txt_fs_altitude.TabIndex = 0
        '
        'txt_fs_aircraft
        '
        Me.txt_fs_aircraft.Location = New System.Drawing.Point(502, 231)
        Me.txt_fs_aircraft.Name = "txt_fs_aircraft"
        Me.txt_fs_aircraft.Size = New System.Drawing.Size(100, 20)
        Me.txt_fs_aircraft.TabIndex = 1
        '
        'txt_fs_fsuipc
        '
        Me.txt_fs_fsuipc.Location = New System.Drawing.Point(238, 230)
        Me.txt_fs_fsuipc.Name = "txt_fs_fsuipc"
        Me.txt_fs_fsuipc.Size = New System.Drawing.Size(100, 20)
        Me.txt_fs_fsuipc.TabIndex = 2
        '
        'txt_fs_lat
        '
        Me.txt_fs_lat.Location = New System.Drawing.Point(256, 6)
        Me.txt_fs_lat.Name = "txt_fs_lat"
        Me.txt_fs_lat.Size = New System.Drawing.Size(100, 20)
        Me.txt_fs_lat.TabIndex = 3
        '
        'lbl_fs_lat
        '
        Me.lbl_fs_lat.AutoSize = True
        Me.lbl_fs_lat.Location = New System.Drawing.Point(211, 12)
        Me.lbl_fs_lat.Name = "lbl_fs_lat"
        Me.lbl_fs_lat.Size = New System.Drawing.Size(22, 13)
        Me.lbl_fs_lat.TabIndex = 4
        Me.lbl_fs_lat.Text = "Lat"
        '
        'txt_fs_lon
        '
        Me.txt_fs_lon.Location = New System.Drawing.Point(256, 32)
        Me.txt_fs_lon.Name = "txt_fs_lon"
        Me.txt_fs_lon.Size = New System.Drawing.Size(100, 20)
        Me.txt_fs_lon.TabIndex = 3
        '
        'lbl_fs_lon
        '
        Me.lbl_fs_lon.AutoSize = True
        Me.lbl_fs_lon.Location = New System.Drawing.Point(211, 38)
        Me.lbl_fs_lon.Name = "lbl_fs_lon"
        Me.lbl_fs_lon.Size = New System.Drawing.Size(25, 13)
        Me.lbl_fs_lon.TabIndex = 4
        Me.lbl_fs_lon.Text = "Lon"
        '
        'lsl_fs_alt
        '
        Me.lsl_fs_alt.AutoSize = True
        Me.lsl_fs_alt.Location = New System.Drawing.Point(27, 143)
        Me.lsl_fs_alt.Name = "lsl_fs_alt"
        Me.lsl_fs_alt.Size = New System.Drawing.Size(42, 13)
        Me.lsl_fs_alt.TabIndex = 4
        Me.lsl_fs_alt.Text = "Altitude"
        '
        'lbl_fs_ias
        '
        Me.lbl_fs_ias.AutoSize = True
        Me.lbl_fs_ias.Location = New System.Drawing.Point(27, 13)
        Me.lbl_fs_ias.Name = "lbl_fs_ias"
        Me.lbl_fs_ias.Size = New System.Drawing.Size(24, 13)
        Me.lbl_fs_ias.TabIndex = 4
        Me.lbl_fs_ias.Text = "IAS"
        '
        'txt_fs_hdg
        '
        Me.txt_fs_hdg.Location = New System.Drawing.Point(72, 110)
        Me.txt_fs_hdg.Name = "txt_fs_hdg"
        Me.txt_fs_hdg.Size = New System.Drawing.Size(100, 20)
        Me.txt_fs_hdg.TabIndex = 0
        '
        'lbl_fs_hdg
        '
        Me.lbl_fs_hdg.AutoSize = True
        Me.lbl_fs_hdg.Location = New System.Drawing.Point(27, 117)
        Me.lbl_fs_hdg.Name = "lbl_fs_hdg"
        Me.lbl_fs_hdg.Size = New System.Drawing.Size(31, 13)
        Me.lbl_fs_hdg.TabIndex = 4
        Me.lbl_fs_hdg.Text = "HDG"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(391, 231)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(74, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "oat"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(119, 96)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(60, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "wind speed"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(127, 71)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 20)
        Me.TextBox3.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(82, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "wind dir"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(127, 46)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(100, 20)
        Me.TextBox4.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(27, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "TAS"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(72, 33)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(100, 20)
        Me.TextBox5.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(27, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(22, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "GS"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(72, 59)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(100, 20)
        Me.TextBox6.TabIndex = 14
        '
        'btnFDRExit
        '
        Me.btnFDRExit.Location = New System.Drawing.Point(638, 228)
        Me.btnFDRExit.Name = "btnFDRExit"
        Me.btnFDRExit.Size = New System.Drawing.Size(75, 23)
        Me.btnFDRExit.TabIndex = 16
        Me.btnFDRExit.Text = "Exit"
        Me.btnFDRExit.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabFDRAirdata)
        Me.TabControl1.Controls.Add(Me.TabFDRComms)
        Me.TabControl1.Controls.Add(Me.TabFDREngines)
        Me.TabControl1.Controls.Add(Me.TabFDRWeather)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(705, 210)
        Me.TabControl1.TabIndex = 17
        '
        'TabFDRAirdata
        '
        Me.TabFDRAirdata.Controls.Add(Me.txt_fs_ias)
        Me.TabFDRAirdata.Controls.Add(Me.txt_fs_altitude)
        Me.TabFDRAirdata.Controls.Add(Me.Label5)
        Me.TabFDRAirdata.Controls.Add(Me.txt_fs_hdg)
        Me.TabFDRAirdata.Controls.Add(Me.TextBox6)
        Me.TabFDRAirdata.Controls.Add(Me.txt_fs_lat)
        Me.TabFDRAirdata.Controls.Add(Me.Label4)
        Me.TabFDRAirdata.Controls.Add(Me.txt_fs_lon)
        Me.TabFDRAirdata.Controls.Add(Me.TextBox5)
        Me.TabFDRAirdata.Controls.Add(Me.lbl_fs_lat)
        Me.TabFDRAirdata.Controls.Add(Me.lsl_fs_alt)
        Me.TabFDRAirdata.Controls.Add(Me.lbl_fs_hdg)
        Me.TabFDRAirdata.Controls.Add(Me.lbl_fs_ias)
        Me.TabFDRAirdata.Controls.Add(Me.lbl_fs_lon)
        Me.TabFDRAirdata.Location = New System.Drawing.Point(4, 22)
        Me.TabFDRAirdata.Name = "TabFDRAirdata"
        Me.TabFDRAirdata.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFDRAirdata.Size = New System.Drawing.Size(697, 184)
        Me.TabFDRAirdata.TabIndex = 0
        Me.TabFDRAirdata.Text = "AirData"
        Me.TabFDRAirdata.UseVisualStyleBackColor = True
        '
        'TabFDRComms
        '
        Me.TabFDRComms.Location = New System.Drawing.Point(4, 22)
        Me.TabFDRComms.Name = "TabFDRComms"
        Me.TabFDRComms.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFDRComms.Size = New System.Drawing.Size(697, 184)
        Me.TabFDRComms.TabIndex = 1
        Me.TabFDRComms.Text = "Comms"
        Me.TabFDRComms.UseVisualStyleBackColor = True
        '
        'TabFDREngines
        '
        Me.TabFDREngines.Location = New System.Drawing.Point(4, 22)
        Me.TabFDREngines.Name = "TabFDREngines"
        Me.TabFDREngines.Size = New System.Drawing.Size(697, 184)
        Me.TabFDREngines.TabIndex = 2
        Me.TabFDREngines.Text = "Engines"
        Me.TabFDREngines.UseVisualStyleBackColor = True
        '
        'TabFDRWeather
        '
        Me.TabFDRWeather.Controls.Add(Me.TextBox2)
        Me.TabFDRWeather.Controls.Add(Me.Label1)
        Me.TabFDRWeather.Controls.Add(Me.Label3)
        Me.TabFDRWeather.Controls.Add(Me.TextBox3)
        Me.TabFDRWeather.Controls.Add(Me.TextBox4)
        Me.TabFDRWeather.Controls.Add(Me.Label2)
        Me.TabFDRWeather.Location = New System.Drawing.Point(4, 22)
        Me.TabFDRWeather.Name = "TabFDRWeather"
        Me.TabFDRWeather.Size = New System.Drawing.Size(697, 184)
        Me.TabFDRWeather.TabIndex = 3
        Me.TabFDRWeather.Text = "Weather"
        Me.TabFDRWeather.UseVisualStyleBackColor = True
        '
        'frmFDR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(729, 262)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnFDRExit)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.txt_fs_fsuipc)
        Me.Controls.Add(Me.txt_fs_aircraft)
        Me.Name = "frmFDR"
        Me.Text = "Flight Simulator"
        Me.TabControl1.ResumeLayout(False)
        Me.TabFDRAirdata.ResumeLayout(False)
        Me.TabFDRAirdata.PerformLayout()
        Me.TabFDRWeather.ResumeLayout(False)
        Me.TabFDRWeather.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txt_fs_ias As System.Windows.Forms.TextBox
    Friend WithEvents txt_fs_altitude As System.Windows.Forms.TextBox
    Friend WithEvents txt_fs_aircraft As System.Windows.Forms.TextBox
    Friend WithEvents txt_fs_fsuipc As System.Windows.Forms.TextBox
    Friend WithEvents txt_fs_lat As System.Windows.Forms.TextBox
    Friend WithEvents lbl_fs_lat As System.Windows.Forms.Label
    Friend WithEvents txt_fs_lon As System.Windows.Forms.TextBox
    Friend WithEvents lbl_fs_lon As System.Windows.Forms.Label
    Friend WithEvents lsl_fs_alt As System.Windows.Forms.Label
    Friend WithEvents lbl_fs_ias As System.Windows.Forms.Label
    Friend WithEvents txt_fs_hdg As System.Windows.Forms.TextBox
    Friend WithEvents lbl_fs_hdg As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents btnFDRExit As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabFDRAirdata As System.Windows.Forms.TabPage
    Friend WithEvents TabFDRComms As System.Windows.Forms.TabPage
    Friend WithEvents TabFDREngines As System.Windows.Forms.TabPage
    Friend WithEvents TabFDRWeather As System.Windows.Forms.TabPage

End Class
End Namespace
