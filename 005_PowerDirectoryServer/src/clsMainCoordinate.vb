' Attaches a distance and travel time to the target address to each contact of a phone-book
' result, using one of three strategies. FillCoordinates starts a clsCoordinates worker per
' contact and polls until every worker reports ready. FillCoordinates3 sends one Google Directions
' request per contact. FillCoordinates2 sends a single Google Distance Matrix request for all
' contacts. All three read the contact list built by the constructor and copy TargetAddress and
' TargetLatLon into each contact, so those fields must be set before any Fill method runs;
' GetLatLon separately geocodes an address through OpenStreetMap Nominatim.
Option Explicit On
Option Strict On
Imports PowerDirectoryServer.AllPhoneBooks
Public Class clsMainCoordinate
    ''' <summary>
    ''' Shallow copy of the phone data given to the constructor; each element is read as
    ''' strucPhonebookData and gets its own clsCoordinates in the Fill methods.
    ''' </summary>
    Public arrContacts As New ArrayList
    ''' <summary>
    ''' Set only by the constructor, when copying failed or the list is empty; FillCoordinates then
    ''' returns at once without touching the list.
    ''' </summary>
    Public Ready As Boolean
    ''' <summary>
    ''' FillCoordinates counts into a local variable of the same name, so the shown code leaves this
    ''' field at 0.
    ''' </summary>
    Public ReadyCount As Integer = 0
    Public TargetAddress As String = ""
    ''' <summary>
    ''' Copied into every contact's clsCoordinates as TargetLatitude and TargetLongitude before any
    ''' calculation starts.
    ''' </summary>
    Public TargetLatLon As New clsLatitudeLongitude
    ''' <summary>
    ''' Becomes True in FillCoordinates as soon as any contact reports a calculated distance;
    ''' nothing in this class sets it back to False.
    ''' </summary>
    Public DistanceWasCalculated As Boolean = False

    Sub New(ByVal arrPhoneData As ArrayList)
        Dim bFailed As Boolean
        Try
            ' Clone copies the list but not the contacts in it; a Nothing argument throws here and
            ' is caught below as a failure.
            arrContacts = CType(arrPhoneData.Clone, ArrayList)
            If arrContacts.Count < 1 Then bFailed = True
        Catch
            bFailed = True
        End Try
        ' Marks the instance as having nothing to compute, for example an empty list (Count 0 <
        ' 1).
        If bFailed Then Ready = True
    End Sub

    ' Liest die Koordinaten aller Kontakte aus
    Sub FillCoordinates()
        If Ready Then Exit Sub ' nur einmal auslesen
        Dim Count As Integer = arrContacts.Count
        Dim Contact As strucPhonebookData
        ' The wait loop counts into this local, which hides the public field of the same name.
        Dim ReadyCount As Integer = 0

        ' starte Koordinaten-Auslese-Threads
        Try
            ' Each contact gets a fresh clsCoordinates carrying the target data and is started; an
            ' exception stops the remaining contacts from being started and is swallowed.
            For Each Contact In arrContacts
                Contact.Coordinates = New clsCoordinates
                Contact.Coordinates.TargetAddress = Me.TargetAddress
                Contact.Coordinates.TargetLatitude = Me.TargetLatLon.Lat
                Contact.Coordinates.TargetLongitude = Me.TargetLatLon.Lon
                ' The contact's Latitude is handed on unchanged as UserID.
                Contact.Coordinates.UserID = Contact.Latitude
                Contact.Coordinates.Start()
            Next
        Catch
        End Try

        ' Warte bis alles berechnet ist
        Do While ReadyCount < Count
            ' The counter restarts at 0 on every pass, so it reflects how many workers are ready
            ' right now; with 3 contacts and 2 ready, the loop sleeps 100 ms and counts again,
            ' leaving only when all 3 report Ready.
            ReadyCount = 0
            For Each Contact In arrContacts
                If Contact.Coordinates.Ready Then
                    ReadyCount += 1 ' OK
                End If
                ' One contact with a calculated distance is enough to set the class-wide flag.
                If Contact.Coordinates.DistanceWasCalculated Then
                    DistanceWasCalculated = True
                End If
            Next
            Threading.Thread.Sleep(100)
        Loop


        ' Writes one line per contact with start coordinates, distance text and value, duration
        ' text and value, start address and status, framed by separator lines.
        log_add("MAPS", "*********************************")
        For Each Contact In arrContacts
            log_add("MAPS", Contact.Name & " " & Contact.Coordinates.StartLatitude & " " & Contact.Coordinates.StartLongitude & " " & Contact.Coordinates.Distance & " " & Contact.Coordinates.DistanceValue & " " & Contact.Coordinates.Duration & " " & Contact.Coordinates.DurationValue & " " & Contact.Coordinates.StartAddress & " " & Contact.Coordinates.StatusText)
        Next
        log_add("MAPS", "*********************************")


    End Sub

    ' Liest die Koordinaten aller Kontakte aus
    Sub FillCoordinates3()

        Dim Count As Integer = arrContacts.Count
        Try
            Dim Contact As strucPhonebookData
            Dim strData As String
            Dim xml As System.Xml.XmlDocument
            Dim strUrl As String

            ' Requests run one after another, one Directions call per contact, with the contact's
            ' Address as origin and TargetAddress as destination.
            For Each Contact In arrContacts
                Contact.Coordinates = New clsCoordinates
                Contact.Coordinates.TargetAddress = Me.TargetAddress
                Contact.Coordinates.TargetLatitude = Me.TargetLatLon.Lat
                Contact.Coordinates.TargetLongitude = Me.TargetLatLon.Lon
                Contact.Coordinates.StartAddress = Contact.Address
                ' Only a MapRouteSearchMethod starting with "1" triggers the route request;
                ' otherwise the contact keeps only its addresses. An empty setting makes Substring
                ' throw, which the outer handler logs and which ends processing of the remaining
                ' contacts.
                If SettingsBS.MapRouteSearchMethod.Substring(0, 1) = "1" Then ' Work WIth Route
                    Try

                        strData = ""
                        xml = New System.Xml.XmlDocument

                        strUrl = String.Format("http://maps.google.com/maps/api/directions/xml?origin={0}&destination={1}&sensor=false", System.Web.HttpUtility.UrlEncode(Contact.Coordinates.StartAddress), System.Web.HttpUtility.UrlEncode(Contact.Coordinates.TargetAddress))
                        ' The URL is signed with SettingsBS.GoogleKey before it is fetched.
                        strUrl = PowerDirectoryServer.SignUrl.GoogleUrlSigner.Sign(strUrl, SettingsBS.GoogleKey)
                        strData = modPPL.getURLContent(strUrl, Nothing)
                        ' A response that is not valid XML leaves the document empty, so the loops
                        ' below find nothing and the contact keeps its default values.
                        Try
                            xml.LoadXml(strData)
                        Catch
                        End Try
                        For Each elm As System.Xml.XmlNode In xml.ChildNodes
                            ' Both sides are upper-cased, so element names match regardless of
                            ' case.
                            Select Case elm.Name.ToUpper
                                Case "DirectionsResponse".ToUpper
                                    For Each elm2 As System.Xml.XmlNode In elm.ChildNodes
                                        Select Case elm2.Name.ToUpper
                                            Case "status".ToUpper
                                                Contact.Coordinates.StatusText = "Google " + elm2.InnerText
                                                ' A status longer than three characters counts as an
                                                ' error: "OK" (2 characters) does not,
                                                ' "ZERO_RESULTS" (12) does.
                                                If elm2.InnerText.Length > 3 Then Contact.Coordinates.StatusError = True
                                            Case "route".ToUpper
                                                ' With several routes or legs, each later one
                                                ' overwrites the values of the previous one, so the
                                                ' last leg in the response wins.
                                                For Each elm3 As System.Xml.XmlNode In elm2.ChildNodes
                                                    Select Case elm3.Name.ToUpper
                                                        Case "leg".ToUpper
                                                            For Each elm4 As System.Xml.XmlNode In elm3.ChildNodes
                                                                Select Case elm4.Name.ToUpper
                                                                    Case "distance".ToUpper
                                                                        For Each elm5 As System.Xml.XmlNode In elm4.ChildNodes
                                                                            Select Case elm5.Name.ToUpper
                                                                                Case "Value".ToUpper
                                                                                    ' The API reports this value in metres; CInt throws
                                                                                    ' on non-numeric text, which the inner handler logs
                                                                                    ' before moving on to the next contact.
                                                                                    Contact.Coordinates.DistanceValue = CInt(elm5.InnerText)
                                                                                    Contact.Coordinates.Distance = Contact.Coordinates.FormatDistance(Contact.Coordinates.DistanceValue, False)
                                                                            End Select
                                                                        Next
                                                                    Case "duration".ToUpper
                                                                        For Each elm5 As System.Xml.XmlNode In elm4.ChildNodes
                                                                            Select Case elm5.Name.ToUpper
                                                                                Case "Text".ToUpper
                                                                                    Contact.Coordinates.Duration = elm5.InnerText
                                                                                Case "Value".ToUpper
                                                                                    ' The API reports this value in seconds, while the
                                                                                    ' text form above is stored as sent for display.
                                                                                    Contact.Coordinates.DurationValue = CInt(elm5.InnerText)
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
                    Catch exG As Exception
                        ' A failure for one contact is logged and the loop continues with the next
                        ' contact.
                        log_add("MAPS", "Maps: Google Exception in FillCoordinates3 =" + exG.Message)
                    End Try
                End If
            Next
        Catch ex As Exception
            log_add("MAPS", "Maps: Exception in FillCoordinates3, remaining contacts not calculated =" + ex.Message)
        End Try

    End Sub

    ' Liest die Koordinaten aller Kontakte aus
    Sub FillCoordinates2()
        Dim ResultText As String = ""
        Dim arrEnCodedAddresses As New ArrayList
        Dim Count As Integer = arrContacts.Count
        Dim Contact As strucPhonebookData
        Dim strData As String
        Dim xml As System.Xml.XmlDocument
        Dim strUrl As String
        Dim iResultindex As Integer
        Try
            ' Every contact gets a fresh clsCoordinates, and its URL-encoded address is collected
            ' in list order; that order is what maps the results back later.
            For Each Contact In arrContacts
                Contact.Coordinates = New clsCoordinates
                Contact.Coordinates.TargetAddress = Me.TargetAddress
                Contact.Coordinates.TargetLatitude = Me.TargetLatLon.Lat
                Contact.Coordinates.TargetLongitude = Me.TargetLatLon.Lon
                Contact.Coordinates.StartAddress = Contact.Address
                arrEnCodedAddresses.Add(System.Web.HttpUtility.UrlEncode(Contact.Address))
            Next
            ' Encoded addresses A and B become "A|B", a single destinations parameter for one
            ' request.
            ResultText = Join(arrEnCodedAddresses.ToArray, "|") ' create sub url
            ' TargetAddress is the single origin and the contacts are the destinations, the
            ' reverse direction of the per-contact request in FillCoordinates3.
            ResultText = "origins=" + System.Web.HttpUtility.UrlEncode(TargetAddress) + "&destinations=" & ResultText + "&sensor=false"
        Catch
        End Try
        Try
            Contact = New strucPhonebookData
            strData = ""
            ' Starts at -1 so that the first element moves it to index 0.
            iResultindex = -1
            xml = New System.Xml.XmlDocument
            strUrl = "http://maps.googleapis.com/maps/api/distancematrix/xml?" + ResultText
            strUrl = PowerDirectoryServer.SignUrl.GoogleUrlSigner.Sign(strUrl, SettingsBS.GoogleKey)
            strData = modPPL.getURLContent(strUrl, Nothing)
            Try
                xml.LoadXml(strData)
            Catch
            End Try
            For Each elm As System.Xml.XmlNode In xml.ChildNodes
                Select Case elm.Name.ToUpper
                    Case "DistanceMatrixResponse".ToUpper
                        For Each elm2 As System.Xml.XmlNode In elm.ChildNodes
                            Select Case elm2.Name.ToUpper
                                Case "row".ToUpper
                                    For Each elm3 As System.Xml.XmlNode In elm2.ChildNodes
                                        Select Case elm3.Name.ToUpper
                                            Case "element".ToUpper
                                                ' The response holds one row for the single origin,
                                                ' with one element per destination in request order,
                                                ' so the n-th element belongs to arrContacts(n):
                                                ' with contacts A, B, C, elements 0, 1, 2 update A,
                                                ' B, C. More elements than contacts make arrContacts
                                                ' throw, which the outer handler catches.
                                                iResultindex += 1
                                                Contact = CType(arrContacts(iResultindex), strucPhonebookData)
                                                For Each elm4 As System.Xml.XmlNode In elm3.ChildNodes
                                                    Select Case elm4.Name.ToUpper
                                                        Case "distance".ToUpper
                                                            For Each elm5 As System.Xml.XmlNode In elm4.ChildNodes
                                                                Select Case elm5.Name.ToUpper
                                                                    Case "value".ToUpper
                                                                        Contact.Coordinates.DistanceValue = CInt(elm5.InnerText)
                                                                        Contact.Coordinates.Distance = Contact.Coordinates.FormatDistance(Contact.Coordinates.DistanceValue, False)
                                                                End Select
                                                            Next
                                                        Case "duration".ToUpper
                                                            For Each elm5 As System.Xml.XmlNode In elm4.ChildNodes
                                                                Select Case elm5.Name.ToUpper
                                                                    Case "text".ToUpper
                                                                        Contact.Coordinates.Duration = elm5.InnerText
                                                                    Case "value".ToUpper
                                                                        Contact.Coordinates.DurationValue = CInt(elm5.InnerText)
                                                                End Select
                                                            Next
                                                        ' The element status goes into StatusText only;
                                                        ' unlike FillCoordinates3, StatusError is not set
                                                        ' here.
                                                        Case "status".ToUpper
                                                            Contact.Coordinates.StatusText = "Google " + elm4.InnerText
                                                    End Select
                                                Next
                                        End Select
                                    Next
                            End Select
                        Next
                End Select
            Next
            Try
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ' Any failure in the request or parsing ends the update here; contacts already
            ' processed keep their values, and the log below still runs.
            log_add("MAPS", "Maps Route2 Google Exception=" + ex.Message)
        End Try


        log_add("MAPS", "*********************************")
        For Each Contact In arrContacts
            log_add("MAPS", Contact.Name & " " & Contact.Coordinates.StartLatitude & " " & Contact.Coordinates.StartLongitude & " " & Contact.Coordinates.Distance & " " & Contact.Coordinates.DistanceValue & " " & Contact.Coordinates.Duration & " " & Contact.Coordinates.DurationValue & " " & Contact.Coordinates.StartAddress & " " & Contact.Coordinates.StatusText)
        Next
        log_add("MAPS", "*********************************")
    End Sub

    ' ermittelt Lat/Lon für Analyse ohne Maps
    ' stores values in cllsLatitudeLongitude
    Function GetLatLon(ByVal strAddress As String) As clsLatitudeLongitude

        Dim SearchResults() As String
        Dim Ergebnis As String = ""
        Dim ergebnis2 As String = ""

        ' Starts at 0/0, which is also what the caller receives when geocoding fails; an object is
        ' returned in every case.
        Dim llresult As New clsLatitudeLongitude
        Try
            Ergebnis = ""
            Dim xml As New System.Xml.XmlDocument
            ' Nominatim answers with a searchresults root whose place children carry lat and lon
            ' attributes.
            Dim strUrl As String = String.Format("http://nominatim.openstreetmap.org/search?q={0}&format=xml&polygon=0&addressdetails=1", System.Web.HttpUtility.UrlEncode(strAddress))
            Ergebnis = modPPL.getURLContent(strUrl, Nothing)
            Try
                xml.LoadXml(Ergebnis)
            Catch
            End Try
            ' The document's child nodes also include the XML declaration, which matches no case
            ' and is skipped.
            For Each elm As System.Xml.XmlNode In xml.ChildNodes
                Select Case elm.Name.ToUpper
                    Case "searchresults".ToUpper
                        ' Instead of reading attributes, the element's whole markup is split on
                        ' spaces and scanned for tokens starting with lat= or lon=; all other
                        ' tokens are ignored.
                        SearchResults = elm.OuterXml.Split(CChar(" "))
                        Dim l As Integer
                        For l = 0 To SearchResults.GetUpperBound(0)
                            ' Quotes are stripped, and Val reads the number with a dot as decimal
                            ' separator regardless of culture, stopping at the first invalid
                            ' character, so the token lon="13.4"> yields 13.4.
                            If SearchResults(l).StartsWith("lat=") Then llresult.Lat = CDec(Val(SearchResults(l).Substring(4).Replace("""", "")))
                            If SearchResults(l).StartsWith("lon=") Then llresult.Lon = CDec(Val(SearchResults(l).Substring(4).Replace("""", "")))
                            ' The scan goes on while either value is still 0 and stops once both
                            ' are set, so the first place with both coordinates is used; a
                            ' coordinate of exactly 0 counts as missing.
                            If llresult.Lat = 0 OrElse llresult.Lon = 0 Then Continue For
                            Exit For
                        Next
                        ' Only the first searchresults element is examined.
                        Exit For
                End Select
            Next
        Catch ex As Exception
            log_add("MAPS", "Maps OpenStreetMap calculated Lat/Lon exception: " + ex.Message)
        End Try
        Try
            ' Failure is logged only when both values are still 0; a result with just one
            ' coordinate set is logged as found.
            If llresult.Lat = 0 AndAlso llresult.Lon = 0 Then
                log_add("MAPS", "Maps OpenStreetMap calculated Lat/Lon failed for address   " + strAddress)
            Else
                log_add("MAPS", "Maps OpenStreetMap calculated Lat/Lon for destination: " + CStr(llresult.Lat) + ", " + CStr(llresult.Lon) + "  " + strAddress)
            End If
        Catch
        End Try
        Return llresult
    End Function
End Class
