' Stand-in for the Outlook object model (Microsoft.Office.Interop.Outlook): the interfaces and
' constants the add-in uses, with only the members it calls. Outlook itself (the host program)
' is not rebuilt; the host example implements these interfaces with its own in-memory items.

Public Enum OlObjectClass
    olAppointment = 26
    olContact = 40
    olMail = 43
    olNote = 44
    olTask = 48
End Enum

<Flags>
Public Enum OlDaysOfWeek
    olSunday = 1
    olMonday = 2
    olTuesday = 4
    olWednesday = 8
    olThursday = 16
    olFriday = 32
    olSaturday = 64
End Enum

Public Enum OlDefaultFolders
    olFolderCalendar = 9
End Enum

Public Enum OlItemType
    olContactItem = 2
End Enum

Public Interface Application
    ReadOnly Property Application As Application
    ReadOnly Property LanguageSettings As Microsoft.Office.Core.LanguageSettings
    ReadOnly Property Session As [NameSpace]
    ReadOnly Property Inspectors As Inspectors
    Function GetNamespace(ByVal Type As String) As [NameSpace]
    Function ActiveExplorer() As Explorer
    Function ActiveInspector() As Inspector
    Function CreateItem(ByVal ItemType As OlItemType) As Object
End Interface

Public Interface [NameSpace]
    Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
End Interface

Public Interface MAPIFolder
End Interface

Public Interface Explorer
    Event Deactivate()
End Interface

Public Interface Inspectors
    Event NewInspector(ByVal Inspector As Inspector)
End Interface

Public Interface Inspector
    ReadOnly Property CurrentItem As Object
    ReadOnly Property Left As Integer
    ReadOnly Property Top As Integer
    ReadOnly Property Width As Integer
    Function IsWordMail() As Boolean
    Event Deactivate()
End Interface

Public Interface ContactItem
    ReadOnly Property [Class] As OlObjectClass
    Property FullName As String
    ReadOnly Property FullNameAndCompany As String
    Property BusinessAddress As String
    Property Email1Address As String
    Property BusinessTelephoneNumber As String
    Property Business2TelephoneNumber As String
    Property MobileTelephoneNumber As String
    Property CarTelephoneNumber As String
    Property HomeTelephoneNumber As String
    Property Home2TelephoneNumber As String
    Property OtherTelephoneNumber As String
    Sub Display()
End Interface

Public Interface AppointmentItem
    ReadOnly Property [Class] As OlObjectClass
    Property Subject As String
    Property Body As String
    Property Start As Date
    Property [End] As Date
    Property AllDayEvent As Boolean
    ReadOnly Property IsRecurring As Boolean
    ReadOnly Property EntryID As String
    Property BillingInformation As String
    Function GetRecurrencePattern() As RecurrencePattern
    Sub Save()
End Interface

Public Interface RecurrencePattern
    ReadOnly Property DayOfWeekMask As OlDaysOfWeek
    ReadOnly Property NoEndDate As Boolean
    ReadOnly Property PatternStartDate As Date
    ReadOnly Property PatternEndDate As Date
    ReadOnly Property StartTime As Date
    ReadOnly Property EndTime As Date
End Interface
