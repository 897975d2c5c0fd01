Option Compare Text

Namespace ProSimUtils
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLog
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
        Me.btn_log_close = New System.Windows.Forms.Button()
        Me.txtLogWindow = New System.Windows.Forms.TextBox()
        Me.timerAutoUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.chkLogAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.btnLogUpdateOnce = New System.Windows.Forms.Button()
        Me.btnLogPurge = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btn_log_close
        '
        Me.btn_log_close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_log_close.Location = New System.Drawing.Point(681, 292)
        Me.btn_log_close.Name = "btn_log_close"
        Me.btn_log_close.Size = New System.Drawing.Size(107, 23)
        Me.btn_log_close.TabIndex = 1
        Me.btn_log_close.Text = "Close"
        Me.btn_log_close.UseVisualStyleBackColor = True
        '
        'txtLogWindow
        '
        Me.txtLogWindow.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLogWindow.Location = New System.Drawing.Point(12, 12)
        Me.txtLogWindow.Multiline = True
        Me.txtLogWindow.Name = "txtLogWindow"
        Me.txtLogWindow.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLogWindow.Size = New System.Drawing.Size(776, 274)
        Me.txtLogWindow.TabIndex = 2
        '
        'timerAutoUpdate
        '
        Me.timerAutoUpdate.Interval = 1000
        '
        'chkLogAutoUpdate
        '
        Me.chkLogAutoUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkLogAutoUpdate.AutoSize = True
        Me.chkLogAutoUpdate.Location = New System.Drawing.Point(12, 296)
        Me.chkLogAutoUpdate.Name = "chkLogAutoUpdate"
        Me.chkLogAutoUpdate.Size = New System.Drawing.Size(86, 17)
        Me.chkLogAutoUpdate.TabIndex = 3
        Me.chkLogAutoUpdate.Text = "Auto Update"
        Me.chkLogAutoUpdate.UseVisualStyleBackColor = True
        '
        'btnLogUpdateOnce
        '
        Me.btnLogUpdateOnce.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLogUpdateOnce.Location = New System.Drawing.Point(104, 292)
        Me.btnLogUpdateOnce.Name = "btnLogUpdateOnce"
        Me.btnLogUpdateOnce.Size = New System.Drawing.Size(91, 23)
        Me.btnLogUpdateOnce.TabIndex = 4
        Me.btnLogUpdateOnce.Text = "Update Once"
        Me.btnLogUpdateOnce.UseVisualStyleBackColor = True
        '
        'btnLogPurge
        '
        Me.btnLogPurge.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLogPurge.Location = New System.Drawing.Point(201, 292)
        Me.btnLogPurge.Name = "btnLogPurge"
        Me.btnLogPurge.Size = New System.Drawing.Size(91, 23)
        Me.btnLogPurge.TabIndex = 5
        Me.btnLogPurge.Text = "Purge Files"
        Me.btnLogPurge.UseVisualStyleBackColor = True
        '
        'frmLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 322)
        Me.Controls.Add(Me.btnLogPurge)
        Me.Controls.Add(Me.btnLogUpdateOnce)
        Me.Controls.Add(Me.chkLogAutoUpdate)
        Me.Controls.Add(Me.txtLogWindow)
        Me.Controls.Add(Me.btn_log_close)
        Me.Name = "frmLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Log"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_log_close As System.Windows.Forms.Button
    Friend WithEvents txtLogWindow As System.Windows.Forms.TextBox
    Friend WithEvents timerAutoUpdate As System.Windows.Forms.Timer
    Friend WithEvents chkLogAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents btnLogUpdateOnce As System.Windows.Forms.Button
    Friend WithEvents btnLogPurge As System.Windows.Forms.Button
End Class
End Namespace
