' Shared state and types for a phonebook directory client. SearchNameOrNumber sends the search
' text to the late-bound PDCommon object, loads the XML string it returns, and walks the root
' element's Error and Item children, turning each named Item into a strucPhonebookData. Every
' failure inside the search is swallowed, so callers get a list that may be empty rather than an
' exception. The module also declares user32 window functions, handle holders and default hotkey
' settings.
Imports System.Xml
Imports System.IO
Imports System.Security.Cryptography
Module modPDClient

    Public appPath As String
    Public res As Integer
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 21 by 101 strings.
    ''' </summary>
    Public arrRes(20, 100) As String
    ''' <summary>
    ''' Created once, when the module is first touched, and then shared by every caller.
    ''' </summary>
    Public WaitWindow As New WaitForm
    Public gSettings As String = ""
    Public Const MYPRODUCTNAME As String = "Power Directory Client"
    ''' <summary>
    ''' Untyped, so it is Object and every call on it is late-bound; if it is still Nothing,
    ''' SearchNameOrNumber's call fails, the outer Catch swallows it and an empty list comes back.
    ''' </summary>
    Public PDCommon

    ''' <summary>
    ''' Element names are matched case-insensitively by upper-casing both sides, so "item", "Item"
    ''' and "ITEM" all match.
    ''' </summary>
    Public Function SearchNameOrNumber(ByVal strNameorNumber As String) As List(Of strucPhonebookData)
        Dim strXML As String = ""
        Dim strTempFilename As String = ""
        Dim errMsg As String = ""
        Dim tempLine As String = ""
        Dim xmlDoc As XmlDocument
        Dim ChildNode As XmlNode
        Dim dualProperty As XmlNode
        Dim singleProperty As Object
        Dim NewData As strucPhonebookData

        SearchNameOrNumber = New List(Of strucPhonebookData)

        errMsg = ""
        Try
            xmlDoc = New XmlDocument
            strXML = PDCommon.SearchNameOrNumberXML(strNameorNumber)
            ' Malformed XML leaves xmlDoc with no nodes, so the loop below does nothing and the
            ' result is empty.
            Try
                xmlDoc.LoadXml(strXML)
            Catch
            End Try
            ' An XML declaration node is also named "xml", but it has no children, so only the
            ' root element named XML adds results.
            For Each ChildNode In xmlDoc.ChildNodes
                Select Case ChildNode.Name.ToUpper
                    Case "XML".ToUpper
                        For Each dualProperty In ChildNode.ChildNodes
                            Select Case dualProperty.Name.ToUpper
                                Case "Error".ToUpper
                                    ' If several Error elements appear, the last one's text is
                                    ' kept.
                                    errMsg = dualProperty.InnerText
                                Case "Item".ToUpper
                                    NewData = New strucPhonebookData
                                    ' Each child is read inside its own Try, so a child that fails
                                    ' is skipped and the rest of the Item is still read; unknown
                                    ' tags are ignored.
                                    For Each singleProperty In dualProperty.ChildNodes
                                        Try
                                            Select Case singleProperty.Name.ToUpper
                                                Case "Name".ToUpper
                                                    NewData.Name = singleProperty.InnerText
                                                Case "Number".ToUpper
                                                    NewData.Number = singleProperty.InnerText
                                                Case "NumberToDial".ToUpper
                                                    NewData.NumberToDial = singleProperty.InnerText
                                                Case "Address".ToUpper
                                                    NewData.Address = singleProperty.InnerText
                                                Case "Email".ToUpper
                                                    NewData.Email = singleProperty.InnerText
                                                Case "Attribute".ToUpper
                                                    ' Val reads leading digits and gives 0 for text with
                                                    ' none, e.g. "2" becomes Business and "x" becomes
                                                    ' Undefined.
                                                    NewData.Attribute = Val(singleProperty.InnerText)
                                                Case "AttributeName".ToUpper
                                                    NewData.AttributeName = singleProperty.InnerText
                                                Case "Company".ToUpper
                                                    NewData.Company = singleProperty.InnerText
                                                Case "DataWebSource".ToUpper
                                                    NewData.DataWebSource = singleProperty.InnerText
                                            End Select
                                        Catch
                                        End Try
                                    Next
                                    ' Name starts as "", so an Item with no Name tag, or an empty
                                    ' one, is dropped.
                                    If NewData.Name.Length > 0 Then
                                        SearchNameOrNumber.Add(NewData)
                                    End If
                            End Select
                        Next
                End Select
            Next
        Catch ex As Exception
        End Try
        If errMsg.Length > 0 Then
        End If
    End Function

    Public Enum enumDataSource
        ResultPhonebook
        File
        OutlookContacts
        OutlookAdressList
        LotusNotesContacts
        Web
        PBX
        LDAP
        SQL
        BSServerBMS
        BSServerCentral
        DavidContacts
        Excel
        Access
        ODBC
        MSExchange
        Google
    End Enum
    
    Public Enum enumAttribute
        Undefined
        Home
        Business
        Mobile
        Fax
        Intern
        Queue
        Upgradeable
    End Enum

    ''' <summary>
    ''' String fields default to "" so length checks never meet Nothing; fields the search doesn't
    ''' fill keep these defaults, and DataSource stays ResultPhonebook, the enum's zero value.
    ''' </summary>
    Public Class strucPhonebookData
        Public Name As String = ""
        Public UniqueName As String = ""
        Public Company As String = ""
        Public Number As String = ""
        Public NumberToDial As String = ""
        Public Server As String = ""
        Public Address As String = ""
        Public User As String = ""
        Public Email As String = ""
        Public DataSource As enumDataSource
        Public PhoneBookGUID As String = ""
        Public isIntern As Boolean
        Public Attribute As enumAttribute
        Public AttributeName As String = ""
        Public ID As String = ""
        Public URI As String = ""
        Public PicturePathName As String = ""
        Public ForcedSave As Boolean = False
        Public DataWebSource As String = ""
        Public LDAP_mobile As String = ""
        Public LDAP_homephone As String = ""
        Public LDAP_facsimileTelephoneNumber As String = ""
        Public Latitude As String = ""

        ''' <summary>
        ''' Only Home, Business and Mobile get a letter; Fax, Intern, Queue, Upgradeable and
        ''' Undefined all give "".
        ''' </summary>
        ReadOnly Property AttributeChar As String
            Get
                AttributeChar = ""
                Select Case Attribute
                    Case enumAttribute.Home
                        AttributeChar = "H"
                    Case enumAttribute.Business
                        AttributeChar = "B"
                    Case enumAttribute.Mobile
                        AttributeChar = "M"
                    Case Else
                        AttributeChar = ""
                End Select

            End Get
        End Property

        ''' <summary>
        ''' Values are fixed explicitly, so 0, 1 and 2 can be compared or stored as plain numbers.
        ''' </summary>
        Public Enum Stature
            FirstGreaterThanSecond = 0
            SecondGreaterThanFirst = 1
            Equal = 2
        End Enum
    End Class

    Public Declare Function GetForegroundWindow Lib "user32" () As Integer
    Public Declare Function SetForegroundWindow Lib "user32" (hwnd As Integer) As Integer
    Public Declare Function BringWindowToTop Lib "user32" (hwnd As Integer) As Integer
    ''' <summary>
    ''' The A-suffixed aliases bind the ANSI entry points, so titles are marshalled as ANSI strings;
    ''' nMaxCount counts the terminating null, so the buffer needs the length from
    ''' GetWindowTextLength plus one.
    ''' </summary>
    Public Declare Function GetWindowText Lib "user32.dll" Alias "GetWindowTextA" (ByVal hWnd As Integer, ByVal lpString As String, ByVal nMaxCount As Integer) As Integer
    Public Declare Function GetWindowTextLength Lib "user32.dll" Alias "GetWindowTextLengthA" (ByVal hWnd As Integer) As Integer
    Public globhwndForeground1 As Integer
    Public globhwndForeground2 As Integer

    Public ServerVersion As String = ""
    ''' <summary>
    ''' Each hotkey is a key name paired with a separate integer modifier value, all three
    ''' defaulting to 2.
    ''' </summary>
    Public hotkeycodevar As String = "F3"
    Public hotkeyshiftvar As Int32 = 2
    Public hotkeycodeclearvar As String = "F4"
    Public hotkeyshiftclearvar As Int32 = 2
    Public hotkeycodesearchvar As String = "F5"
    Public hotkeyshiftsearchvar As Int32 = 2

End Module
