Partial Public Module modApplication

    ''' <summary>
    ''' One trace line: its type (FILE, UDP, TCP, TSAPI, INTERN, DUMP ...) and its text.
    ''' </summary>
    Public Structure struclogItem
        Public Type As String
        Public Text As String
    End Structure

    ''' <summary>
    ''' The local server's name, given to internal numbers of the books (SettingsBS.servernamevar).
    ''' </summary>
    Public Property servernamevar As String
        Get
            Return SettingsBS.servernamevar
        End Get
        Set(ByVal value As String)
            SettingsBS.servernamevar = value
        End Set
    End Property

    ''' <summary>
    ''' SettingsBS.intMaxDigitInternalNumber, as the book loaders read it.
    ''' </summary>
    Public ReadOnly Property intMaxDigitInternalNumber As Integer
        Get
            Return SettingsBS.intMaxDigitInternalNumber
        End Get
    End Property

End Module
