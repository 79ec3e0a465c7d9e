' A form that hooks Outlook events and records the item being edited. The constructor fetches the
' MAPI namespace, the active explorer, the Inspectors collection and the default calendar folder,
' then calls checkCountry to set the language flag res. Each new inspector is stored in
' myInspector and passed to checkCalendar. checkCalendar saves the inspector in goapInsp and, for
' appointments, the item in gapAppointment. Deactivating the explorer closes OLAddInWindow.
' hex2string and hex2dec turn hex digit text into characters.
Option Explicit On
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Office = Microsoft.Office.Core

Public Class OLAddInForm
    Inherits System.Windows.Forms.Form

    Public comEditold As String
    Public comboDialold As String
    Public onNamespace As Outlook.NameSpace
    Public outlookcalendar As Outlook.MAPIFolder

    ''' <summary>
    ''' Assigning a new object to a WithEvents field moves its Handles subscription to that object.
    ''' Setting the field to Nothing stops the events.
    ''' </summary>
    Public WithEvents myInspector As Outlook.Inspector
    Public WithEvents oicInspectors As Outlook.Inspectors
    Public WithEvents oeExplorer As Outlook.Explorer
    Public WithEvents oapInsp As Outlook.Inspector

    'Sprache für die Fehlermeldung aussuchen
    Sub checkCountry()
        '1=deutsch;
        '0=englisch, default

        res = 0
        'Control of the Country
        Select Case objOutlook.Application.LanguageSettings.LanguageID(Office.MsoAppLanguageID.msoLanguageIDUI)
            ' These are the German UI language IDs listed below. All other languages fall back to
            ' 0.
            Case 3079, 4103, 2055, 5127, 1031
                '"Deutsch (Österreich)", "Deutsch (Luxemburg)", "Deutsch (Schweiz)",
                '	"Deutsch (Liechtenstein)", "Deutsch (Deutschland)"
                res = 1
            Case Else
                res = 0
        End Select
    End Sub

    'The text will be decode ;-)
    Function hex2string(ByVal zeichen As String) As String
        Dim i As Integer
        Dim bytReturn As String
        Dim output As String = ""
        Dim bytLetzter1 As String
        Dim len_zeichen As Integer

        zeichen = RTrim(LTrim(zeichen))

        ' A single character that trims to nothing is whitespace, so all spaces are stripped and
        ' the hex digits may be written with gaps.
        For i = 1 To Len(zeichen)
            bytLetzter1 = Mid(zeichen, i, 1)
            If Len(Trim(bytLetzter1)) > 0 Then
                output = output & bytLetzter1
            End If
        Next

        'take string
        bytReturn = ""

        ' Each pair of digits becomes one character code. For example, "41 62" becomes "4162",
        ' which gives 65 and 98, so the result is "Ab". With an odd length, the final single digit
        ' is converted alone.
        For i = 1 To Len(output) Step 2
            len_zeichen = hex2dec(Mid(output, i, 2))
            bytReturn = bytReturn & Chr(len_zeichen)
        Next

        hex2string = bytReturn
    End Function

    'Take a Decimal from a Hex
    Function hex2dec(ByVal zeichen As String) As Long
        On Error GoTo fehler2
        Dim i As Integer
        Dim factor As Long
        Dim CodeError As Integer
        Dim rueckgabe As Long
        Dim decHex As Integer
        Dim bytLetzter As String

        factor = 1 'Faktor
        rueckgabe = 0
        zeichen = LTrim(RTrim(zeichen))

        ' Digits are read from right to left. factor is multiplied by 16 only for accepted digits,
        ' so invalid characters are skipped without taking a place. For "1G2": 2, then G is
        ' skipped, then 1 × 16, giving 18.
        For i = Len(zeichen) To 1 Step -1
            CodeError = 0
            bytLetzter = UCase(Mid(zeichen, i, 1))
            Select Case bytLetzter
                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0"
                    decHex = Val(bytLetzter)
                Case Is = "A"
                    decHex = 10
                Case Is = "B"
                    decHex = 11
                Case Is = "C"
                    decHex = 12
                Case Is = "D"
                    decHex = 13
                Case Is = "E"
                    decHex = 14
                Case Is = "F"
                    decHex = 15
                Case Else
                    CodeError = -1
            End Select
            'kein Fehler gefunden...
            If CodeError = 0 Then
                rueckgabe = rueckgabe + (factor * decHex)
                factor = factor * 16
            End If
        Next

        hex2dec = rueckgabe
        Exit Function
        'kein Update (HEX) wurde übermittelt
