' Host example: stands in for Outlook (the host program, which is not rebuilt). It loads the
' add-in through ThisAddIn, opens an explorer and one inspector, asks GetCustomUI for each
' window's ribbon XML and calls the callbacks that XML names by their names, as Outlook does.
' Its items live in memory only. Start: OutlookHost.exe [contact|appointment|mail]

Public Module modHost

    <STAThread>
    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Dim app As OutlookApplication = Start()
        app.Open(DemoItem(app, If(args.Length > 0, args(0), "contact")))
        Application.Run(app.Explorer)
        app.AddIn.Shutdown()
    End Sub

    ''' <summary>Loads the add-in into a new Outlook with its explorer open.</summary>
    Public Function Start() As OutlookApplication
        Dim app As New OutlookApplication
        app.AddIn = New PowerDirectoryOLAddIn.ThisAddIn
        app.AddIn.Startup(app)
        app.Ribbon = app.AddIn.CreateRibbonExtensibilityObject()
        app.Explorer.LoadRibbon()
        app.Explorer.Show()
        Return app
    End Function

    Public Function DemoItem(ByVal app As OutlookApplication, ByVal kind As String) As Object
        Select Case kind.ToLower
            Case "appointment"
                Return New AppointmentItem(app) With {.Subject = "Project review", .Start = #12/16/2026 9:30:00 AM#, .End = #12/16/2026 10:15:00 AM#,
                    .Body = "Dial-in: +49 89 1234567" & vbNewLine & "Room 4.12"}
            Case "mail"
                Return New MailItem With {.Body = "Hello," & vbNewLine & "please call me back at +49 89 7654321 or 0171 2345678." & vbNewLine & "Anna"}
            Case Else
                Return New ContactItem(app) With {.FullName = "Anna Miller", .CompanyName = "Example Ltd", .BusinessAddress = "Main Street 1" & vbCrLf & "80331 Munich",
                    .BusinessTelephoneNumber = "+49 89 1234567", .MobileTelephoneNumber = "+49 171 2345678", .Email1Address = "anna.miller@example.com"}
        End Select
    End Function

End Module

''' <summary>The application object handed to the add-in: one explorer, the open inspectors, the ribbon.</summary>
Public Class OutlookApplication
    Implements Outlook.Application, Outlook.Inspectors, Outlook.NameSpace, Office.LanguageSettings, Outlook.MAPIFolder

    Public ReadOnly Explorer As New ExplorerWindow(Me)
    Public ReadOnly Open_Inspectors As New List(Of InspectorWindow)
    Public AddIn As PowerDirectoryOLAddIn.ThisAddIn
    Public Ribbon As Office.IRibbonExtensibility
    Public ReadOnly RibbonUI As New HostRibbonUI(Me)

    Public Event NewInspector(ByVal Inspector As Outlook.Inspector) Implements Outlook.Inspectors.NewInspector

    ''' <summary>Opens an inspector window for the item, as Outlook does when an item is displayed.</summary>
    Public Function Open(ByVal item As Object) As InspectorWindow
        Dim insp As New InspectorWindow(Me, item)
        Open_Inspectors.Add(insp)
        RaiseEvent NewInspector(insp)
        insp.LoadRibbon()
        insp.Show()
        Return insp
    End Function

    Public ReadOnly Property Application As Outlook.Application Implements Outlook.Application.Application
        Get
            Return Me
        End Get
    End Property
    Public ReadOnly Property LanguageSettings As Office.LanguageSettings Implements Outlook.Application.LanguageSettings
        Get
            Return Me
        End Get
    End Property
    Public ReadOnly Property LanguageID(ByVal Id As Office.MsoAppLanguageID) As Integer Implements Office.LanguageSettings.LanguageID
        Get
            Return Globalization.CultureInfo.CurrentUICulture.LCID
        End Get
    End Property
    Public ReadOnly Property Session As Outlook.NameSpace Implements Outlook.Application.Session
        Get
            Return Me
        End Get
    End Property
    Public ReadOnly Property Inspectors As Outlook.Inspectors Implements Outlook.Application.Inspectors
        Get
            Return Me
        End Get
    End Property
    Public Function GetNamespace(ByVal Type As String) As Outlook.NameSpace Implements Outlook.Application.GetNamespace
        Return If(Type = "MAPI", Me, Nothing)
    End Function
    Public Function GetDefaultFolder(ByVal FolderType As Outlook.OlDefaultFolders) As Outlook.MAPIFolder Implements Outlook.NameSpace.GetDefaultFolder
        Return Me
    End Function
    Public Function ActiveExplorer() As Outlook.Explorer Implements Outlook.Application.ActiveExplorer
        Return Explorer
    End Function
    Public Function ActiveInspector() As Outlook.Inspector Implements Outlook.Application.ActiveInspector
        Return Open_Inspectors.LastOrDefault(Function(i) Not i.IsDisposed)
    End Function
    Public Function CreateItem(ByVal ItemType As Outlook.OlItemType) As Object Implements Outlook.Application.CreateItem
        If ItemType = Outlook.OlItemType.olContactItem Then Return New ContactItem(Me)
        Throw New NotSupportedException(ItemType.ToString)
    End Function
End Class

Public Class ContactItem
    Implements Outlook.ContactItem
    Private ReadOnly app As OutlookApplication
    Public Sub New(ByVal app As OutlookApplication)
        Me.app = app
    End Sub
    Public CompanyName As String = ""
    Public ReadOnly Property [Class] As Outlook.OlObjectClass Implements Outlook.ContactItem.Class
        Get
            Return Outlook.OlObjectClass.olContact
        End Get
    End Property
    Public Property FullName As String = "" Implements Outlook.ContactItem.FullName
    Public ReadOnly Property FullNameAndCompany As String Implements Outlook.ContactItem.FullNameAndCompany
        Get
            Return (FullName & " " & CompanyName).Trim
        End Get
    End Property
    Public Property BusinessAddress As String = "" Implements Outlook.ContactItem.BusinessAddress
    Public Property Email1Address As String = "" Implements Outlook.ContactItem.Email1Address
    Public Property BusinessTelephoneNumber As String = "" Implements Outlook.ContactItem.BusinessTelephoneNumber
    Public Property Business2TelephoneNumber As String = "" Implements Outlook.ContactItem.Business2TelephoneNumber
    Public Property MobileTelephoneNumber As String = "" Implements Outlook.ContactItem.MobileTelephoneNumber
    Public Property CarTelephoneNumber As String = "" Implements Outlook.ContactItem.CarTelephoneNumber
    Public Property HomeTelephoneNumber As String = "" Implements Outlook.ContactItem.HomeTelephoneNumber
    Public Property Home2TelephoneNumber As String = "" Implements Outlook.ContactItem.Home2TelephoneNumber
    Public Property OtherTelephoneNumber As String = "" Implements Outlook.ContactItem.OtherTelephoneNumber
    Public Sub Display() Implements Outlook.ContactItem.Display
        app.Open(Me)
    End Sub
    Public Overrides Function ToString() As String
        Return String.Join(vbCrLf, "Contact: " & FullNameAndCompany, BusinessAddress, "Business: " & BusinessTelephoneNumber,
                           "Mobile: " & MobileTelephoneNumber, "E-mail: " & Email1Address)
    End Function
End Class

Public Class AppointmentItem
    Implements Outlook.AppointmentItem
    Private ReadOnly app As OutlookApplication
    Public Sub New(ByVal app As OutlookApplication)
        Me.app = app
    End Sub
    Public Recurrence As RecurrencePattern
    Public SaveCount As Integer
    Public ReadOnly Property [Class] As Outlook.OlObjectClass Implements Outlook.AppointmentItem.Class
        Get
            Return Outlook.OlObjectClass.olAppointment
        End Get
    End Property
    Public Property Subject As String = "" Implements Outlook.AppointmentItem.Subject
    Public Property Body As String = "" Implements Outlook.AppointmentItem.Body
    Public Property Start As Date Implements Outlook.AppointmentItem.Start
    Public Property [End] As Date Implements Outlook.AppointmentItem.End
    Public Property AllDayEvent As Boolean Implements Outlook.AppointmentItem.AllDayEvent
    Public Property BillingInformation As String = "" Implements Outlook.AppointmentItem.BillingInformation
    Public Property EntryID As String = "" Implements Outlook.AppointmentItem.EntryID
    Public ReadOnly Property IsRecurring As Boolean Implements Outlook.AppointmentItem.IsRecurring
        Get
            Return Recurrence IsNot Nothing
        End Get
    End Property
    Public Function GetRecurrencePattern() As Outlook.RecurrencePattern Implements Outlook.AppointmentItem.GetRecurrencePattern
        Return Recurrence
    End Function
    ''' <summary>The first save gives the item its store id.</summary>
    Public Sub Save() Implements Outlook.AppointmentItem.Save
        If EntryID.Length = 0 Then EntryID = Guid.NewGuid.ToString("N").ToUpper
        SaveCount += 1
    End Sub
    Public Overrides Function ToString() As String
        Return String.Join(vbCrLf, "Appointment: " & Subject, Start & " - " & [End], Body)
    End Function
End Class

Public Class RecurrencePattern
    Implements Outlook.RecurrencePattern
    Public Property DayOfWeekMask As Outlook.OlDaysOfWeek Implements Outlook.RecurrencePattern.DayOfWeekMask
    Public Property NoEndDate As Boolean Implements Outlook.RecurrencePattern.NoEndDate
    Public Property PatternStartDate As Date Implements Outlook.RecurrencePattern.PatternStartDate
    Public Property PatternEndDate As Date Implements Outlook.RecurrencePattern.PatternEndDate
    Public Property StartTime As Date Implements Outlook.RecurrencePattern.StartTime
    Public Property EndTime As Date Implements Outlook.RecurrencePattern.EndTime
End Class

''' <summary>A received mail: the add-in reads Class and Body late-bound.</summary>
Public Class MailItem
    Public ReadOnly Property [Class] As Outlook.OlObjectClass = Outlook.OlObjectClass.olMail
    Public Property Body As String = ""
    Public Overrides Function ToString() As String
        Return "Mail:" & vbCrLf & Body
    End Function
End Class
