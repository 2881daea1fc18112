Imports System.Data.SqlClient
Imports System.Math


''' <summary>
''' Compared against ActManager.GetLanguage to pick message and tooltip texts.
''' </summary>
Public Enum enumActVersion
    German = 0
    US = 1
    Dutch = 2
    Spanish = 3
    French = 4
End Enum
''' <summary>
''' Keys for ActManager's default property; toolbar entries map to localized names, view entries to
''' interface names.
''' </summary>
Public Enum enumNames
    ContactDetailView
    ContactDetailToolBar
    ContactListView
    ContactListToolBar
    GroupDetailView
    GroupDetailToolBar
    GroupListView
    GroupListToolBar
    CompanyDetailView
    CompanyDetailToolBar
    CompanyListView
    CompanyListToolBar
    OpportunityView
    TaskView
    CalendarView
End Enum

Public Structure LicKeyData
    Dim Name1 As String
    Dim Name2 As String
    Dim Name3 As String
    Dim OrgName3 As String
    Dim Key As String
    Dim ProductID As Integer
    Dim Licenses As Integer
    Dim Serial As Integer
    ''' <summary>
    ''' Compared with the running Act! major version after logon.
    ''' </summary>
    Dim VersionMajor As Integer
    Dim VersionMinor As Integer
End Structure

''' <summary>
''' Reads the licence file, lines "Field=Value" named as in LicKeyData, into KeyData. Licensed only
''' when the file is for this product and its key fits the file's data.
''' </summary>
Friend Class Licenser
    Public KeyData As LicKeyData
    Public Licensed As Boolean
    ''' <summary>
    ''' Set by the version check at logon in clsPlugin.
    ''' </summary>
    Public KeyNotValid As Boolean

    Sub New(ByVal ProductID As Integer, ByVal LicFile As String)
        If Not System.IO.File.Exists(LicFile) Then Exit Sub
        For Each Line As String In System.IO.File.ReadAllLines(LicFile)
            Dim Pos As Integer = Line.IndexOf("=")
            If Pos < 0 Then Continue For
            Dim Value As String = Line.Substring(Pos + 1).Trim
            Select Case Line.Substring(0, Pos).Trim
                Case "Name1" : KeyData.Name1 = Value
                Case "Name2" : KeyData.Name2 = Value
                Case "Name3" : KeyData.Name3 = Value
                Case "OrgName3" : KeyData.OrgName3 = Value
                Case "Key" : KeyData.Key = Value
                Case "ProductID" : KeyData.ProductID = Val(Value)
                Case "Licenses" : KeyData.Licenses = Val(Value)
                Case "Serial" : KeyData.Serial = Val(Value)
                Case "VersionMajor" : KeyData.VersionMajor = Val(Value)
                Case "VersionMinor" : KeyData.VersionMinor = Val(Value)
            End Select
        Next
        Licensed = KeyData.ProductID = ProductID And KeyData.Key = ExpectedKey()
    End Sub

    ''' <summary>
    ''' A checksum over the names and numbers of the file, as eight hex digits.
    ''' </summary>
    Private Function ExpectedKey() As String
        Dim Data As String = Join({KeyData.Name1, KeyData.Name2, KeyData.Name3, KeyData.OrgName3, KeyData.ProductID, KeyData.Licenses, KeyData.Serial, KeyData.VersionMajor, KeyData.VersionMinor}, "|")
        Dim Sum As Long = 17
        For Each c As Char In Data
            Sum = (Sum * 131 + AscW(c)) Mod 4294967291L
        Next
        Return Hex(Sum).PadLeft(8, "0"c)
    End Function
End Class
