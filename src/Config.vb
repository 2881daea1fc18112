''' <summary>
''' Holds the plug-in's settings and loads and saves them in an INI file in the PlugIns folder
''' beside the host executable, using the Win32 profile-string API. ReadConfig fills the public
''' fields from section "Config", and WriteConfig writes them back to the same keys. Flags are
''' stored as "1" or "0". ActManager creates one instance, and the plug-in calls ReadConfig after
''' each logon.
''' </summary>
Friend Class Config

    Private AM As ActManager
    Sub New(ActManager As ActManager)
        AM = ActManager
    End Sub

    Dim INIFile As String = Application.StartupPath & "\PlugIns\CompanyBuilder.ini"
    Public LastProfile As String
    Public ModeContacts As Integer
    Public CheckRefresh As Boolean
    Public MoreThanOne As Boolean
    Public SpecialGroup As Boolean

#Region "INIFileFunctions"

    ''' <summary>
    ''' These are ANSI entry points, and Declare marshals the String arguments to match.
    ''' </summary>
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

#End Region
    ''' <summary>
    ''' Missing keys give LastProfile "", ModeContacts 1 and all flags False. A flag is True only
    ''' for exactly "1", so "true" reads as False, and a non-numeric mode reads as 0.
    ''' </summary>
    Sub ReadConfig()
        LastProfile = INIRead("Config", "LastProfile", "")
        ModeContacts = Val(INIRead("Config", "ModeContacts", "1"))
        CheckRefresh = INIRead("Config", "CheckRefresh", "0") = "1"
        MoreThanOne = INIRead("Config", "MoreThanOne", "0") = "1"
        SpecialGroup = INIRead("Config", "SpecialGroup", "0") = "1"
    End Sub
    Sub WriteConfig()
        INIWrite("Config", "LastProfile", LastProfile)
        ' The integer is converted to text, so 2 is stored as "2".
        INIWrite("Config", "ModeContacts", ModeContacts)
        INIWrite("Config", "CheckRefresh", IIf(CheckRefresh, "1", "0"))
        INIWrite("Config", "MoreThanOne", IIf(MoreThanOne, "1", "0"))
        INIWrite("Config", "SpecialGroup", IIf(SpecialGroup, "1", "0"))
    End Sub
    ''' <summary>
    ''' The API fills a 1024-character buffer and returns the count copied, and the Substring drops
    ''' the padding. Longer values come back cut to the buffer size.
    ''' </summary>
    Private Function INIRead(ByVal Section As String, ByVal Title As String, ByVal Standard As String) As String
        Dim strTempString As String
        Dim intLengthTempString As Integer
        strTempString = Space(1024)
        intLengthTempString = GetPrivateProfileString(Section, Title, Standard, strTempString, 1024, INIFile)
        INIRead = strTempString.Substring(0, intLengthTempString)
    End Function

    Private Sub INIWrite(ByVal Section As String, ByVal Title As String, ByVal Value As String)
        WritePrivateProfileString(Section, Title, Value, INIFile)
    End Sub

    ''' <summary>
    ''' Does the same as INIRead with a caller-chosen size and file. The buffer holds Laenge+1
    ''' characters, but only Laenge is passed as its size.
    ''' </summary>
    Private Function IniReadString(ByVal Sektion As String, ByVal Titel As String, ByVal Vorgabe As String, ByVal Laenge As Short, ByVal Datei As String) As String
        Dim Inhalt As String
        Dim tempLaenge As Integer
        Inhalt = Space(Laenge + 1)
        tempLaenge = GetPrivateProfileString(Sektion, Titel, Vorgabe, Inhalt, Laenge, Datei)
        IniReadString = Inhalt.Substring(0, tempLaenge)
    End Function

    ''' <summary>
    ''' Returns the API result; zero means the write failed.
    ''' </summary>
    Private Function IniWriteString(ByVal Sektion As String, ByVal Titel As String, ByVal Inhalt As String, ByVal Datei As String) As Integer
        IniWriteString = WritePrivateProfileString(Sektion, Titel, Inhalt, Datei)
    End Function

End Class
