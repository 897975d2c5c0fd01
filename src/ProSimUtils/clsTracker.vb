' Publishes the simulated aircraft's position and flight-plan data to an XML file under the
' application's www folder. The constructor loads and starts the service, then resets the file to
' an empty root. Each ServiceTask call rewrites the data elements through saveTracker, but only
' while the simulator is running and the FMS reports an OK status.
Option Compare Text

Imports ProSimUtils.ProSimUtilsCore
Imports Acars

Namespace ProSimUtils
Public Class clsTracker
    Inherits ProSimUtilsCore.ProSimUtilsService

    ''' <summary>
    ''' The path is fixed relative to the executable folder; WriteAllText throws if the www folder
    ''' does not exist.
    ''' </summary>
    Private Shared webTracker As String = Application.StartupPath & "\www\tracker.xml"
    Private Shared RUNAME As String = "TRACKER"

    Public Sub New()
        Me.load("TRACKER", 1)
        Me.start()
        ' Writing "<root />" after start clears any data left in the file.
        IO.File.WriteAllText(webTracker, "<root />")
    End Sub


    Public Overrides Sub ServiceTask()

        If mySYS.prosim.isRunning And mySYS.FMS.Info.status = STATUS.OK Then
            saveTracker()
        End If

    End Sub

    Private Shared Function saveTracker() As Boolean

        Try

            If Not fileExists(webTracker) Then IO.File.WriteAllText(webTracker, "<root />")

            Dim doc As XDocument = XDocument.Load(webTracker)
            ' Element("root") returns Nothing if the file's root has another name, and the
            ' exception that follows is caught below.
            Dim root As XElement = doc.Element("root")

            ' Commas are replaced with dots so decimals read the same under any locale, e.g.
            ' "1234,5" becomes "1234.5".
            Call XmlResponder.writeDataElement(root, "altitude", mySYS.prosim.airDataRefs("aircraft.altitude").value.ToString.Replace(",", "."))
            Call XmlResponder.writeDataElement(root, "speed", mySYS.prosim.airDataRefs("aircraft.speed.ground").value.ToString.Replace(",", "."))
            Call XmlResponder.writeDataElement(root, "heading", mySYS.prosim.airDataRefs("aircraft.heading.true").value.ToString.Replace(",", "."))
            Call XmlResponder.writeDataElement(root, "latitude", mySYS.prosim.airDataRefs("aircraft.latitude").value.ToString.Replace(",", "."))
            Call XmlResponder.writeDataElement(root, "longitude", mySYS.prosim.airDataRefs("aircraft.longitude").value.ToString.Replace(",", "."))
            ' CInt rounds to the nearest integer with halves going to the even value, so 12.5
            ' becomes "12" and 13.5 becomes "14".
            Call XmlResponder.writeDataElement(root, "oat", CStr(CInt(mySYS.prosim.airDataRefs("aircraft.temperature.oat").value)))
            With mySYS.FMS.leg
                Call XmlResponder.writeDataElement(root, "DTG", CStr(.distance2go))
                Call XmlResponder.writeDataElement(root, "TTG", AcarsUtils.FormatDuration(.time2go))
                Call XmlResponder.writeDataElement(root, "origin", .origin)
                Call XmlResponder.writeDataElement(root, "destination", .Destination)
                Call XmlResponder.writeDataElement(root, "flightNumber", .FlightNumber)
            End With

            doc.Save(webTracker)

            Return True
        Catch ex As Exception
            ' Failures are logged at FATAL level under the TRACKER name and not rethrown;
            ' ServiceTask ignores the False result.
            mySYS.log.addlog("Error saving tracker.xml: " & ex.ToString, clsLog.Level.FATAL, RUNAME)
            Return False
        End Try

    End Function

End Class
End Namespace
