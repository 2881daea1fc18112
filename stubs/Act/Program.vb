' Stand-in for the Act! host program: it opens a database, loads the plug-ins of the PlugIns folder
' beside it and shows the contacts and companies under the Contact Detail toolbar.
Imports System.IO
Imports System.Reflection
Imports Act.Framework.Contacts
Imports Act.UI

Public Module Program

    ''' <summary>Arguments: the database file and, optionally, the edition's language code (DE, US, NL, FR).</summary>
    <STAThread>
    Sub Main(ByVal args() As String)
        SetLanguage(If(args.Length > 1, args(1), "US"))
        Dim app As New ActApplication(New Act.Framework.ActFramework(args(0)))
        Dim plugIns As List(Of IPlugin) = LoadPlugIns(app)
        app.Logon()
        Application.Run(New MainWindow(app, plugIns))
    End Sub

    ''' <summary>Writes the edition's language where the host's installer keeps it.</summary>
    Public Sub SetLanguage(ByVal code As String)
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Act\Install")
            key.SetValue("Language", code)
        End Using
    End Sub

    ''' <summary>Loads the plug-ins; the assemblies they use are also looked for in their folder.</summary>
    Private Function LoadPlugIns(ByVal app As ActApplication) As List(Of IPlugin)
        Dim plugIns As New List(Of IPlugin)
        Dim folder As String = Path.Combine(Application.StartupPath, "PlugIns")
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim file As String = Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll")
                Return If(IO.File.Exists(file), Assembly.LoadFrom(file), Nothing)
            End Function
        For Each file As String In Directory.GetFiles(folder, "*.dll")
            For Each type As Type In Assembly.LoadFrom(file).GetExportedTypes
                If type.IsClass AndAlso Not type.IsAbstract AndAlso GetType(IPlugin).IsAssignableFrom(type) Then
                    Dim plugIn As IPlugin = CType(Activator.CreateInstance(type), IPlugin)
                    plugIn.OnLoad(app)
                    plugIns.Add(plugIn)
                End If
            Next
        Next
        Return plugIns
    End Function

End Module

Friend Class MainWindow
    Inherits Form

    Private ReadOnly App As ActApplication
    Private ReadOnly PlugIns As List(Of IPlugin)
    Private ReadOnly ContactGrid As New DataGridView
    Private ReadOnly CompanyGrid As New DataGridView

    Sub New(ByVal app As ActApplication, ByVal plugIns As List(Of IPlugin))
        Me.App = app
        Me.PlugIns = plugIns
        Text = "Act! (stand-in)"
        Size = New Size(900, 600)
        Dim data As DataSet = app.ActFramework.Data
        data.Tables("TBL_CONTACT").Columns.Add("Linked company", GetType(String), "Parent(CompanyLink).NAME")
        ShowTable(ContactGrid, data.Tables("TBL_CONTACT"), DockStyle.Fill)
        ShowTable(CompanyGrid, data.Tables("TBL_COMPANY"), DockStyle.Bottom)
        Dim bar As Core.CommandBar = app.Explorer.CommandBarCollection("Contact Detail Toolbar")
        AddHandler bar.ItemClicked, Sub(sender, e) app.RunCommand(e.ClickedItem.Name)
        Controls.Add(bar)
        AddHandler ContactGrid.SelectionChanged, AddressOf ContactsSelected
        AddHandler app.ViewsRefreshed, Sub()
                                           ContactGrid.Refresh()
                                           CompanyGrid.Refresh()
                                       End Sub
    End Sub

    Private Sub ShowTable(ByVal grid As DataGridView, ByVal table As DataTable, ByVal dock As DockStyle)
        grid.Dock = dock
        grid.ReadOnly = True
        grid.AllowUserToAddRows = False
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.DataSource = table
        Controls.Add(grid)
    End Sub

    ''' <summary>The selected rows are the current lookup, the row with the focus the current contact.</summary>
    Private Sub ContactsSelected(ByVal sender As Object, ByVal e As EventArgs)
        Dim rows As IEnumerable(Of DataGridViewRow) = ContactGrid.SelectedRows.Cast(Of DataGridViewRow)
        App.ApplicationState.CurrentContactList = New ContactList(rows.Select(Function(r) New Contact(CType(r.DataBoundItem, DataRowView).Row)).ToList)
        If ContactGrid.CurrentRow IsNot Nothing Then
            App.ApplicationState.CurrentContact = New Contact(CType(ContactGrid.CurrentRow.DataBoundItem, DataRowView).Row)
        End If
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        App.ShowView(Me)
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        App.Logoff()
        For Each plugIn As IPlugin In PlugIns
            plugIn.OnUnLoad()
        Next
        App.ActFramework.Data.Tables("TBL_CONTACT").Columns.Remove("Linked company")
        App.ActFramework.Save()
    End Sub

End Class
