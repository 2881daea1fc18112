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
