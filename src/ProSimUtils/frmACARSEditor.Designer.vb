Namespace ProSimUtils
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmACARSEditor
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
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.McduTextBox = New System.Windows.Forms.TextBox()
        Me.MenuButton = New System.Windows.Forms.Button()
        Me.ProfilesListBox = New System.Windows.Forms.ListBox()
        Me.Lsk1LButton = New System.Windows.Forms.Button()
        Me.Lsk2LButton = New System.Windows.Forms.Button()
        Me.Lsk3LButton = New System.Windows.Forms.Button()
        Me.Lsk4LButton = New System.Windows.Forms.Button()
        Me.btnLSK5L = New System.Windows.Forms.Button()
        Me.Lsk6LButton = New System.Windows.Forms.Button()
        Me.Lsk1RButton = New System.Windows.Forms.Button()
        Me.btnLSK2R = New System.Windows.Forms.Button()
        Me.Lsk3RButton = New System.Windows.Forms.Button()
        Me.Lsk4RButton = New System.Windows.Forms.Button()
        Me.Lsk5RButton = New System.Windows.Forms.Button()
        Me.Lsk6RButton = New System.Windows.Forms.Button()
        Me.VariablesListBox = New System.Windows.Forms.ListBox()
        Me.LoadProfileButton = New System.Windows.Forms.Button()
        Me.btnAddVar = New System.Windows.Forms.Button()
        Me.lstACARSPages = New System.Windows.Forms.ListBox()
        Me.AcarsFilesLabel = New System.Windows.Forms.Label()
        Me.PagesLabel = New System.Windows.Forms.Label()
        Me.VariablesLabel = New System.Windows.Forms.Label()
        Me.lstElements = New System.Windows.Forms.ListBox()
        Me.AddPageButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(890, 330)
        Me.CloseButton.Name = "Button1"
        Me.CloseButton.Size = New System.Drawing.Size(75, 32)
        Me.CloseButton.TabIndex = 0
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'McduTextBox
        '
        Me.McduTextBox.BackColor = System.Drawing.Color.Black
        Me.McduTextBox.Enabled = False
        Me.McduTextBox.Location = New System.Drawing.Point(72, 29)
        Me.McduTextBox.Multiline = True
        Me.McduTextBox.Name = "txtMCDU"
        Me.McduTextBox.Size = New System.Drawing.Size(347, 288)
        Me.McduTextBox.TabIndex = 1
        '
        'MenuButton
        '
        Me.MenuButton.Location = New System.Drawing.Point(12, 289)
        Me.MenuButton.Name = "Button2"
        Me.MenuButton.Size = New System.Drawing.Size(54, 28)
        Me.MenuButton.TabIndex = 2
        Me.MenuButton.Text = "MENU"
        Me.MenuButton.UseVisualStyleBackColor = True
        '
        'ProfilesListBox
        '
        Me.ProfilesListBox.FormattingEnabled = True
        Me.ProfilesListBox.Location = New System.Drawing.Point(822, 29)
        Me.ProfilesListBox.Name = "lstACARSProfiles"
        Me.ProfilesListBox.Size = New System.Drawing.Size(143, 251)
        Me.ProfilesListBox.TabIndex = 3
        '
        'Lsk1LButton
        '
        Me.Lsk1LButton.Location = New System.Drawing.Point(12, 61)
        Me.Lsk1LButton.Name = "btnLSK1L"
        Me.Lsk1LButton.Size = New System.Drawing.Size(54, 31)
        Me.Lsk1LButton.TabIndex = 4
        Me.Lsk1LButton.Text = ">"
        Me.Lsk1LButton.UseVisualStyleBackColor = True
        '
        'Lsk2LButton
        '
        Me.Lsk2LButton.Location = New System.Drawing.Point(12, 98)
        Me.Lsk2LButton.Name = "btnLSK2L"
        Me.Lsk2LButton.Size = New System.Drawing.Size(54, 31)
        Me.Lsk2LButton.TabIndex = 5
        Me.Lsk2LButton.Text = ">"
        Me.Lsk2LButton.UseVisualStyleBackColor = True
        '
        'Lsk3LButton
        '
        Me.Lsk3LButton.Location = New System.Drawing.Point(12, 135)
        Me.Lsk3LButton.Name = "btnLSK3L"
        Me.Lsk3LButton.Size = New System.Drawing.Size(54, 31)
        Me.Lsk3LButton.TabIndex = 6
        Me.Lsk3LButton.Text = ">"
        Me.Lsk3LButton.UseVisualStyleBackColor = True
        '
        'Lsk4LButton
        '
        Me.Lsk4LButton.Location = New System.Drawing.Point(12, 172)
        Me.Lsk4LButton.Name = "btnLSK4L"
        Me.Lsk4LButton.Size = New System.Drawing.Size(54, 31)
        Me.Lsk4LButton.TabIndex = 7
        Me.Lsk4LButton.Text = ">"
        Me.Lsk4LButton.UseVisualStyleBackColor = True
        '
        'btnLSK5L
        '
        Me.btnLSK5L.Location = New System.Drawing.Point(12, 209)
        Me.btnLSK5L.Name = "btnLSK5L"
        Me.btnLSK5L.Size = New System.Drawing.Size(54, 31)
        Me.btnLSK5L.TabIndex = 8
        Me.btnLSK5L.Text = ">"
        Me.btnLSK5L.UseVisualStyleBackColor = True
        '
        'Lsk6LButton
        '
        Me.Lsk6LButton.Location = New System.Drawing.Point(12, 249)
        Me.Lsk6LButton.Name = "btnLSK6L"
        Me.Lsk6LButton.Size = New System.Drawing.Size(54, 31)
        Me.Lsk6LButton.TabIndex = 9
        Me.Lsk6LButton.Text = ">"
        Me.Lsk6LButton.UseVisualStyleBackColor = True
        '
        'Lsk1RButton
        '
        Me.Lsk1RButton.Location = New System.Drawing.Point(425, 61)
        Me.Lsk1RButton.Name = "btnLSK1R"
        Me.Lsk1RButton.Size = New System.Drawing.Size(54, 31)
        Me.Lsk1RButton.TabIndex = 4
        Me.Lsk1RButton.Text = "<"
        Me.Lsk1RButton.UseVisualStyleBackColor = True
        '
        'btnLSK2R
        '
        Me.btnLSK2R.Location = New System.Drawing.Point(425, 98)
        Me.btnLSK2R.Name = "btnLSK2R"
        Me.btnLSK2R.Size = New System.Drawing.Size(54, 31)
        Me.btnLSK2R.TabIndex = 5
        Me.btnLSK2R.Text = "<"
        Me.btnLSK2R.UseVisualStyleBackColor = True
        '
        'Lsk3RButton
        '
        Me.Lsk3RButton.Location = New System.Drawing.Point(425, 135)
        Me.Lsk3RButton.Name = "btnLSK3R"
        Me.Lsk3RButton.Size = New System.Drawing.Size(54, 31)
        Me.Lsk3RButton.TabIndex = 6
        Me.Lsk3RButton.Text = "<"
        Me.Lsk3RButton.UseVisualStyleBackColor = True
        '
        'Lsk4RButton
        '
        Me.Lsk4RButton.Location = New System.Drawing.Point(425, 172)
        Me.Lsk4RButton.Name = "btnLSK4R"
        Me.Lsk4RButton.Size = New System.Drawing.Size(54, 31)
        Me.Lsk4RButton.TabIndex = 7
        Me.Lsk4RButton.Text = "<"
        Me.Lsk4RButton.UseVisualStyleBackColor = True
        '
        'Lsk5RButton
        '
        Me.Lsk5RButton.Location = New System.Drawing.Point(425, 209)
        Me.Lsk5RButton.Name = "btnLSK5R"
        Me.Lsk5RButton.Size = New System.Drawing.Size(54, 31)
        Me.Lsk5RButton.TabIndex = 8
        Me.Lsk5RButton.Text = "<"
        Me.Lsk5RButton.UseVisualStyleBackColor = True
        '
        'Lsk6RButton
        '
        Me.Lsk6RButton.Location = New System.Drawing.Point(425, 249)
        Me.Lsk6RButton.Name = "btnLSK6R"
        Me.Lsk6RButton.Size = New System.Drawing.Size(54, 31)
        Me.Lsk6RButton.TabIndex = 9
        Me.Lsk6RButton.Text = "<"
        Me.Lsk6RButton.UseVisualStyleBackColor = True
        '
        'VariablesListBox
        '
        Me.VariablesListBox.FormattingEnabled = True
        Me.VariablesListBox.Location = New System.Drawing.Point(156, 344)
        Me.VariablesListBox.Name = "lstACARSVariables"
        Me.VariablesListBox.Size = New System.Drawing.Size(182, 121)
        Me.VariablesListBox.TabIndex = 10
        '
        'LoadProfileButton
        '
        Me.LoadProfileButton.Location = New System.Drawing.Point(822, 286)
        Me.LoadProfileButton.Name = "btnLoadProfile"
        Me.LoadProfileButton.Size = New System.Drawing.Size(143, 29)
        Me.LoadProfileButton.TabIndex = 11
        Me.LoadProfileButton.Text = "Load Profile"
        Me.LoadProfileButton.UseVisualStyleBackColor = True
        '
        'btnAddVar
        '
        Me.btnAddVar.Location = New System.Drawing.Point(156, 471)
        Me.btnAddVar.Name = "btnAddVar"
        Me.btnAddVar.Size = New System.Drawing.Size(182, 31)
        Me.btnAddVar.TabIndex = 12
        Me.btnAddVar.Text = "Add Var"
        Me.btnAddVar.UseVisualStyleBackColor = True
        '
        'lstACARSPages
        '
        Me.lstACARSPages.FormattingEnabled = True
        Me.lstACARSPages.Location = New System.Drawing.Point(673, 29)
        Me.lstACARSPages.Name = "lstACARSPages"
        Me.lstACARSPages.Size = New System.Drawing.Size(143, 251)
        Me.lstACARSPages.TabIndex = 13
        '
        'AcarsFilesLabel
        '
        Me.AcarsFilesLabel.AutoSize = True
        Me.AcarsFilesLabel.Location = New System.Drawing.Point(819, 13)
        Me.AcarsFilesLabel.Name = "Label1"
        Me.AcarsFilesLabel.Size = New System.Drawing.Size(67, 13)
        Me.AcarsFilesLabel.TabIndex = 14
        Me.AcarsFilesLabel.Text = "ACARS Files"
        '
        'PagesLabel
        '
        Me.PagesLabel.AutoSize = True
        Me.PagesLabel.Location = New System.Drawing.Point(670, 13)
        Me.PagesLabel.Name = "Label2"
        Me.PagesLabel.Size = New System.Drawing.Size(37, 13)
        Me.PagesLabel.TabIndex = 15
        Me.PagesLabel.Text = "Pages"
        '
        'VariablesLabel
        '
        Me.VariablesLabel.AutoSize = True
        Me.VariablesLabel.Location = New System.Drawing.Point(153, 320)
        Me.VariablesLabel.Name = "Label3"
        Me.VariablesLabel.Size = New System.Drawing.Size(50, 13)
        Me.VariablesLabel.TabIndex = 16
        Me.VariablesLabel.Text = "Variables"
        '
        'lstElements
        '
        Me.lstElements.FormattingEnabled = True
        Me.lstElements.Location = New System.Drawing.Point(485, 29)
        Me.lstElements.Name = "lstElements"
        Me.lstElements.Size = New System.Drawing.Size(182, 251)
        Me.lstElements.TabIndex = 17
        '
        'AddPageButton
        '
        Me.AddPageButton.Location = New System.Drawing.Point(673, 286)
        Me.AddPageButton.Name = "btnAddPage"
        Me.AddPageButton.Size = New System.Drawing.Size(143, 29)
        Me.AddPageButton.TabIndex = 18
        Me.AddPageButton.Text = "Add Page"
        Me.AddPageButton.UseVisualStyleBackColor = True
        '
        'frmACARSEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 505)
        Me.Controls.Add(Me.AddPageButton)
        Me.Controls.Add(Me.lstElements)
        Me.Controls.Add(Me.VariablesLabel)
        Me.Controls.Add(Me.PagesLabel)
        Me.Controls.Add(Me.AcarsFilesLabel)
        Me.Controls.Add(Me.lstACARSPages)
        Me.Controls.Add(Me.btnAddVar)
        Me.Controls.Add(Me.LoadProfileButton)
        Me.Controls.Add(Me.VariablesListBox)
        Me.Controls.Add(Me.Lsk6RButton)
        Me.Controls.Add(Me.Lsk6LButton)
        Me.Controls.Add(Me.Lsk5RButton)
        Me.Controls.Add(Me.btnLSK5L)
        Me.Controls.Add(Me.Lsk4RButton)
        Me.Controls.Add(Me.Lsk3RButton)
        Me.Controls.Add(Me.Lsk4LButton)
        Me.Controls.Add(Me.btnLSK2R)
        Me.Controls.Add(Me.Lsk3LButton)
        Me.Controls.Add(Me.Lsk1RButton)
        Me.Controls.Add(Me.Lsk2LButton)
        Me.Controls.Add(Me.Lsk1LButton)
        Me.Controls.Add(Me.ProfilesListBox)
        Me.Controls.Add(Me.MenuButton)
        Me.Controls.Add(Me.McduTextBox)
        Me.Controls.Add(Me.CloseButton)
        Me.Name = "frmACARSEditor"
        Me.Text = "frmACARSEditor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents McduTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MenuButton As System.Windows.Forms.Button
    Friend WithEvents ProfilesListBox As System.Windows.Forms.ListBox
    Friend WithEvents Lsk1LButton As System.Windows.Forms.Button
    Friend WithEvents Lsk2LButton As System.Windows.Forms.Button
    Friend WithEvents Lsk3LButton As System.Windows.Forms.Button
    Friend WithEvents Lsk4LButton As System.Windows.Forms.Button
    Friend WithEvents btnLSK5L As System.Windows.Forms.Button
    Friend WithEvents Lsk6LButton As System.Windows.Forms.Button
    Friend WithEvents Lsk1RButton As System.Windows.Forms.Button
    Friend WithEvents btnLSK2R As System.Windows.Forms.Button
    Friend WithEvents Lsk3RButton As System.Windows.Forms.Button
    Friend WithEvents Lsk4RButton As System.Windows.Forms.Button
    Friend WithEvents Lsk5RButton As System.Windows.Forms.Button
    Friend WithEvents Lsk6RButton As System.Windows.Forms.Button
    Friend WithEvents VariablesListBox As System.Windows.Forms.ListBox
    Friend WithEvents LoadProfileButton As System.Windows.Forms.Button
    Friend WithEvents btnAddVar As System.Windows.Forms.Button
    Friend WithEvents lstACARSPages As System.Windows.Forms.ListBox
    Friend WithEvents AcarsFilesLabel As System.Windows.Forms.Label
    Friend WithEvents PagesLabel As System.Windows.Forms.Label
    Friend WithEvents VariablesLabel As System.Windows.Forms.Label
    Friend WithEvents lstElements As System.Windows.Forms.ListBox
    Friend WithEvents AddPageButton As System.Windows.Forms.Button
End Class
End Namespace
