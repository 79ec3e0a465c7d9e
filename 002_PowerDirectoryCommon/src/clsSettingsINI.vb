''' <summary>
''' The values of PDAddIn.ini (read by Read_INI, written by Write_INI). DialMethod -1 means no dial
''' method is set yet. The hotkeys start as Ctrl+F3 (dial), Ctrl+F4 and Ctrl+F5 (search).
''' DetectServerAddress is where the server lookup is sent; empty means the address in the code.
''' </summary>
Public Class clsSettingsINI
    Public Device As String = ""
    Public Server As String = ""
    Public DialMethod As Integer = -1
    Public DialParams As String = ""
    Public PBXServer As String = ""
    Public ServerVersion As String = ""
    Public DetectServerAddress As String = ""
    Public hotkeycodevar As String = "F3"
    Public hotkeyshiftvar As Integer = 2
    Public hotkeycodeclearvar As String = "F4"
    Public hotkeyshiftclearvar As Integer = 2
    Public hotkeycodesearchvar As String = "F5"
    Public hotkeyshiftsearchvar As Integer = 2
End Class
