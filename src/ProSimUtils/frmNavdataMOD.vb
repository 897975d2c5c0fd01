' A Windows Forms tool that edits a navdata Access database in place on background threads. One
' button rebuilds the FullName of every approach row in Terminals from a pattern matched against
' its Name, optionally only for names carrying a trailing letter. Another copies each airport's
' elevation onto its runways. The worker threads reach ProgressBar1 through Invoke. The Load
' handler enables GroupBox1 only when the database file exists.
Option Compare Text
Imports System.Data.OleDb
Imports System.IO
Namespace ProSimUtils
Public Class frmNavdataMOD
    ''' <summary>
    ''' The database path is fixed under the user's roaming ApplicationData folder and is appended
    ''' to the Jet 4.0 OLE DB prefix in _navdataString each time a connection is opened.
    ''' </summary>
    Private _Navdatafile As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Navdata\nd.mdb"
    Private _navdataString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="
    ''' <summary>
    ''' Copied from RadioButton2 on the UI thread just before the worker starts, so UpdateThread
    ''' never reads the radio buttons itself.
    ''' </summary>
    Private onlySuffixes As Boolean = False
    ''' <summary>
    ''' Raised from the worker thread, so its handler runs there and must marshal to the UI thread.
    ''' </summary>
    Private Event UpdateProgressBar As ProgressHandler
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim response As MsgBoxResult = MsgBox("This will update your navdata file" + vbNewLine + "Are you sure you want to continue?", _
                                    MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, "NAVDATA UPDATE")
        If response = MsgBoxResult.Ok Then
            onlySuffixes = RadioButton2.Checked
            Dim th As Threading.Thread = _
            New Threading.Thread(AddressOf UpdateThread)
            th.IsBackground = True
            th.Start()
        End If

    End Sub
    Private Sub UpdateThread()

        Dim apID As Integer = 0
        Dim fName As String = ""
        Dim name As String = ""
        Dim suffix As String = ""
        ' Group 1 is the first character, group 2 is two digits plus an optional character, and
        ' group 4 is a character after an optional hyphen. "I08-Y" gives I, 08, Y; "R26LZ" gives
        ' R, 26L, Z; "I08R" gives I, 08R and leaves group 4 unmatched.
        Dim pattern As String = "^(\w)(\d\d\w?)(-?(\w))?"
        Dim match As System.Text.RegularExpressions.Match = Nothing

        Dim step1 = 0
        Dim NavDB As OleDbConnection = Nothing

        Try
            NavDB = New OleDbConnection(_navdataString + _Navdatafile)
            NavDB.Open()
            '----PRIMERO LAS APROXIMACIONES
            Dim appDA As New OleDbDataAdapter("SELECT ID, FullName, Name FROM Terminals WHERE Proc=3 ORDER BY ID ASC", NavDB)
            Dim appTable As New DataTable("Terminals")
            appDA.Fill(appTable)
            If Me.ProgressBar1.InvokeRequired Then
                Me.Invoke(New MethodInvoker(Sub() Me.ProgressBar1.Maximum = appTable.Rows.Count()))
            Else
                Me.ProgressBar1.Maximum = appTable.Rows.Count()
            End If

            For Each row As DataRow In appTable.Rows
                apID = row(0)
                name = row(2)
                match = System.Text.RegularExpressions.Regex.Match(name, pattern)
                ' Progress is reported before the skip test so that skipped rows still advance the
                ' bar; it lags one row behind and is forced to Maximum after the loop.
                RaiseEvent UpdateProgressBar(step1)
                step1 += 1
                ' In suffix-only mode, rows whose name has no trailing letter, or whose name does
                ' not match at all, keep their FullName.
                If (Not match.Groups(4).Success And onlySuffixes) Then
                    Continue For
                End If
                ' Option Compare Text makes these Case tests case-insensitive, so "d" also maps to
                ' VOR. A failed match yields an empty group 1 and falls to "---".
                Select Case match.Groups(1).Value
                    Case "D", "S", "V"
                        suffix = "VOR"
                    Case "Q", "N"
                        suffix = "NDB"
                    Case "P"
                        suffix = "GPS"
                    Case "I"
                        suffix = "ILS"
                    Case "G"
                        suffix = "IGS"
                    Case "J"
                        suffix = "GLS"
                    Case "R"
                        suffix = "RNAV"
                    Case "T"
                        suffix = "TAC"
                    Case "B", "L"
                        suffix = "LOC"
                    Case "X"
                        suffix = "LDA"
                    Case Else
                        suffix = "---"
                End Select
                ' "R26LZ" becomes "R26LZ RNAVZ 26L", and "I08-Y" becomes "I08-Y ILSY 08".
                fName = name + " " + suffix + match.Groups(4).Value + " " + match.Groups(2).Value
                ' OLE DB binds ? placeholders by position and not by name, so the parameters below
                ' must be added in FullName, ID order.
                Dim QUERY As String = "UPDATE [Terminals] SET [FullName]=? WHERE [ID]=?"
                Using command As New OleDbCommand(QUERY, NavDB)
                    command.Parameters.AddWithValue("@FullName", fName)
                    command.Parameters.AddWithValue("@ID", apID)
                    command.ExecuteNonQuery()
                End Using
            Next
            appDA = Nothing
            appTable = Nothing
            ' The connection is closed before the UI update; the Finally block still disposes it
            ' if any step throws.
            NavDB.Close()
            If Me.ProgressBar1.InvokeRequired Then
                Me.Invoke(New MethodInvoker(Sub() Me.ProgressBar1.Value = Me.ProgressBar1.Maximum))
            Else
                Me.ProgressBar1.Value = Me.ProgressBar1.Maximum
            End If
            MsgBox("Done!")
        Catch exc As Exception
            ' Any failure, including one partway through the loop, only shows a message. Rows
            ' updated before it stay changed.
            MsgBox(exc.ToString())
        Finally
            If NavDB IsNot Nothing Then NavDB.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' With the file missing, GroupBox1 is disabled along with every control inside it.
    ''' </summary>
    Private Sub _setControls(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "TOOLS"
        Me.Icon = Acars.ResourceStrings.ProSimUtilsIcon
        Me.ProgressBar1.Value = 0
        Me.RadioButton1.Checked = True
        With Me.Label1
            If File.Exists(_Navdatafile) Then
                .BackColor = Color.Green
                .ForeColor = Color.White
                .Text = "NAVDATA FILE FOUND"
                Me.GroupBox1.Enabled = True
            Else
                .BackColor = Color.Red
                .ForeColor = Color.White
                .Text = "NAVDATA FILE NOT FOUND"
                Me.GroupBox1.Enabled = False
            End If
        End With
    End Sub

    Private Delegate Sub ProgressHandler(ByVal p0 As Integer)

    ''' <summary>
    ''' RaiseEvent calls this handler synchronously on the worker thread. Invoke blocks the worker
    ''' until the UI thread has set the value.
    ''' </summary>
    Private Sub frmNavdataMOD_UpdateProgressBar(ByVal p0 As Integer) Handles Me.UpdateProgressBar

        If Me.ProgressBar1.InvokeRequired Then
            Me.Invoke(New MethodInvoker(Sub()
                                            Me.ProgressBar1.Value = p0
                                        End Sub))
        Else
            Me.ProgressBar1.Value = p0

        End If

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim response As MsgBoxResult = MsgBox("This will update your navdata file" + vbNewLine + "Are you sure you want to continue?", _
                                    MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, "NAVDATA UPDATE")
        If response = MsgBoxResult.Ok Then
            Dim th As Threading.Thread = _
            New Threading.Thread(AddressOf FILL_ELEV)
            th.IsBackground = True
            th.Start()
        End If
    End Sub

    ''' <summary>
    ''' Runs as a single set-based UPDATE, so the progress bar has just one step, set to Maximum 1
    ''' once the statement returns.
    ''' </summary>
    Private Sub FILL_ELEV()
        Dim NavDB As OleDbConnection = Nothing
        Try
            NavDB = New OleDbConnection(_navdataString + _Navdatafile)
            NavDB.Open()

            If Me.ProgressBar1.InvokeRequired Then
                Me.Invoke(New MethodInvoker(Sub() Me.ProgressBar1.Maximum = 1))
            Else
                Me.ProgressBar1.Maximum = 1

            End If

            ' This Jet join-update writes each airport's Elevation into every runway whose
            ' AirportID matches. Runways with no matching airport are left unchanged.
            Dim QUERY As String = "UPDATE Airports INNER JOIN Runways ON Airports.ID = Runways.AirportID SET Runways.Elevation = [Airports].[Elevation]"
            Using command As New OleDbCommand(QUERY, NavDB)
                command.ExecuteNonQuery()
            End Using
            NavDB.Close()

            If Me.ProgressBar1.InvokeRequired Then
                Me.Invoke(New MethodInvoker(Sub() Me.ProgressBar1.Value = Me.ProgressBar1.Maximum))
            Else
                Me.ProgressBar1.Value = Me.ProgressBar1.Maximum
            End If
            MsgBox("Done!")
        Catch exc As Exception
            MsgBox(exc.ToString())
        Finally
            If NavDB IsNot Nothing Then NavDB.Dispose()
        End Try

    End Sub
End Class
End Namespace
