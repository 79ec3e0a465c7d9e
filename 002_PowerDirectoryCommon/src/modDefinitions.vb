''' <summary>
''' Definitions shared by the COM library and the Outlook add-in (which links this file).
''' </summary>
Public Module modDefinitions

    ''' <summary>
    ''' Language row of arrRes, set from clsGeneral.LanguageDefault at start-up.
    ''' </summary>
    Public res As Integer = 0

    ''' <summary>
    ''' TAPI assisted telephony: asks the call manager to place a call. The strings are marked
    ''' LPStr: Mono's default for Declare strings (VBByRefStr) fails on Nothing.
    ''' </summary>
    Public Declare Function tapiRequestMakeCall Lib "tapi32.dll" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpszDestAddress As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpszAppName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpszCalledParty As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpszComment As String) As Integer

    ''' <summary>
    ''' Turns the [vBCr] and [vBLf] tokens of clsGeneral.prepareControlCharsToString back into CR and
    ''' LF, so the server's settings text splits into its lines again.
    ''' </summary>
    Public Function prepareStringToControlChars(ByVal strText As String) As String
        If strText Is Nothing Then Return ""
        Return strText.Replace("[vBCr]", vbCr).Replace("[vBLf]", vbLf)
    End Function

    Public Enum enumDisplayStyle
        NORMAL
        SMALL
    End Enum

    Public Enum enumError
        NONE
        INFO
        WARN
        HEAVYERROR
    End Enum

    Public Enum enumFeature
        addinbasic = 2
    End Enum

    ''' <summary>
    ''' 0 to 7 are the numbers of the server's Attribute element; the other names are the dialing
    ''' groups of the clients, mapped onto them where one fits.
    ''' </summary>
    Public Enum enumAttribute
        Undefined = 0
        Home = 1
        Business = 2
        Mobile = 3
        Fax = 4
        Intern = 5
        Queue = 6
        Upgradeable = 7
        EmergencyCall = 8
        SpezialDienst = 9
        FixedNet = Home
        Privat = Home
        MobilNet = Mobile
        PrivatMobile = Mobile
        BusinessDirectNumber = Business
        BusinessZhermittNumber = Business
    End Enum

    ''' <summary>
    ''' One directory entry of a search reply. Strings start as "", so Name.Length can be read.
    ''' </summary>
    Public Class strucPhonebookData
        Public Name As String = ""
        Public Number As String = ""
        Public NumberToDial As String = ""
        Public Address As String = ""
        Public Email As String = ""
        Public Attribute As enumAttribute = enumAttribute.Undefined
        Public AttributeName As String = ""
        Public Company As String = ""
        Public DataWebSource As String = ""
    End Class

End Module
