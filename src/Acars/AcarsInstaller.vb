' Backs up, replaces and reconfigures the XML files in the ACARS folder under the configured
' ProSim737 folder, driven by InstallAcars after the user confirms. The order is fixed:
' BackupAcarsFiles zips the current XML files first, then two named files are deleted, then
' CopyAcarsFiles overwrites the folder with the files shipped beside the executable, and last
' BuildAcarsProfile writes ProSimUtils.xml and edits menu.xml. Each helper logs under the shared
' INSTALL tag and reports failure through its return value or a message box rather than throwing.
' Option Compare Text makes every string comparison in this file case-insensitive.
Option Compare Text

Imports System.Net.Sockets
Imports System.IO
Imports System.Xml
Imports Ionic.Zip
Imports ProSimSDK
Imports ProSimUtils

Namespace Acars
Module AcarsInstaller
    ''' <summary>
    ''' Used as the log category and as the message box title throughout the module.
    ''' </summary>
    Private _installTag As String = "INSTALL"

    Public Sub InstallAcars()
        Dim isExtracted As Boolean = False
        Dim isDone As Boolean = False
        Try
            Dim msg As String = "This step will:" & vbCrLf
            msg &= "Backup your current ACARS files" & vbCrLf
            msg &= "Install a fresh set of ACARS files" & vbCrLf
            msg &= "Rebuild ProSimUtils ACARS Profile" & vbCrLf
            msg &= "Do you want to continue?"
            ' Any answer other than Yes returns before a single file is touched.
            If MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "REBUILD") <> MsgBoxResult.Yes Then
                Return
            End If

            'backup the current aircraft profile files
            If Not BackupAcarsFiles() Then
                ' Stopping here means nothing is deleted or overwritten unless a backup archive
                ' was written first.
                MsgBox("Backup not successful!" & vbCrLf & "Canceling...", MsgBoxStyle.OkOnly, _installTag)
                Return
            End If

            ' Deletions that fail are logged inside DeleteAcarsFile and do not stop the
            ' installation.
            mySYS.log.addlog("Starting ACARS files installation...", clsLog.Level.INFO, _installTag)

            'cleanup
            DeleteAcarsFile("ivap.xml")
            DeleteAcarsFile("myCustom.xml")

            'copy files into the right location
            If Not CopyAcarsFiles() Then
                ' CopyAcarsFiles has already logged the cause, so the message only points the user
                ' to the log.
                MsgBox("Error extracting files." & vbCrLf & "Check Log", MsgBoxStyle.Critical, _installTag)
                Return
            Else
                isExtracted = True
            End If
            isDone = True

            'build ACARS profile
            BuildAcarsProfile()

            'dump success message
            If isExtracted And isDone Then
                msg = "ACARS Files installation and configuration completed!"
                ' The restart hint is added only when the ProSim status reads OK.
                If mySYS.prosim.Info.status = mdlUtils.STATUS.OK Then
                    msg &= vbCrLf & "Restart ProSim to make changes effective."
                End If
                MsgBox(msg, MsgBoxStyle.Information, _installTag)
            End If
        Catch ex As Exception
            ' Any unexpected error is shown in full and logged at FATAL level.
            MsgBox(ex.ToString)
            mySYS.log.addlog("InstallACARSFiles" & vbCrLf & ex.ToString, clsLog.Level.FATAL, _installTag)
        End Try
    End Sub

    Public Sub DeleteAcarsFile(ByVal fileName As String)
        Try
            ' The name is replaced by the full path under the configured ProSim folder, so the
            ' catch message also reports the full path.
            fileName = mySYS.config.GetElementValue("ProSim737.Folder") & "\ACARS\" & fileName
            If IO.File.Exists(fileName) Then
                mySYS.log.addlog(fileName.ToUpper & " found, deleting it...", clsLog.Level.DEBUG, _installTag)
                File.Delete(fileName)
                mySYS.log.addlog(fileName.ToUpper & " deleted!", clsLog.Level.DEBUG, _installTag)
            Else
                mySYS.log.addlog(fileName.ToUpper & " not found, no action needed.", clsLog.Level.DEBUG, _installTag)
            End If
        Catch ex As Exception
            mdlUtils.handleException(ex, _installTag, "Unable to delete ACARS file( " & fileName.ToUpper & " )!")
        End Try
    End Sub

    Public Function BackupAcarsFiles() As Boolean
        Dim backupFile As String = ""
        Try
            Dim file As FileInfo
            mySYS.log.addlog("Starting ACARS files backup...", clsLog.Level.INFO, _installTag)
            ' Without this folder the backup returns False, and InstallAcars then cancels.
            Dim acarsFolder As String = mySYS.config.GetElementValue("ProSim737.Folder") & "\ACARS"
            If Not IO.Directory.Exists(acarsFolder) Then
                Dim errorMsg As String = String.Format("Directory <{0}> not found.", acarsFolder)
                mySYS.log.addlog(errorMsg, clsLog.Level.FATAL, _installTag)
                MsgBox(errorMsg, MsgBoxStyle.Critical, "ERROR")
                Return (False)
            End If

            Dim dirInfo As DirectoryInfo = New DirectoryInfo(acarsFolder)
            ' Only *.xml files directly in the folder are collected, so earlier archives in the
            ' backup subfolder are never included.
            Dim xmlFiles As FileInfo() = dirInfo.GetFiles("*.xml")
            mySYS.log.addlog("Looking for XML ACARS files in " & acarsFolder, clsLog.Level.DEBUG, _installTag)

            'backup aircraft profile in the backup subfolder
            If Not IO.Directory.Exists(acarsFolder & "\backup\") Then
                IO.Directory.CreateDirectory(acarsFolder & "\backup\")
            End If

            ' The name is the short version, then the date, then the time, each part padded to two
            ' digits; a time of 9:05:07 becomes 090507, so archives sort by creation time.
            backupFile = String.Concat(acarsFolder, "\backup\", mySYS.config.version.smallVersion, "-", Now.Year.ToString, Now.Month.ToString("#00"), Now.Day.ToString("#00"), "-", Now.Hour.ToString("#00"), Now.Minute.ToString("#00"), Now.Second.ToString("#00"), ".zip")

            Using zip As ZipFile = New ZipFile
                For Each file In xmlFiles
                    mySYS.log.addlog("Adding " & file.ToString, clsLog.Level.DEBUG, _installTag)
                    ' The "\" archive path places each file at the top level of the zip.
                    zip.AddFile(file.FullName, "\")
                Next
                zip.Save(backupFile)
            End Using
            mySYS.log.addlog("Backup completed (" + backupFile + ")!", clsLog.Level.INFO, _installTag)
            Return (True)
        Catch ex As Exception
            ' backupFile is declared before the Try so this message can name the archive that
            ' failed.
            handleException(ex, _installTag, "backupACARS: Could not create backup file (" + backupFile + ").")
            Return (False)
        End Try
    End Function

    Public Function CopyAcarsFiles() As Boolean
        Dim destFolder = mySYS.config.GetElementValue("ProSim737.Folder") & "\" & "ACARS"
        ' The source files are taken from an ACARS folder next to the running executable.
        Dim sourceFolder = Application.StartupPath & "\ACARS"
        Try
            'check source & destination
            If Not IO.Directory.Exists(sourceFolder) Then
                mySYS.log.addlog("ACARS source folder not found: " + sourceFolder, clsLog.Level.ERROR, _installTag)
                Return False
            End If
            If Not IO.Directory.Exists(destFolder) Then
                mySYS.log.addlog("ACARS destination folder not found: " + destFolder, clsLog.Level.ERROR, _installTag)
                Return False
            End If

            'all clear
            mySYS.log.addlog("Copying new files to: " + destFolder, clsLog.Level.INFO, _installTag)
            ' Every file in the source folder is copied, not only XML files; existing files with
            ' the same name are overwritten.
            For Each sourceFile In System.IO.Directory.GetFiles(sourceFolder)
                System.IO.File.Copy(sourceFile, destFolder + "\" + IO.Path.GetFileName(sourceFile), True)
                mySYS.log.addlog("Copying file: " + sourceFile, clsLog.Level.DEBUG, _installTag)
            Next
            mySYS.log.addlog("Files copied!", clsLog.Level.INFO, _installTag)
            Return True
        Catch ex As Exception
            handleException(ex, _installTag, "CopyACARSFiles: Could not copy files")
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Alternative to CopyAcarsFiles that takes the files from ACARS.zip next to the executable
    ''' instead of from a folder.
    ''' </summary>
    Public Function ExtractAcarsArchive() As Boolean
        Dim zipPath = ""
        Dim destFolder = ""
        zipPath = Application.StartupPath & "\ACARS.zip"
        destFolder = mySYS.config.GetElementValue("ProSim737.Folder") & "\" & "ACARS"


        Try
            'check source & destination
            If Not IO.File.Exists(zipPath) Then
                mySYS.log.addlog("ACARS.zip not found: " + zipPath, clsLog.Level.ERROR, _installTag)
                Return False
            End If
            mySYS.log.addlog("Extracting new files to: " + destFolder, clsLog.Level.INFO, _installTag)

            Using archive As ZipFile = ZipFile.Read(zipPath)
                For Each entry As ZipEntry In archive
                    ' Entries keep their relative paths inside destFolder and replace existing
                    ' files without asking.
                    entry.Extract(destFolder, ExtractExistingFileAction.OverwriteSilently)
                    mySYS.log.addlog("Extracting file: " + entry.FileName, clsLog.Level.DEBUG, _installTag)
                Next
            End Using

            mySYS.log.addlog("Files extracted!", clsLog.Level.INFO, _installTag)
            Return True
        Catch ex As Exception
            handleException(ex, _installTag, "InstallACARSFiles: Could not copy files")
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' builds the ProSimUtils ACARS profile file and updates the menu subsystem
    ''' </summary>
    Public Sub BuildAcarsProfile()
        Try
            Dim profileFile = mySYS.config.GetElementValue("ProSim737.Folder") & "/ACARS/ProSimUtils.xml"
            Dim menuFile = mySYS.config.GetElementValue("ProSim737.Folder") & "/ACARS/menu.xml"

            ' The nine base includes always come first and in this order; optional ones are
            ' appended after them according to the configuration.
            Dim includes = New ArrayList
            includes.Add("menu")
            includes.Add("technical")
            includes.Add("service")
            includes.Add("aoc")
            includes.Add("ats")
            includes.Add("messaging")
            includes.Add("topcat")
            includes.Add("pfpx")
            includes.Add("dfdmu")
            If mySYS.config.GetElementValue("General.CPDLCEnabled") Then includes.Add("cpdlc")
            If mySYS.config.GetElementValue("General.HOPPIEEnabled") Then includes.Add("hoppie")
            If mySYS.config.GetElementValue("General.IVAOEnabled") Then includes.Add("ivao")
            ' vpilot and vatsim are mutually exclusive: when the vPilot plugin is enabled, the
            ' VATSIM flag is ignored.
            If mySYS.config.GetElementValue("VATSIM.vPilotPlugin") Then
                includes.Add("vpilot")
            Else
                If mySYS.config.GetElementValue("General.VATSIMEnabled") Then includes.Add("vatsim")
            End If
            If mySYS.config.GetElementValue("ACARS.SATCOMEnabled") Then includes.Add("satcom")

            'build the new file
            Dim doc = New XmlDocument
            ' The result is an acars root with name and id attributes and one include element per
            ' id; with only CPDLC enabled, that gives ten includes, ending with cpdlc.
            Dim root = doc.CreateElement("acars")
            Dim nameAttr = doc.CreateAttribute("name")
            nameAttr.Value = "ProSimUtils"
            Dim idAttr = doc.CreateAttribute("id")
            idAttr.Value = "ProSimUtils"
            root.Attributes.Append(nameAttr)
            root.Attributes.Append(idAttr)
            doc.AppendChild(root)

            For Each includeId As String In includes
                Dim includeNode = doc.CreateElement("include")
                Dim includeAttr = doc.CreateAttribute("id")
                includeAttr.Value = includeId
                includeNode.Attributes.Append(includeAttr)
                root.AppendChild(includeNode)
            Next
            ' Any existing ProSimUtils.xml is replaced.
            doc.Save(profileFile)

            'update the menu file if ACARS is managed by CPDLC
            Dim menuDoc As New Xml.XmlDocument
            ' menu.xml is edited only after the profile has been saved, so a load failure here
            ' leaves the new profile in place.
            menuDoc.Load(menuFile)
            Dim menuRoot = menuDoc.DocumentElement
            For Each node As Xml.XmlElement In menuRoot
                ' Because of Option Compare Text, an id of "MENU" matches as well.
                If node.HasAttribute("id") AndAlso node.GetAttribute("id") = "menu" Then
                    'change the subsystem id to the type of ACARS supported (DLNK or ACARS)
                    node.SetAttribute("subsystem", If(mySYS.config.GetElementValue("General.CPDLCEnabled"), "DLNK", "ACARS"))
                End If
            Next
            menuDoc.Save(menuFile)
        Catch ex As Exception
            ' Errors stay inside this method, so InstallAcars still shows its completion message
            ' afterwards.
            mySYS.log.addlog("buildACARSProfile: " & ex.ToString, clsLog.Level.ERROR, _installTag)
            MsgBox("Unable to build ProSimUtils ACARS profile file", MsgBoxStyle.Critical)
        End Try
    End Sub

End Module
End Namespace
