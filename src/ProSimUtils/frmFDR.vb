' Shows live simulator readings: a timer copies speed, altitude, position, heading, weather and
' door values from shared simulator data into text boxes. Loading the form starts the timer and
' closing it stops it. Any exception during a tick stops polling, reports that the simulator isn't
' running and closes the form.
Option Compare Text
Option Explicit On
Namespace ProSimUtils
Public Class frmFDR

    Private Sub frmFDR_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Timer1.Enabled = False
    End Sub

    Private Sub frmFDR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try


            'PLANE DATA
            '----------
            txt_fs_ias.Text = mySYS.fs.Airdata.ias
            txt_fs_altitude.Text = mySYS.fs.Airdata.altitude
            txt_fs_aircraft.Text = mySYS.fs.sim.aircraft


            txt_fs_fsuipc.Text = mySYS.fs.sim.FSUIPCversion
            txt_fs_lat.Text = mySYS.fs.Airdata.lat
            txt_fs_lon.Text = mySYS.fs.Airdata.lon
            txt_fs_hdg.Text = mySYS.fs.Airdata.tHdg

            'Weather
            TextBox2.Text = mySYS.fs.Environment.oat
            TextBox3.Text = mySYS.fs.Environment.windSpeed
            TextBox4.Text = mySYS.fs.Environment.windDir

            'airdata
            TextBox5.Text = mySYS.fs.Airdata.tas
            TextBox6.Text = mySYS.fs.Airdata.gs

            ' The four door values are joined with no separator, so values 0, 1, 0, 0 show as
            ' 0100.
            TextBox1.Text = mySYS.fs.Systems.doors(0) & mySYS.fs.Systems.doors(1) & mySYS.fs.Systems.doors(2) & mySYS.fs.Systems.doors(3)

        Catch ex As Exception
            ' Stopped before the message box so ticks can't raise more error boxes while it is
            ' open.
            Timer1.Enabled = False
            MsgBox("FS is not running.", MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
        End Try


    End Sub

    Private Sub btnFDRExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFDRExit.Click
        Me.Close()
    End Sub

End Class
End Namespace
