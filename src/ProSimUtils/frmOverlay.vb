' A borderless overlay form where black pixels are made transparent through TransparencyKey, so
' only the drawn text shows. Clicking Button1 clears the surface to black and draws TextBox1's
' text in yellow upper case at coordinates read from frmOverlayAlign. Drawing goes through
' CreateGraphics, so a repaint of the form erases it.
Namespace ProSimUtils
Public Class frmOverlay
    Public Enum WARN_COLOR
        AMBER
        RED
        YELLOW
        GREEN
        BLUE
    End Enum
    Public Sub New()

        Me.SetStyle(System.Windows.Forms.ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = System.Drawing.Color.Transparent
        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' Black is the colour drawText clears to, which makes everything except the glyphs
        ' see-through.
        Me.TransparencyKey = System.Drawing.Color.Black

    End Sub


    Sub drawText(ByVal drawString As String, ByVal x As Single, ByVal y As Single)
        'Create a new font.
        Using drawFont As New Font("Arial", 10)
            'Create a new brush.
            Using drawBrush As New SolidBrush(Color.Yellow)

                Using drawFormat As New StringFormat()
                    Using formGraphics As Graphics = Me.CreateGraphics()
                        ' Clearing first removes any previously drawn string, so only the latest
                        ' text remains visible.
                        formGraphics.Clear(Color.Black)
                        formGraphics.DrawString(drawString.ToUpper, drawFont, drawBrush, x, y, drawFormat)
                    End Using
                End Using
            End Using
        End Using

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        drawText(TextBox1.Text, frmOverlayAlign.x, frmOverlayAlign.y)
    End Sub

    Private Sub frmOverlay_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The size and screen position are fixed on every load, overriding the designer values.
        Me.Width = 916
        Me.Height = 489
        Me.Location = New System.Drawing.Point(-1, 4)
    End Sub
End Class
End Namespace
