' Fills a dropdown with airport names taken from the XML files in the ATIS template folder, loads
' the chosen template into mySYS.ATIS, and shows only the tab pages that match the template's
' type. The edit fields are then filled from the template's arrival section. A separate button
' starts a background thread that reads a word list and requests a speech download for each word,
' then re-enables the button on the UI thread.
Option Compare Text

Imports System.IO
Imports System.Threading
Imports System.Threading.Thread
Imports System.Xml

Namespace ProSimUtils
Public Class frmATISEditor

    Private Structure atisEntry

        Dim type As String
        Dim atisKind As ATISTYPE

        Enum ATISTYPE
            APPR = 1
            DEP = 2
            [DEFAULT] = 0
            VOLMET = 3
        End Enum

    End Structure

    Private ID As String = "ATISEDITOR"
    Private newATIS As atisEntry

    Private Sub btnATISEditorClose_Click(sender As System.Object, e As System.EventArgs) Handles btnATISEditorClose.Click
        Me.Close()

    End Sub

    Private Sub frmATISEditor_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Try
            'LOAD DROPDOWN WITH LIST OF AIRPORTS
            Dim di As DirectoryInfo = New DirectoryInfo(mySYS.ATIS.templatePath)

            Dim AryFi As FileInfo() = di.GetFiles("*.xml")
            Dim arrlist = New ArrayList

            Dim fi As FileInfo
            For Each fi In AryFi
                ' The name is upper-cased and cut at its first dot, so "egll.xml" becomes "EGLL"
                ' and "a.b.xml" becomes "A".
                arrlist.Add(fi.Name.ToUpper.Split(".")(0))
            Next

            cboATISEditorAirports.DataSource = arrlist
        Catch ex As Exception
            ' Any failure, such as a missing folder, is logged and leaves the dropdown without a
            ' list.
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, ID)

        End Try

    End Sub

    Private Sub btnLoad_Click(sender As System.Object, e As System.EventArgs) Handles btnLoad.Click

        ' With nothing selected, no template is loaded and the tab control stays hidden.
        If cboATISEditorAirports.Text = "" Then Exit Sub

        mySYS.ATIS.loadTemplate(cboATISEditorAirports.Text.ToLower)


        ' The tab page enable states change only for these three type values; any other type
        ' leaves them as the previous load set them.
        Select Case mySYS.ATIS.TEMPLATE.type.ToLower


            Case "default"

                For Each TP As TabPage In tabATISEditor.TabPages

                    If TP.Text.ToLower = "default" Then TP.Enabled = True
                    If TP.Text.ToLower = "arrival" Then TP.Enabled = False
                    If TP.Text.ToLower = "departure" Then TP.Enabled = False
                    If TP.Text.ToLower = "volmet" Then TP.Enabled = False

                Next


            Case "terminal"

                For Each TP As TabPage In tabATISEditor.TabPages

                    If TP.Text.ToLower = "default" Then TP.Enabled = False
                    If TP.Text.ToLower = "arrival" Then TP.Enabled = True
                    If TP.Text.ToLower = "departure" Then TP.Enabled = True
                    If TP.Text.ToLower = "volmet" Then TP.Enabled = False

                Next


            Case "volmet"
                For Each TP As TabPage In tabATISEditor.TabPages

                    If TP.Text.ToLower = "default" Then TP.Enabled = False
                    If TP.Text.ToLower = "arrival" Then TP.Enabled = False
                    If TP.Text.ToLower = "departure" Then TP.Enabled = False
                    If TP.Text.ToLower = "volmet" Then TP.Enabled = True

                Next


        End Select

        tabATISEditor.Visible = True

        ' These fields are always filled from ARRIVAL, whatever the template type.
        txtATISEditFormat.Text = mySYS.ATIS.TEMPLATE.ARRIVAL.format
        txtATISEditRemarks.Text = mySYS.ATIS.TEMPLATE.ARRIVAL.remarks
        cboATISEditorRate.Text = mySYS.ATIS.TEMPLATE.ARRIVAL.rate

    End Sub

    Private Sub Button3_Click(sender As Object, e As System.EventArgs) Handles Button3.Click
        downloadwavs()


    End Sub

    Private Sub downloadwavs()

        Try

            ' Stays disabled while the worker runs, so only one download thread is started at a
            ' time; the worker re-enables it on both success and failure.
            Button3.Enabled = False

            mySYS.log.addlog("Downloading WAVS...", clsLog.Level.INFO, ID)

            Dim t1 As New Thread(AddressOf downloadWavs_SUB)
            ' As a background thread, it does not keep the process alive once the application's
            ' foreground threads have ended.
            t1.IsBackground = True

            t1.Start()

        Catch ex As Exception
            handleException(ex, ID, "downloadwavs")
        End Try

    End Sub

    Private Sub downloadWavs_SUB()

        Try


            Dim voice As String = "mike"
            Dim gender As String = "male"

            Dim xmlPath = Acars.ApplicationLoader._configPath & "\words.xml"
            Dim phonetic As String
            Dim word As String

            Dim xmlDoc = New XmlDocument
            ' With no resolver, no external DTDs or entities are fetched while loading.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(xmlPath)
            Dim root = xmlDoc.DocumentElement

            For Each node As XmlNode In root.SelectNodes("/words/word")

                ' A word node missing either attribute throws, which ends the loop and skips all
                ' remaining words.
                word = node.Attributes("name").InnerText.Trim
                phonetic = node.Attributes("phonetic").InnerText.Trim
                Acars.SoundPlayer.DownloadTtsSpeech(word, phonetic, gender)
                ' Waits 500 ms between download requests.
                Sleep(500)


            Next


            ' The worker thread cannot touch controls directly, so the change is posted to the
            ' form's thread.
            Me.BeginInvoke(New MethodInvoker(Sub() Button3.Enabled = True))

        Catch ex As Exception
            mySYS.log.addlog("downloadWavs: " & ex.ToString, clsLog.Level.FATAL, ID)
            Me.BeginInvoke(New MethodInvoker(Sub() Button3.Enabled = True))

        End Try


    End Sub

End Class
End Namespace
