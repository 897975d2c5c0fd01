' Lets the user move a text position on the overlay form in steps of 5 units. Loading sets the
' start point to (600, 150) and shows the overlay. Each arrow button then shifts x or y and
' redraws the marker text at the new point.
Namespace ProSimUtils
Public Class frmOverlayAlign

    ''' <summary>
    ''' All four button handlers share these fields, and they are public so code outside the form
    ''' can read them.
    ''' </summary>
    Public x, y As Single

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load

        x = 600
        y = 150
        frmOverlay.Show()

    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        y = y - 5
        frmOverlay.drawText("XXXXXXXXX", x, y)
    End Sub

    Private Sub btnRight_Click(sender As Object, e As EventArgs) Handles btnRight.Click
        x = x + 5
        frmOverlay.drawText("XXXXXXXXX", x, y)
    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click

        y = y + 5
        frmOverlay.drawText("XXXXXXXXX", x, y)
    End Sub

    Private Sub btnLeft_Click(sender As Object, e As EventArgs) Handles btnLeft.Click
        x = x - 5
        frmOverlay.drawText("XXXXXXXXX", x, y)
    End Sub

End Class
End Namespace
