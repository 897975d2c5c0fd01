Option Compare Text

Imports System.Text.RegularExpressions
Imports System.Xml

Namespace ProSimUtils
    Public Class clsVirtualAirline
        Private _module As String = "VIRTUALAIRLINE"

        Private pilotID As String
        ''' <summary>
        ''' VA Web service path
        ''' </summary>
        ''' <remarks></remarks>
        Private servicePath As String
        ''' <summary>
        ''' Flight data service path
        ''' </summary>
        ''' <remarks></remarks>
        Private flightServicePath As String

        Public Sub New()
            pilotID = ""
            servicePath = ""
            flightServicePath = ""

            If CBool(mySYS.config.hx("General.VAEnabled")) Then
                mySYS.log.addlog("Loading Virtual Airline module...", clsLog.Level.INFO, _module)

                pilotID = CStr(mySYS.config.hx("VA.PilotID"))
                servicePath = CStr(mySYS.config.hx("VA.GetMyServicePath"))
                flightServicePath = CStr(mySYS.config.hx("VA.GetFlightPath"))

                servicePath = servicePath.Replace("{pilotid}", pilotID)

            Else
                'VAs not enabled
                'nothing to load
                Me.Finalize()

            End If
        End Sub


        ''' <summary>
        ''' Get flight information from VA web service at Operations server
        ''' </summary>
        ''' <param name="currentFlight">reference to ACARSFlight object where flight data will be loaded</param>
        ''' <param name="params">parameters received for web service request</param>
        ''' <returns>boolean indicating success or failure</returns>
        ''' <remarks></remarks>
        Public Function getFlight(ByRef currentFlight As clsACARS.clsACARSFlight, ByVal params As ArrayList) As Boolean
            ''<VA_FLIGHTS>
            ''    <Result>True</Result>
            ''    <Flight>
            ''        <Date>2014-02-25</Date>
            ''        <PilotID>807</PilotID>
            ''        <Airline>FJA</Airline>
            ''        <FlightNumber>fja1240</FlightNumber>
            ''        <Aircraft>AT7</Aircraft>
            ''        <From>SBRJ</From>
            ''        <To>SBMG</To>
            ''        <STD>1100</STD>
            ''        <STA>1300</STA>
            ''        <BlockTime>0200</BlockTime>
            ''        <Route>SBRJ GALEO G421 BSB Y2 TORIN TOKEV3 SBMG</Route>
            ''        <Pax>41</Pax>
            ''        <Cargo>7424</Cargo>
            ''    </Flight>
            ''</VA_FLIGHTS>

            Try

                If flightServicePath.Trim.Length < 8 Then
                    mySYS.log.addlog("Invalid VA Flight address: " & flightServicePath, clsLog.Level.ERROR, _module)
                    Return False
                End If

                'replace (XXX) in flight request URI with flight No
                Dim flightPath As String = flightServicePath
                flightPath = Regex.Replace(flightPath, "{flightno}", params(0))
                flightPath = Regex.Replace(flightPath, "{departure}", params(1))
                flightPath = Regex.Replace(flightPath, "{arrival}", params(2))

                Dim html As String = mdlUtils.getHTML(flightPath, True)
                If Not html.StartsWith("<VA_FLIGHTS>") Then
                    Return False
                End If

                Dim xmldoc As System.Xml.Linq.XElement = System.Xml.Linq.XDocument.Parse(html).Element("VA_FLIGHTS")

                'test if result is true
                If xmldoc.Element("Result").Value = "True" Then
                    mySYS.log.addlog("Flight found. loading...", clsLog.Level.DEBUG, _module)

                    'get first flight record
                    Dim flight As System.Xml.Linq.XElement = System.Xml.Linq.XElement.Parse(xmldoc.Element("Flight").ToString)

                    'flight number
                    currentFlight.FlightNumber = flight.Element("Airline").Value & flight.Element("FlightNumber").Value

                    'origin and destination
                    currentFlight.Origin = flight.Element("From").Value
                    currentFlight.Destination = flight.Element("To").Value
                    'route
                    currentFlight.Route = flight.Element("Route").Value

                    Return True
                Else
                    'no flight found
                    Return False
                End If

            Catch ex As Exception
                mySYS.log.addlog("VA getFlight error: " & ex.ToString, clsLog.Level.FATAL, _module)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Get complete route from web servive at Operations server
        ''' Checks if validation is OK, and filters errors
        ''' </summary>
        ''' <param name="FlightID"></param>
        ''' <param name="small">is small route (with original departure and arrival only)</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getRoute(ByVal FlightID As String, Optional small As Boolean = False) As String
            'load route from operations to company file "pilot service call"
            Try
                Dim route As String = ""

                If small Then
                    route = String.Format("{0} {1}", mySYS.ACARS.currentFlight.Origin, mySYS.ACARS.currentFlight.Destination)
                Else
                    route = String.Format("{0} {1} {2}", mySYS.ACARS.currentFlight.Origin, mySYS.ACARS.currentFlight.Route, mySYS.ACARS.currentFlight.Destination)
                End If

                If mySYS.prosim.saveRouteToCompanyRoutes(route) Then

                    System.Threading.Thread.Sleep(5000)

                    Select Case mySYS.prosim.validateRoute()
                        Case 0
                            mySYS.log.addlog("Route OK", clsLog.Level.VERB, _module)
                            'route no error code
                            Return "0" & route
                        Case 1
                            mySYS.log.addlog("Invalid waypoints found. Reloading just Origin and Destination", clsLog.Level.WARN, _module)
                            'find origin/destination only route
                            Return getRoute(FlightID, True)
                        Case 2
                            mySYS.log.addlog("Route not found", clsLog.Level.WARN, _module)
                            Return "2ROUTE NOT FOUND"
                    End Select

                End If

                mySYS.log.addlog("OPERATIONS SERVER ERROR", clsLog.Level.ERROR, _module)
                Return "OPERATIONS SERVER ERROR"

            Catch ex As Exception
                mySYS.log.addlog("GetRoute: " & ex.ToString, clsLog.Level.FATAL, _module)
                Return ""
            End Try
        End Function

        Public Function getService(ByRef currentFlight As clsACARS.clsACARSFlight) As Boolean
            'get response from a webservice (if available). if not, use local file
            Try

                If servicePath.Trim = "" Then
                    mySYS.log.addlog("Empty VA address", clsLog.Level.ERROR, _module)
                    Return False
                End If

                mySYS.log.addlog("Looking for flight... ", clsLog.Level.DEBUG, _module)

                Dim tmpD As String = "" 'destination

                Dim Doc As New XmlDocument

                Dim settings As New XmlReaderSettings
                settings.DtdProcessing = DtdProcessing.Ignore
                Using reader As XmlReader = XmlReader.Create(servicePath, settings)
                    Doc.Load(reader)
                End Using

                Dim fx As XmlNode = Doc.DocumentElement.SelectSingleNode("/VA_FLIGHTS")

                'test if result is true
                If fx.SelectSingleNode("Result").InnerText = "True" Then
                    mySYS.log.addlog("Flight found: " & vbNewLine & fx.InnerXml, clsLog.Level.DEBUG, _module)

                    'add dummy times
                    currentFlight.STD = Now.ToString("HHmm")
                    currentFlight.DAY = Now.ToString("dd")
                    currentFlight.FlightNumber = fx.SelectSingleNode("Flight/Airline").InnerText & fx.SelectSingleNode("Flight/FlightNumber").InnerText
                    currentFlight.Origin = fx.SelectSingleNode("Flight/From").InnerText
                    currentFlight.Destination = fx.SelectSingleNode("Flight/To").InnerText
                    currentFlight.Route = fx.SelectSingleNode("Flight/Route").InnerText

                    Return True
                End If

                mySYS.log.addlog("No flight found for pilot " & mySYS.config.hx("VA.PilotID"), clsLog.Level.WARN, _module)
                Return False

            Catch ex1 As System.IO.FileNotFoundException
                mySYS.log.addlog("GetService->File not found: " & servicePath, clsLog.Level.ERROR, _module)
                Return False
            Catch ex2 As Net.WebException

                Select Case ex2.Status
                    Case Net.WebExceptionStatus.NameResolutionFailure
                        mySYS.log.addlog("GetService->The remote name could not be resolved: " & servicePath, clsLog.Level.ERROR, _module)
                    Case Else
                        mySYS.log.addlog("GetService: " & vbNewLine & ex2.ToString(), clsLog.Level.ERROR, _module)
                End Select
                Return False

            Catch ex As Exception
                mySYS.log.addlog("VA getService error: " & vbNewLine & ex.ToString(), clsLog.Level.FATAL, _module)
                Return False
            End Try
        End Function
    End Class
End Namespace
