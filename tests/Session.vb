Imports System.Reflection
Imports Act.Framework
Imports Act.UI

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The stand-in host as the program joins it: the edition's language, a database that the test
''' makes, the plug-in loaded and logged on. The plug-in's folder starts without settings.
''' </summary>
Friend Class Session
    Public Shared ReadOnly PlugInFolder As String = Path.Combine(Application.StartupPath, "PlugIns")
    Public Shared ReadOnly IniFile As String = Path.Combine(PlugInFolder, "CompanyBuilder.ini")
    Private ReadOnly DatabaseFile As String = Path.GetTempFileName
    Public ReadOnly App As ActApplication
    Public ReadOnly PlugIn As New clsPlugin

    ''' <summary>
    ''' A record "Name;Company;ZIP;City;Phone" is a contact, with empty parts left out; "@Name" is a
    ''' company.
    ''' </summary>
    Sub New(ByVal language As String, ByVal ParamArray records() As String)
        Directory.CreateDirectory(PlugInFolder)
        File.Delete(IniFile)
        Program.SetLanguage(language)
        Dim fields() As String = {"CONTACT", "COMPANYNAME", "BUSINESS_POSTALCODE", "BUSINESS_CITY", "BUSINESS_PHONE"}
        Call New XElement("ActDatabase", records.Select(
            Function(r) If(r.StartsWith("@"),
                New XElement("TBL_COMPANY", New XElement("ID", r), New XElement("NAME", r.Substring(1))),
                New XElement("TBL_CONTACT", r.Split(";"c).Select(Function(v, i) If(v = "", Nothing, New XElement(fields(i), v))))))).Save(DatabaseFile)
        App = New ActApplication(New ActFramework(DatabaseFile))
        PlugIn.OnLoad(App)
        App.Logon()
    End Sub

    ''' <summary>The plug-in's own ActManager.</summary>
    Public ReadOnly Property AM As ActManager
        Get
            Return CType(GetType(clsPlugin).GetField("AM", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(PlugIn), ActManager)
        End Get
    End Property

    Public Function Contact(ByVal name As String) As Contacts.Contact
        Return App.ActFramework.Contacts.GetContacts(Nothing).First(Function(c) c.Fields("TBL_CONTACT.CONTACT", True).ToString = name)
    End Function

    ''' <summary>Each contact's name and the name of the company it is linked to, "-" for none.</summary>
    Public Function Links() As String
        Return String.Join(", ", App.ActFramework.Contacts.GetContacts(Nothing).Select(
            Function(c) c.Fields("TBL_CONTACT.CONTACT", True).ToString & ":" & If(App.ActFramework.Contacts.GetLinkedCompany(c)?.Name, "-")))
    End Function

    ''' <summary>The stored companies, as the host saves them.</summary>
    Public Function Companies() As List(Of XElement)
        App.ActFramework.Save()
        Return XDocument.Load(DatabaseFile).Root.Elements("TBL_COMPANY").ToList
    End Function

    ''' <summary>The window's field mapping, the table its grid shows.</summary>
    Public Shared Function Mappings(ByVal window As formMain) As DataTable
        Return CType(window.Grid.DataSource, DataSet).Tables(0)
    End Function

    ''' <summary>The plug-in's window, open and loaded.</summary>
    Public Function OpenWindow() As formMain
        Dim window As New formMain(AM)
        window.Show()
        Return window
    End Function

    ''' <summary>
    ''' Runs the action; each modal window that opens meanwhile is handed in turn to the next
    ''' answer, or closed when there is none. Gives the windows in the order they opened.
    ''' </summary>
    Public Shared Function Dialogs(ByVal action As Action, ByVal ParamArray answers() As Action(Of Form)) As List(Of Form)
        Dim seen As New List(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso Not seen.Contains(f)).ToList
                        seen.Add(dialog)
                        If seen.Count <= answers.Length Then answers(seen.Count - 1)(dialog) Else dialog.Close()
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function
End Class
