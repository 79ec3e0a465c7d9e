' Declares form-level state for the properties form: a loading flag, two public Ctrl-key flags, a
' public grid hit-test result, and the current profile and phonebook values.
Imports ADODB
Imports System.Net.Sockets
Imports System.ServiceProcess
Imports System.Management
Imports Google.GData.Contacts
Imports Google.GData.Extensions
Imports Google.GData.Client
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class PropertiesForm
    Inherits System.Windows.Forms.Form

    'Hauptkomponente des Windows Form-Designers
    Private components As System.ComponentModel.IContainer

#Region "Declarations"

#Region "Control"
    Dim loading As Boolean
#End Region

#Region "Resources"
#End Region

#Region "ToolTip"
#End Region

#End Region

    Public Phonebook_CtrlPressed As Boolean
    Public Profile_CtrlPressed As Boolean
    ''' <summary>
    ''' A DataGridView.HitTestInfo records the cell, row, column and area type found at a given
    ''' point in a grid.
    ''' </summary>
    Public ProfileGridHT As DataGridView.HitTestInfo

#Region "Working Values"
    Dim ProfileCurrent As clsStrucProfile
    Dim PhonebookCurrent As AllPhoneBooks.strucPhonebook
#End Region
End Class