fehler2:
        ' Any runtime error jumps here, and the function returns 0.
        hex2dec = 0
    End Function

    Sub checkCalendar(ByVal oapInsp As Outlook.Inspector)

        Dim strDummy As String = ""
        Dim intAnswer As Integer

        'Kalender überwachen

        Try
            Dim objClass As Object
            Dim intClass As Object

            If oapInsp Is Nothing Then Exit Sub


            ' Inspectors showing mail edited in Word are ignored.
            If oapInsp.IsWordMail() = True Then
                Exit Sub
            End If

            ' Class is read late-bound from the current item, and notes are skipped.
            objClass = oapInsp.CurrentItem.Class

            If objClass = Outlook.OlObjectClass.olNote Then
                Exit Sub
            End If

            ' goapInsp is set for every non-note item that reaches here. gapAppointment changes
            ' only for appointments and otherwise keeps its earlier value.
            goapInsp = oapInsp '   ActiveInspector

            Try
                intClass = oapInsp.CurrentItem.Class

                If intClass = Outlook.OlObjectClass.olAppointment Then
                    gapAppointment = oapInsp.CurrentItem

                    Exit Sub
                End If
                Exit Sub
            Catch
                'do nothing
            End Try

        Catch
            'do nothing
        End Try
    End Sub

    Public Sub New()

        InitializeComponent()

        Try
            onNamespace = objOutlook.GetNamespace("MAPI")
            ' An exit or exception here leaves the later event sources unset, and checkCountry is
            ' skipped, so res keeps its previous value.
            If onNamespace Is Nothing Then Exit Sub
            oeExplorer = objOutlook.ActiveExplorer()
            oicInspectors = objOutlook.Inspectors
            outlookcalendar = _
                objOutlook.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
            checkCountry()
        Catch exError As System.Exception
            'Error Handling
        End Try
    End Sub

    Private Sub myInspector_Deactivate() Handles myInspector.Deactivate
        On Error GoTo clearPointer
        ' When gapAppointment is Nothing the handler returns and myInspector stays subscribed.
        ' Otherwise, or on any error, control falls through to the label and the subscription is
        ' released.
        If gapAppointment Is Nothing Then Exit Sub
clearPointer:
        'clear pointer
        myInspector = Nothing
    End Sub


    Private Sub oapInsp_Deactivate() Handles oapInsp.Deactivate
        ' The check runs on Outlook's currently active inspector, not necessarily the one that was
        ' deactivated.
        checkCalendar(objOutlook.ActiveInspector())
    End Sub

    Private Sub oeExplorer_Deactivate() Handles oeExplorer.Deactivate
        Try
            ' If OLAddInWindow is already Nothing, Close throws and the Catch ignores it.
            OLAddInWindow.Close()
            OLAddInWindow = Nothing
        Catch
            'do nothing
        End Try
    End Sub


    Private Sub oicInspectors_NewInspector(ByVal Inspector As Microsoft.Office.Interop.Outlook.Inspector) Handles oicInspectors.NewInspector
        Try
            ' Storing the inspector here subscribes myInspector_Deactivate to it before the item
            ' is checked.
            myInspector = Inspector
            checkCalendar(myInspector)
        Catch
            'do nothing
        End Try

    End Sub
End Class
