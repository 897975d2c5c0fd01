Namespace ProSimUtils
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmATISEditor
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
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.cboATISEditorAirports = New System.Windows.Forms.ComboBox()
        Me.btnATISEditorClose = New System.Windows.Forms.Button()
        Me.txtATISEditFormat = New System.Windows.Forms.TextBox()
        Me.txtATISEditRemarks = New System.Windows.Forms.TextBox()
        Me.cboATISEditorRate = New System.Windows.Forms.ComboBox()
        Me.tabATISEditor = New System.Windows.Forms.TabControl()
        Me.tabATISEditorDefault = New System.Windows.Forms.TabPage()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtIntro = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tabATISEditorArrival = New System.Windows.Forms.TabPage()
        Me.tabATISEditorDeparture = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboATISEditorGender = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabATISEditorVOLMET = New System.Windows.Forms.TabPage()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btnVarList = New System.Windows.Forms.Button()
        Me.tabATISEditor.SuspendLayout()
        Me.tabATISEditorDefault.SuspendLayout()
        Me.tabATISEditorDeparture.SuspendLayout()
        Me.TabATISEditorVOLMET.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnLoad
        '
        Me.btnLoad.Location = New System.Drawing.Point(183, 12)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(66, 21)
        Me.btnLoad.TabIndex = 0
        Me.btnLoad.Text = "Load"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'cboATISEditorAirports
        '
        Me.cboATISEditorAirports.FormattingEnabled = True
        Me.cboATISEditorAirports.Location = New System.Drawing.Point(56, 12)
        Me.cboATISEditorAirports.Name = "cboATISEditorAirports"
        Me.cboATISEditorAirports.Size = New System.Drawing.Size(121, 21)
        Me.cboATISEditorAirports.TabIndex = 1
        '
        'btnATISEditorClose
        '
        Me.btnATISEditorClose.Location = New System.Drawing.Point(644, 290)
        Me.btnATISEditorClose.Name = "btnATISEditorClose"
        Me.btnATISEditorClose.Size = New System.Drawing.Size(75, 23)
        Me.btnATISEditorClose.TabIndex = 2
        Me.btnATISEditorClose.Text = "Close"
        Me.btnATISEditorClose.UseVisualStyleBackColor = True
        '
        'txtATISEditFormat
        '
        Me.txtATISEditFormat.Location = New System.Drawing.Point(68, 33)
        Me.txtATISEditFormat.Name = "txtATISEditFormat"
        Me.txtATISEditFormat.Size = New System.Drawing.Size(625, 20)
        Me.txtATISEditFormat.TabIndex = 0
        '
        'txtATISEditRemarks
        '
        Me.txtATISEditRemarks.Location = New System.Drawing.Point(68, 59)
        Me.txtATISEditRemarks.Name = "txtATISEditRemarks"
        Me.txtATISEditRemarks.Size = New System.Drawing.Size(625, 20)
        Me.txtATISEditRemarks.TabIndex = 1
        '
        'cboATISEditorRate
        '
        Me.cboATISEditorRate.FormattingEnabled = True
        Me.cboATISEditorRate.Items.AddRange(New Object() {"3", "2", "1", "0", "-1", "-2", "-3"})
        Me.cboATISEditorRate.Location = New System.Drawing.Point(68, 6)
        Me.cboATISEditorRate.Name = "cboATISEditorRate"
        Me.cboATISEditorRate.Size = New System.Drawing.Size(121, 21)
        Me.cboATISEditorRate.TabIndex = 2
        '
        'tabATISEditor
        '
        Me.tabATISEditor.Controls.Add(Me.tabATISEditorDefault)
        Me.tabATISEditor.Controls.Add(Me.tabATISEditorArrival)
        Me.tabATISEditor.Controls.Add(Me.tabATISEditorDeparture)
        Me.tabATISEditor.Controls.Add(Me.TabATISEditorVOLMET)
        Me.tabATISEditor.Location = New System.Drawing.Point(12, 39)
        Me.tabATISEditor.Name = "tabATISEditor"
        Me.tabATISEditor.SelectedIndex = 0
        Me.tabATISEditor.Size = New System.Drawing.Size(707, 245)
        Me.tabATISEditor.TabIndex = 4
        '
        'tabATISEditorDefault
        '
        Me.tabATISEditorDefault.Controls.Add(Me.TextBox4)
        Me.tabATISEditorDefault.Controls.Add(Me.Label9)
        Me.tabATISEditorDefault.Controls.Add(Me.txtIntro)
        Me.tabATISEditorDefault.Controls.Add(Me.Label6)
        Me.tabATISEditorDefault.Location = New System.Drawing.Point(4, 22)
        Me.tabATISEditorDefault.Name = "tabATISEditorDefault"
        Me.tabATISEditorDefault.Padding = New System.Windows.Forms.Padding(3)
        Me.tabATISEditorDefault.Size = New System.Drawing.Size(699, 219)
        Me.tabATISEditorDefault.TabIndex = 2
        Me.tabATISEditorDefault.Text = "Default"
        Me.tabATISEditorDefault.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(61, 193)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(632, 20)
        Me.TextBox4.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 196)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "END"
        '
        'txtIntro
        '
        Me.txtIntro.Location = New System.Drawing.Point(61, 8)
        Me.txtIntro.Name = "txtIntro"
        Me.txtIntro.Size = New System.Drawing.Size(632, 20)
        Me.txtIntro.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "START"
        '
        'tabATISEditorArrival
        '
        Me.tabATISEditorArrival.Location = New System.Drawing.Point(4, 22)
        Me.tabATISEditorArrival.Name = "tabATISEditorArrival"
        Me.tabATISEditorArrival.Padding = New System.Windows.Forms.Padding(3)
        Me.tabATISEditorArrival.Size = New System.Drawing.Size(699, 219)
        Me.tabATISEditorArrival.TabIndex = 1
        Me.tabATISEditorArrival.Text = "Arrival"
        Me.tabATISEditorArrival.UseVisualStyleBackColor = True
        '
        'tabATISEditorDeparture
        '
        Me.tabATISEditorDeparture.Controls.Add(Me.Label5)
        Me.tabATISEditorDeparture.Controls.Add(Me.cboATISEditorGender)
        Me.tabATISEditorDeparture.Controls.Add(Me.Label4)
        Me.tabATISEditorDeparture.Controls.Add(Me.Label3)
        Me.tabATISEditorDeparture.Controls.Add(Me.Label2)
        Me.tabATISEditorDeparture.Controls.Add(Me.cboATISEditorRate)
        Me.tabATISEditorDeparture.Controls.Add(Me.txtATISEditRemarks)
        Me.tabATISEditorDeparture.Controls.Add(Me.txtATISEditFormat)
        Me.tabATISEditorDeparture.Location = New System.Drawing.Point(4, 22)
        Me.tabATISEditorDeparture.Name = "tabATISEditorDeparture"
        Me.tabATISEditorDeparture.Padding = New System.Windows.Forms.Padding(3)
        Me.tabATISEditorDeparture.Size = New System.Drawing.Size(699, 219)
        Me.tabATISEditorDeparture.TabIndex = 0
        Me.tabATISEditorDeparture.Text = "Departure"
        Me.tabATISEditorDeparture.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(195, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Gender"
        '
        'cboATISEditorGender
        '
        Me.cboATISEditorGender.FormattingEnabled = True
        Me.cboATISEditorGender.Items.AddRange(New Object() {"Male", "Female"})
        Me.cboATISEditorGender.Location = New System.Drawing.Point(257, 6)
        Me.cboATISEditorGender.Name = "cboATISEditorGender"
        Me.cboATISEditorGender.Size = New System.Drawing.Size(121, 21)
        Me.cboATISEditorGender.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Remarks"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Rate"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Format"
        '
        'TabATISEditorVOLMET
        '
        Me.TabATISEditorVOLMET.Controls.Add(Me.Button6)
        Me.TabATISEditorVOLMET.Location = New System.Drawing.Point(4, 22)
        Me.TabATISEditorVOLMET.Name = "TabATISEditorVOLMET"
        Me.TabATISEditorVOLMET.Padding = New System.Windows.Forms.Padding(3)
        Me.TabATISEditorVOLMET.Size = New System.Drawing.Size(699, 219)
        Me.TabATISEditorVOLMET.TabIndex = 3
        Me.TabATISEditorVOLMET.Text = "VOLMET"
        Me.TabATISEditorVOLMET.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(270, 88)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(159, 43)
        Me.Button6.TabIndex = 1
        Me.Button6.Text = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Station"
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(255, 12)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 21)
        Me.btnNew.TabIndex = 6
        Me.btnNew.Text = "New"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(640, 10)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'btnVarList
        '
        Me.btnVarList.Location = New System.Drawing.Point(559, 10)
        Me.btnVarList.Name = "btnVarList"
        Me.btnVarList.Size = New System.Drawing.Size(75, 23)
        Me.btnVarList.TabIndex = 8
        Me.btnVarList.Text = "Variable List"
        Me.btnVarList.UseVisualStyleBackColor = True
        '
        'frmATISEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(731, 325)
        Me.Controls.Add(Me.btnVarList)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tabATISEditor)
        Me.Controls.Add(Me.btnATISEditorClose)
        Me.Controls.Add(Me.cboATISEditorAirports)
        Me.Controls.Add(Me.btnLoad)
        Me.Name = "frmATISEditor"
        Me.Text = "ATIS Editor"
        Me.tabATISEditor.ResumeLayout(False)
        Me.tabATISEditorDefault.ResumeLayout(False)
        Me.tabATISEditorDefault.PerformLayout()
        Me.tabATISEditorDeparture.ResumeLayout(False)
        Me.tabATISEditorDeparture.PerformLayout()
        Me.TabATISEditorVOLMET.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents cboATISEditorAirports As System.Windows.Forms.ComboBox
    Friend WithEvents btnATISEditorClose As System.Windows.Forms.Button
    Friend WithEvents txtATISEditRemarks As System.Windows.Forms.TextBox
    Friend WithEvents txtATISEditFormat As System.Windows.Forms.TextBox
    Friend WithEvents cboATISEditorRate As System.Windows.Forms.ComboBox
    Friend WithEvents tabATISEditor As System.Windows.Forms.TabControl
    Friend WithEvents tabATISEditorDeparture As System.Windows.Forms.TabPage
    Friend WithEvents tabATISEditorArrival As System.Windows.Forms.TabPage
    Friend WithEvents tabATISEditorDefault As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboATISEditorGender As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TabATISEditorVOLMET As System.Windows.Forms.TabPage
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents txtIntro As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnVarList As System.Windows.Forms.Button
End Class
End Namespace
