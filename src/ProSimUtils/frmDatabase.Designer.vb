Namespace ProSimUtils
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDatabase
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
        Me.FileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.ImportButton = New System.Windows.Forms.Button()
        Me.PathTextBox = New System.Windows.Forms.TextBox()
        Me.TablesComboBox = New System.Windows.Forms.ComboBox()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.FieldMappingTextBox = New System.Windows.Forms.TextBox()
        Me.QueryButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.FileDialog.FileName = "OpenFileDialog1"
        Me.FileDialog.InitialDirectory = "c:\"
        '
        'Button1
        '
        Me.CloseButton.Location = New System.Drawing.Point(550, 256)
        Me.CloseButton.Name = "Button1"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 0
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.ImportButton.Location = New System.Drawing.Point(449, 142)
        Me.ImportButton.Name = "btnImport"
        Me.ImportButton.Size = New System.Drawing.Size(75, 23)
        Me.ImportButton.TabIndex = 1
        Me.ImportButton.Text = "Import"
        Me.ImportButton.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.PathTextBox.Enabled = False
        Me.PathTextBox.Location = New System.Drawing.Point(156, 79)
        Me.PathTextBox.Name = "txtPath"
        Me.PathTextBox.Size = New System.Drawing.Size(368, 20)
        Me.PathTextBox.TabIndex = 2
        '
        'cboTables
        '
        Me.TablesComboBox.FormattingEnabled = True
        Me.TablesComboBox.Location = New System.Drawing.Point(29, 79)
        Me.TablesComboBox.Name = "cboTables"
        Me.TablesComboBox.Size = New System.Drawing.Size(121, 21)
        Me.TablesComboBox.TabIndex = 3
        '
        'btnBrowse
        '
        Me.BrowseButton.Location = New System.Drawing.Point(530, 76)
        Me.BrowseButton.Name = "btnBrowse"
        Me.BrowseButton.Size = New System.Drawing.Size(75, 23)
        Me.BrowseButton.TabIndex = 4
        Me.BrowseButton.Text = "Browse"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'txtFieldMapping
        '
        Me.FieldMappingTextBox.Location = New System.Drawing.Point(29, 106)
        Me.FieldMappingTextBox.Multiline = True
        Me.FieldMappingTextBox.Name = "txtFieldMapping"
        Me.FieldMappingTextBox.Size = New System.Drawing.Size(301, 147)
        Me.FieldMappingTextBox.TabIndex = 5
        '
        'Button2
        '
        Me.QueryButton.Location = New System.Drawing.Point(378, 203)
        Me.QueryButton.Name = "Button2"
        Me.QueryButton.Size = New System.Drawing.Size(75, 23)
        Me.QueryButton.TabIndex = 6
        Me.QueryButton.Text = "QueryDB"
        Me.QueryButton.UseVisualStyleBackColor = True
        '
        'frmDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(637, 291)
        Me.Controls.Add(Me.QueryButton)
        Me.Controls.Add(Me.FieldMappingTextBox)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.TablesComboBox)
        Me.Controls.Add(Me.PathTextBox)
        Me.Controls.Add(Me.ImportButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Name = "frmDatabase"
        Me.Text = "frmDatabase"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents FileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents ImportButton As System.Windows.Forms.Button
    Friend WithEvents PathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TablesComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents FieldMappingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents QueryButton As System.Windows.Forms.Button
End Class
End Namespace
