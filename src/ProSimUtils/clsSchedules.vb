' Holds the schedule table and a status flag for the schedules module. The constructor marks
' status FAIL, creates an empty DataTable, and switches to OK only when loadSchedules returns
' True. The load and save routines only log a line and return True, and insert, update and delete
' just return True. The table therefore stays empty and has no columns.
Namespace ProSimUtils
Public Class clsSchedules

    Private MODULE_NAME As String = "SCHEDULES"

    Public Structure _INFO
        Dim status As STATUS
    End Structure
    Public info As _INFO

    Public ReadOnly Property schedules As DataTable
        Get
            Return Me._schedules
        End Get
    End Property
    ''' <summary>
    ''' The public field and the read-only schedules property expose the same table object.
    ''' </summary>
    Public _schedules As DataTable

    Private scheduleDef As String() = {"FLIGHTNR", "ORIGIN", "STA", "STD"}

    Public Sub New()

        ' Starts as FAIL so that OK is set only once loading reports success.
        info.status = STATUS.FAIL

        mySYS.log.addlog(String.Format("Initializing {0} Module", MODULE_NAME), clsLog.Level.INFO, MODULE_NAME)

        Me._schedules = New DataTable

        If loadSchedules() Then
            info.status = STATUS.OK
        End If

    End Sub

    ''' <summary>
    ''' Takes no arguments and returns True without touching the table.
    ''' </summary>
    Public Function insertSchedule() As Boolean
        Try
            Return True
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            Return False
        End Try
    End Function

    Public Function updateSchedule() As Boolean
        Try
            Return True
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            Return False
        End Try
    End Function

    Public Function deleteSchedule() As Boolean
        Try
            Return True
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            Return False
        End Try
    End Function

    Private Function loadSchedules() As Boolean
        Try
            mySYS.log.addlog("Loading schedules file...", clsLog.Level.DEBUG, MODULE_NAME)
            Return True
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            Return False
        End Try
    End Function

    Private Function saveSchedules() As Boolean
        Try
            mySYS.log.addlog("Saving schedules file...", clsLog.Level.DEBUG, MODULE_NAME)
            Return True
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            Return False
        End Try
    End Function

End Class
End Namespace
