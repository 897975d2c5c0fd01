' Paints the form black on load and lets a menu item toggle its window border.
Imports System.Drawing
Imports System.Windows

Namespace ProSimUtils
Public Class frmElecDisplay
    Private Sub frmElecDisplay_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.BackColor = Color.Black
    End Sub

    Private Sub HideBorderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HideBorderToolStripMenuItem.Click
        ' Any style but None becomes None; restoring always gives Fixed3D, not necessarily the
        ' form's starting border.
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        Else
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        End If
    End Sub
End Class
End Namespace
