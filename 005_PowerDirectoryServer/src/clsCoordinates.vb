' Finds a user's start position and the route distance and duration to a target, trying up to four
' sources in order. Start first reads the user's latitude and longitude from a KML feed. It then
' runs the Google Directions service, the MapQuest route service and a straight-line estimate,
' each enabled by one of the first three characters of SettingsBS.MapRouteSearchMethod. Each step
' after Google runs only while DistanceValue is still 0, so the first source that yields a
' distance wins. Results, status text and the Ready flag go into public fields that callers read
' once Start returns, and FormatDistance turns metres into display text for every step.
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Web
Imports PowerDirectoryServer.SignUrl

''' <summary>
''' Lets the runtime serializer persist the public fields, so any field added here must be of a
''' serializable type.
''' </summary>
<Serializable()> _
Public Class clsCoordinates
    ' Latitude Coordinates
    Public UserID As String
    ''' <summary>
    ''' Filled by the KML step and sent as the origin to Google and MapQuest; Start does not reset
    ''' these, so a failed feed read leaves the earlier values in place.
    ''' </summary>
    Public StartLatitude As Decimal = 0
    Public StartLongitude As Decimal = 0
    ''' <summary>
    ''' Overwritten with the start_address text of the Google route leg, when one is returned.
    ''' </summary>
    Public StartAddress As String = ""
    Public StartAddressIsCoordinate As Boolean = False

    ''' <summary>
    ''' These must be nonzero, together with both start values, for the MapQuest and estimate steps
    ''' to run; Start never assigns them, so the caller has to set them before calling.
    ''' </summary>
    Public TargetLatitude As Decimal = 0
    Public TargetLongitude As Decimal = 0
    ''' <summary>
    ''' URL-encoded into the Google destination; the MapQuest and estimate steps ignore it and use
    ''' the target coordinates instead.
    ''' </summary>
    Public TargetAddress As String = ""

    ''' <summary>
    ''' Display text built by FormatDistance from DistanceValue.
    ''' </summary>
    Public Distance As String = ""
    Public Duration As String = ""

    ''' <summary>
    ''' Route length in metres; Start resets it to 0, and 0 is the signal the later steps use to
    ''' decide whether a source still has to be tried.
    ''' </summary>
    Public DistanceValue As Integer = 0
    ''' <summary>
    ''' Google fills this from the leg's duration value in seconds; MapQuest fills it from its time
    ''' element.
    ''' </summary>
    Public DurationValue As Integer = 0

    Public ModifyDate As Date
    ''' <summary>
    ''' Holds the outcome of the last step that reported one, with StatusError telling whether that
    ''' outcome was a failure.
    ''' </summary>
    Public StatusText As String = ""
    Public StatusError As Boolean = False
    Public Ready As Boolean = False
    ''' <summary>
    ''' Set only by the estimate step and never cleared by Start.
    ''' </summary>
    Public DistanceWasCalculated As Boolean = False

    ''' <summary>
    ''' Byte count requested by each Read in DownloadStream.
    ''' </summary>
    Private Const BUFFER_SIZE As Integer = 50000

    ''' <summary>
    ''' Runs the whole chain synchronously on the calling thread, and every step has its own Try.
    ''' The outer Try means any failure ends the chain quietly, including Substring throwing when
    ''' MapRouteSearchMethod is shorter than three characters.
    ''' </summary>
    Sub Start()
        Dim strResult As String = ""
        Dim strCoordinates As String = ""

        Try

            ' Clears the previous result so the DistanceValue = 0 checks below reflect only this
            ' run.
            Distance = ""
            DistanceValue = 0
            Duration = ""
            DurationValue = 0

            '####################################################################################################
            ' Step 1. try Google Maps
            '####################################################################################################
            Try
                strResult = ""
                Dim xmlDocument As New XmlDocument
                Dim strURL As String = String.Format("http://www.google.com/latitude/apps/badge/api?user={0}&type=kml", Me.UserID)
                strResult = getURLContent(strURL)

                Try
                    ' If the response is not well-formed XML, the exception is swallowed and the
                    ' document stays empty, so the walk below finds nothing and strCoordinates
                    ' stays empty.
                    xmlDocument.LoadXml(strResult)
                Catch
                End Try

                ' Walks kml/Document/Placemark/Point/coordinates, matching names
                ' case-insensitively by upper-casing both sides; if several Placemarks carry a
                ' Point, the last one's coordinates are kept.
                For Each xmlNode1 As XmlNode In xmlDocument.ChildNodes
                    Select Case xmlNode1.Name.ToUpper()
                        Case "kml".ToUpper()
                            For Each subNode1 As XmlNode In xmlNode1.ChildNodes
                                Select Case subNode1.Name.ToUpper()
                                    Case "Document".ToUpper()
                                        For Each subNode2 As XmlNode In subNode1.ChildNodes
                                            Select Case subNode2.Name.ToUpper()
                                                Case "Placemark".ToUpper()

                                                    For Each subNode3 As XmlNode In subNode2.ChildNodes
                                                        Select Case subNode3.Name.ToUpper()
                                                            Case "Point".ToUpper()
                                                                For Each subNode4 As XmlNode In subNode3.ChildNodes
                                                                    Select Case subNode4.Name.ToUpper()
                                                                        Case "coordinates".ToUpper()
                                                                            strCoordinates = subNode4.InnerText
                                                                    End Select
                                                                Next
                                                        End Select
                                                    Next


                                            End Select
                                        Next
                                End Select
                            Next
                    End Select
                Next


                ' get result
                Try
                    ' KML orders coordinates as longitude,latitude[,altitude], so index 1 is
                    ' latitude and index 0 longitude: "8.68,50.11,0" gives StartLatitude 50.11 and
                    ' StartLongitude 8.68. An empty string splits into one element, so
                    ' strCoords(1) throws and the start values stay unchanged.
                    Dim strCoords As String() = strCoordinates.Split(",")
                    Me.StartLatitude = Val(strCoords(1))
                    Me.StartLongitude = Val(strCoords(0))
                Catch
                End Try

                Try
                    log_add("MAPS", "Maps Latitude UserID=" & Me.UserID & ": Google Lat/Lon =" & Me.StartLatitude & "/" & Me.StartLongitude)
                Catch ex As Exception
                End Try

            Catch ex As Exception

            End Try


            '####################################################################################################
            ' Step 2. try Google Map Direction
            '####################################################################################################
            '    Google Directions API URLs
            ' http://maps.google.com/maps/api/directions/<output>?<parameters>

            ' e.g. 
            ' output (required)
            'json (recommended) indicates output in JavaScript Object Notation (JSON)
            '   <output> indicates the output format. We support the following ouput formats:
            '	xml (recommended) indicates output as XML;

            'origin (required) indicates the start address to be geocoded. This value may be either:

            'destination (required) indicates the end address. The format of the destination value is the same as the origin parameter.

            'sensor (required) indicates whether or not the geocoding request comes from a device with a location sensor. This value must be either true or false.

            'avoid (optional) indicates that the calculated route(s) should avoid the indicated features. This parameter supports the following arguments:


            'units (optional) specifies the unit system. You may use one of following values:

            'language (optional) specifies the language in which to return the result.

            If SettingsBS.MapRouteSearchMethod.Substring(0, 1) = "1" Then
            ' Runs only when the first character of MapRouteSearchMethod is "1". An exception from
            ' signing, fetching or parsing is logged, and the chain then moves on to the MapQuest
            ' step.
            Try
                strResult = ""
                Dim xmlDocument As New XmlDocument
                ' The origin is sent as "lat lon". Replace turns a culture-dependent decimal comma
                ' from Decimal.ToString into a dot, so 50,11 becomes 50.11.
                Dim strURL As String = String.Format("http://maps.google.com/maps/api/directions/xml?origin={0} {1}&destination={2}&sensor=false", Me.StartLatitude.ToString.Replace(",", "."), Me.StartLongitude.ToString.Replace(",", "."), HttpUtility.UrlEncode(Me.TargetAddress))

                ' The signed URL from GoogleUrlSigner.Sign, built with SettingsBS.GoogleKey,
                ' replaces the plain one before the request is sent.
                strURL = GoogleUrlSigner.Sign(strURL, SettingsBS.GoogleKey)

                strResult = getURLContent(strURL)

                Try
                    xmlDocument.LoadXml(strResult)
                Catch
                End Try

                ' Reads status into StatusText, and within each route/leg reads the distance value
                ' in metres, the duration text and value, and start_address. With several routes
                ' or legs, each one overwrites the values of the previous one, so the last is
                ' kept.
                For Each xmlNode1 As XmlNode In xmlDocument.ChildNodes
                            Select Case xmlNode1.Name.ToUpper()
                                Case "DirectionsResponse".ToUpper()
                                    For Each subNode1 As XmlNode In xmlNode1.ChildNodes
                                        Select Case subNode1.Name.ToUpper()
                                            Case "status".ToUpper()
                                                Me.StatusText = subNode1.InnerText

                                            Case "route".ToUpper()

                                                For Each subNode2 As XmlNode In subNode1.ChildNodes
                                                    Select Case subNode2.Name.ToUpper()
                                                        Case "leg".ToUpper()
                                                            For Each subNode3 As XmlNode In subNode2.ChildNodes
                                                                Select Case subNode3.Name.ToUpper()
                                                                    Case "distance".ToUpper()
                                                                        For Each subNode4 As XmlNode In subNode3.ChildNodes
                                                                            Select Case subNode4.Name.ToUpper()
                                                                                Case "Value".ToUpper()
                                                                                    ' The InnerText string is converted to Integer
                                                                                    ' implicitly; non-numeric text throws and sends
                                                                                    ' control to this step's Catch.
                                                                                    Me.DistanceValue = subNode4.InnerText
                                                                                    Me.Distance = FormatDistance(Me.DistanceValue)

                                                                            End Select
                                                                        Next

                                                                    Case "duration".ToUpper()
                                                                        For Each subNode4 As XmlNode In subNode3.ChildNodes
                                                                            Select Case subNode4.Name.ToUpper()
                                                                                Case "Text".ToUpper()
                                                                                    Me.Duration = subNode4.InnerText
                                                                                Case "Value".ToUpper()
                                                                                    Me.DurationValue = subNode4.InnerText
                                                                            End Select
                                                                        Next
                                                                    Case "start_address".ToUpper()
                                                                        Me.StartAddress = subNode3.InnerText
                                                                End Select
                                                            Next

                                                    End Select
                                                Next

                                        End Select
                                    Next

                            End Select
                        Next

                        Try
                            ' Any status other than OK marks an error and gets the prefix "Google
                            ' "; if no status node was read, the earlier StatusText is judged the
                            ' same way.
                            If Me.StatusText.ToUpper.Trim <> "OK" Then
                                Me.StatusError = True
                                Me.StatusText = "Google " & Me.StatusText
                            Else
                                Me.StatusError = False
                                Me.StatusText = "Google OK"
                            End If
                            log_add("MAPS", "Maps Latitude UserID=" & Me.UserID & ": Google Status=" & Me.StatusText)
                        Catch ex As Exception
                        End Try
                Catch ex As Exception
                    log_add("MAPS", "Maps Latitude UserID=" & Me.UserID & ": Google Exception=" & ex.Message)
                End Try
            End If


            '####################################################################################################
            ' Step 3. try MapQuest Route
            '####################################################################################################
            ' (old) http://open.mapblast.com/directions/v0/route?outFormat=xml&structuredNarrative=true&outputFormat=text

            ' (new) http://open.mapquestapi.com/directions/v1/route?outFormat=xml&structuredNarrative=true
            ' 	URL: http://open.mapquestapi.com/directions/v1/route?outFormat=xml&structuredNarrative=true

            ' GET REQUEST - RestUri/DirectionsService
            ' Computes the best route between locations. The request is most typically called by
            ' assigning URI parameters. However, it may also be submitted as a JSON array of a Location
            ' collection

            ' GET 	http://open.mapquestapi.com/directions/v1/route?parameters
            '	Example: 	http://open.mapquestapi.com/directions/v1/route?outFormat=xml&
            '                   structuredNarrative=true&from=Miami, FL&to=Tampa, FL

            '	URL Parameters - Direction Service
            'Parameter 	        Type 	    Description
            '
            'from and to
            '    String 	Street, city, and
            '    state or a latitude-
            '    longitude pair with
            '    comma-separated
            '    decimal degrees. The
            '    order is longitude
            '    then latitude.
            'Two "to " parameters can be specified for simple A-to-B-back-to-A
            '    multi-location segments.
            'Examples:
            'from=New York, NY&
            '    to=Boston, MA and
            'from=-76.289486,40.03376 (Lancaster, PA) &
            'to=-77.150221,39.643429 (Gettysburg, PA).
            'Note: Sending invalid characters, keywords,
            'or strings in these fields yield uncertain routes.
            '    Instructs the REST API to be persistent and
            '    find the best match to the location
            'persistent 	Boolean
            '    submitted. The data
            '    returned includes a guess population count.
            '    See Population Criteria for more details.
            If SettingsBS.MapRouteSearchMethod.Substring(1, 1) = "1" Then
                ' Enabled by the second character of MapRouteSearchMethod. The step is skipped
                ' entirely when Google already produced a distance, which also leaves the Google
                ' status untouched.
                Try
                    If Me.DistanceValue = 0 Then
                        ' All four coordinates must be nonzero, so a point lying exactly on the
                        ' equator or the prime meridian counts as missing.
                        If Me.StartLatitude <> 0 And Me.StartLongitude <> 0 And Me.TargetLatitude <> 0 And Me.TargetLongitude <> 0 Then

                            strResult = ""
                            Dim xmlDocument As New XmlDocument

                            ' Both points are sent as lat,lon pairs with unit=k, so the returned
                            ' distance is in kilometres.
                            Dim strURL As String = String.Format("http://open.mapquestapi.com/directions/v0/route?outFormat=xml&unit=k&from={0},{1}&to={2},{3}&callback=renderNarrative", Me.StartLatitude.ToString.Replace(",", "."), Me.StartLongitude.ToString.Replace(",", "."), Me.TargetLatitude.ToString.Replace(",", "."), Me.TargetLongitude.ToString.Replace(",", "."))

                            strResult = getURLContent(strURL)

                            Try
                                xmlDocument.LoadXml(strResult)
                            Catch
                            End Try

                            ' Walks response/route and reads distance, time and formattedtime
                            ' directly under route; later matches overwrite earlier ones.
                            For Each xmlNode1 As XmlNode In xmlDocument.ChildNodes
                                Select Case xmlNode1.Name.ToUpper()
                                    Case "response".ToUpper()
                                        For Each subNode1 As XmlNode In xmlNode1.ChildNodes
                                            Select Case subNode1.Name.ToUpper()

                                                Case "route".ToUpper()

                                                    For Each subNode2 As XmlNode In subNode1.ChildNodes
                                                        Select Case subNode2.Name.ToUpper()

                                                            Case "distance".ToUpper()
                                                                ' Converts kilometres to metres, so "12.5" gives
                                                                ' 12500. Val reads up to the first character it
                                                                ' cannot parse, so text with no leading number gives
                                                                ' 0, which the block below treats as a failure.
                                                                Me.DistanceValue = CInt(Val(subNode2.InnerText) * 1000)
                                                                Me.Distance = FormatDistance(Me.DistanceValue)

                                                            Case "time".ToUpper()
                                                                Me.DurationValue = subNode2.InnerText

                                                            Case "formattedtime".ToUpper()
                                                                Me.Duration = subNode2.InnerText

                                                        End Select
                                                    Next

                                            End Select
                                        Next


                                End Select
                            Next
                        End If

                        ' Runs even when the coordinate check skipped the request, so missing
                        ' coordinates also end as "MapQuest error".
                        Try
                            If Me.DistanceValue = 0 Then
                                Me.StatusError = True
                                Me.StatusText = "MapQuest error"
                            Else
                                Me.StatusError = False
                                Me.StatusText = "MapQuest OK"
                            End If
                            log_add("MAPS", "Maps Latitude UserID=" & Me.UserID & ": MapQuest Status=" & Me.StatusText)
                        Catch ex As Exception
                        End Try
                    End If
                Catch ex As Exception
                    log_add("MAPS", "Maps Latitude UserID=" & Me.UserID & ": MapQuest Exception=" & ex.Message)
                End Try
            End If

            '####################################################################################################
            ' Step 4. use own Calculaiton Routine
            '####################################################################################################
            If SettingsBS.MapRouteSearchMethod.Substring(2, 1) = "1" Then
                ' Enabled by the third character of MapRouteSearchMethod. Like the MapQuest step,
                ' it needs a still-zero DistanceValue and all four coordinates nonzero.
                Try
                    If Me.DistanceValue = 0 Then
                        If Me.StartLatitude <> 0 And Me.StartLongitude <> 0 And Me.TargetLatitude <> 0 And Me.TargetLongitude <> 0 Then
                            ' calculates result in km and miles, but not meter
                            Dim Radius As Double = 1000 * GetDistance(CDbl(Me.StartLatitude), CDbl(Me.StartLongitude), CDbl(Me.TargetLatitude), CDbl(Me.TargetLongitude), "K"c)

                            ' damit wird Entfernung um 30 bewertet
                            If Radius > 10000 Then
                                ' The straight-line distance is raised by 30% above 10 km and by
                                ' 40% at or below it: 20000 m becomes 26000 m, and 5000 m becomes
                                ' 7000 m.
                                Radius *= 1.3
                            Else
                                Radius *= 1.4
                            End If

                            ' CInt rounds to the nearest whole metre.
                            Me.DistanceValue = CInt(Radius)
                            ' Passing True adds the "~ " prefix that marks the text as an
                            ' estimate.
                            Me.Distance = FormatDistance(Me.DistanceValue, True) ' rough
                            Me.DistanceWasCalculated = True

                            ' Zero results when the points are so close that the raised distance
                            ' rounds to 0 metres.
                            If Me.DistanceValue > 0 Then
                                Me.StatusText = "calculation OK"
                                Me.StatusError = False
                            Else
                                Me.StatusText = "calculation failed"
                                Me.StatusError = True
                            End If
                            log_add("MAPS", "Maps Latitude UserID=" & Me.UserID & ": Calculation Status = " & Me.StatusText)

                        End If
                    End If

                Catch ex As Exception
                    log_add("MAPS", "Maps Latitude UserID=" & Me.UserID & ": Calculation Exception=" & ex.Message)
                End Try
            End If

        Catch

        End Try

        ' Reached after both the inner and the outer Try blocks, so Ready marks that Start has
        ' finished, not that it found a distance.
        Me.Ready = True
    End Sub

    ''' <summary>
    ''' Turns metres into display text according to SettingsBS.UnitSystem. "MI" gives miles to one
    ''' decimal at 1.6 km per mile, so 16000 gives "10 mi". Any other value gives kilometres to one
    ''' decimal from 1000 m up, so 12345 gives "12.3 km", and whole metres below that, so 850 gives
    ''' "850 m". Joining with &amp; makes the decimal separator follow the current culture, and an
    ''' exception returns the empty string.
    ''' </summary>
    Function FormatDistance(ByVal intMeter As Integer, Optional ByVal isRough As Boolean = False) As String

        Dim Distance As String = ""
        Dim DistanceInKm As Double

        Try
            Select Case SettingsBS.UnitSystem.ToUpper
                Case "MI"
                    DistanceInKm = intMeter / 1000
                    DistanceInKm /= 1.6
                    DistanceInKm = Math.Round(DistanceInKm, 1)
                    Distance = DistanceInKm & " mi"
                Case Else
                    If intMeter >= 1000 Then
                        DistanceInKm = intMeter / 1000
                        DistanceInKm = Math.Round(DistanceInKm, 1)
                        Distance = DistanceInKm & " km"
                    Else
                        Distance = intMeter & " m"
                    End If
            End Select

            If isRough Then Distance = "~ " & Distance

        Catch ex As Exception

        End Try
        Return Distance

    End Function

    ''' <summary>
    ''' Great-circle distance by the spherical law of cosines. The cosine of the central angle comes
    ''' from both latitudes and the longitude difference, and Acos turns it into the angle. In
    ''' degrees, times 60 nautical miles per degree, times 1.1515 statute miles per nautical mile,
    ''' this gives miles. For example, one degree of latitude at equal longitude gives 69.09 mi, or
    ''' about 111.19 km with "K".
    ''' </summary>
    Private Function GetDistance(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double, ByVal unit As Char) As Double

        Dim dist As Double
        Dim theta As Double

        theta = lon1 - lon2

        ' calculates in miles
        dist = Math.Sin(deg2rad(lat1)) * Math.Sin(deg2rad(lat2)) + Math.Cos(deg2rad(lat1)) * Math.Cos(deg2rad(lat2)) * Math.Cos(deg2rad(theta))

        dist = Math.Acos(dist)
        dist = rad2deg(dist)
        dist = dist * 60 * 1.1515

        ' unit: 'M' is statute miles (default)
        '       'K' is kilometers
        '       'N' is nautical miles

        If unit = "K" Then
            ' 1.609344 kilometres per statute mile.
            dist = dist * 1.609344
        ElseIf unit = "N" Then
            ' 0.8684 nautical miles per statute mile.
            dist = dist * 0.8684
        End If

        Return dist

    End Function

    Private Function deg2rad(ByVal deg As Double) As Double
        Return (deg * Math.PI / 180.0)
    End Function

    Private Function rad2deg(ByVal rad As Double) As Double
        Return rad / Math.PI * 180.0
    End Function

    ''' <summary>
    ''' Copies the whole HTTP response body for url into writeStream in chunks of up to BUFFER_SIZE
    ''' bytes, stopping when Read returns 0. The caller owns writeStream, and its position ends
    ''' after the written data, so it must be rewound before reading. A failed request throws from
    ''' GetResponse to the caller.
    ''' </summary>
    Private Shared Sub DownloadStream(ByVal url As String, ByVal writeStream As MemoryStream)
        ' Set the HTTP request for the BDP file.
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)

        ' Retrieve a response stream from the HTTP response.
        Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
        Dim readStream As Stream = response.GetResponseStream()

        Dim data As Byte() = New Byte(BUFFER_SIZE - 1) {}
        Dim read_byte_count As Integer = 0

        read_byte_count = readStream.Read(data, 0, BUFFER_SIZE)
        While read_byte_count > 0
            writeStream.Write(data, 0, read_byte_count)
            read_byte_count = readStream.Read(data, 0, BUFFER_SIZE)
        End While
        writeStream.Flush()
        readStream.Close()
    End Sub

    ''' <summary>
    ''' Treats timestamp as seconds since the Unix epoch built in origin, fractional seconds
    ''' included, so 86400 gives one day after origin; the result's Kind is Unspecified.
    ''' </summary>
    Public Shared Function ConvertFromUnixTimestamp(timestamp As Double) As DateTime
        Dim origin As New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Return origin.AddSeconds(timestamp)
    End Function

End Class
