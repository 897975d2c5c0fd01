Namespace ProSimUtils
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessages
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MessageGrid = New System.Windows.Forms.DataGridView()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.FirstTextBox = New System.Windows.Forms.TextBox()
        Me.ProcessorUplinkBox = New System.Windows.Forms.TextBox()
        Me.ThirdTextBox = New System.Windows.Forms.TextBox()
        CType(Me.MessageGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MessageGrid
        '
        Me.MessageGrid.AllowUserToAddRows = False
        Me.MessageGrid.AllowUserToDeleteRows = False
        Me.MessageGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MessageGrid.Location = New System.Drawing.Point(12, 68)
        Me.MessageGrid.Name = "dg_new"
        Me.MessageGrid.ReadOnly = True
        Me.MessageGrid.Size = New System.Drawing.Size(884, 304)
        Me.MessageGrid.TabIndex = 1
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(757, 378)
        Me.CloseButton.Name = "btn_ACARSmsg_close"
        Me.CloseButton.Size = New System.Drawing.Size(139, 23)
        Me.CloseButton.TabIndex = 4
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Enabled = True
        Me.RefreshTimer.Interval = 1000
        '
        'FirstTextBox
        '
        Me.FirstTextBox.Location = New System.Drawing.Point(12, 42)
        Me.FirstTextBox.Name = "TextBox1"
        Me.FirstTextBox.Size = New System.Drawing.Size(100, 20)
        Me.FirstTextBox.TabIndex = 5
        '
        'ProcessorUplinkBox
        '
        Me.ProcessorUplinkBox.Location = New System.Drawing.Point(12, 12)
        Me.ProcessorUplinkBox.Name = "txtProcessorUplink"
        Me.ProcessorUplinkBox.Size = New System.Drawing.Size(100, 20)
        Me.ProcessorUplinkBox.TabIndex = 6
        '
        'ThirdTextBox
        '
        Me.ThirdTextBox.Location = New System.Drawing.Point(118, 12)
        Me.ThirdTextBox.Name = "TextBox3"
        Me.ThirdTextBox.Size = New System.Drawing.Size(100, 20)
        Me.ThirdTextBox.TabIndex = 7
        '
        'frmMessages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(903, 408)
        Me.Controls.Add(Me.ThirdTextBox)
        Me.Controls.Add(Me.ProcessorUplinkBox)
        Me.Controls.Add(Me.FirstTextBox)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.MessageGrid)
        Me.Name = "frmMessages"
        Me.Text = "ACARS Messages"
        CType(Me.MessageGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MessageGrid As System.Windows.Forms.DataGridView
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents FirstTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ProcessorUplinkBox As System.Windows.Forms.TextBox
    Friend WithEvents ThirdTextBox As System.Windows.Forms.TextBox
End Class
End Namespace
