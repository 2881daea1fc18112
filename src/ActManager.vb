' Adapts the host application for the plug-in by resolving toolbar and view names, adding and
' removing toolbar buttons and their command handlers, loading embedded icons and images, and
' adding tabs to the current view. The constructor reads the host version and the install language
' from the registry. The field initializers build the licence reader and the settings object,
' which gets this manager as its owner. The button methods call one another: AddButton removes an
' existing button through ButtonExists and RemoveButton, and each one swallows any exception, so a
' caller cannot tell whether it worked.
Imports System.IO
Friend Class ActManager
#Region "Declarations"
    ''' <summary>
    ''' Host application passed in at construction, reached through App, AppFramework and AppState.
    ''' </summary>
    Private _App As Act.UI.ActApplication
    Public _lg As enumActVersion
    ''' <summary>
    ''' Built before the constructor body runs, so the licence file is read as soon as the manager
    ''' exists.
    ''' </summary>
    Public gLicenser As New Licenser(19, Application.StartupPath & "\PlugIns\CompanyBuilder.lic")
    Public Config As New Config(Me)
    Public ActVersion As Integer
#End Region

#Region "Initialization"

    ''' <summary>
    ''' Stores the host and derives ActVersion and _lg; callers compare these against 11 and German.
    ''' </summary>
    Sub New(ByVal App As Act.UI.ActApplication)
        _App = App
        Try
            ' The version is read late-bound and Val keeps only the leading number: "11.1.183"
            ' gives 11.1, which is stored as 11. If the read fails, ActVersion stays 0.
            ActVersion = Val(CObj(App).Productversion)
        Catch ex As Exception
        End Try
        Dim Reg As Microsoft.Win32.RegistryKey
        Reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Act\Install")
        ' nz turns a missing or DBNull value into "", and the code is trimmed and upper-cased, so
        ' " de" counts as "DE".
        Dim Language As String = CStr(nz(Reg.GetValue("Language"), "")).Trim.ToUpper
        If Language = "DE" Then
            _lg = enumActVersion.German
        ElseIf Language = "NL" Then
            _lg = enumActVersion.Dutch
        ElseIf Language = "FR" Then
            _lg = enumActVersion.French
        Else
            ' Any other code, including an empty one, selects US.
            _lg = enumActVersion.US
        End If
        Reg.Close()
    End Sub
#End Region

#Region "Properties"
    ReadOnly Property GetLanguage() As enumActVersion
        Get
            Return _lg
        End Get
    End Property

    ReadOnly Property App() As Act.UI.ActApplication
        Get
            Return _App
        End Get
    End Property
    ReadOnly Property AppFramework() As Act.Framework.ActFramework
        Get
            Return _App.ActFramework
        End Get
    End Property
    ReadOnly Property AppState() As Act.UI.ActApplicationState
        Get
            Return _App.ApplicationState
        End Get
    End Property

    ''' <summary>
    ''' Returns ReplaceValue for Nothing and for DBNull, otherwise Value unchanged.
    ''' </summary>
    Function nz(ByVal Value As Object, ByVal ReplaceValue As Object) As Object
        If Value Is Nothing Then
            Return ReplaceValue
        ElseIf Value.GetType Is GetType(System.DBNull) Then
            Return ReplaceValue
        Else
            Return Value
        End If
    End Function
#End Region

#Region "Methods"
    ''' <summary>
    ''' Default property, so AM(enumNames.X) works. Toolbar members return the bar name actually
    ''' present in the host, or "" if none matches. View members return fixed interface type names.
    ''' </summary>
    Default ReadOnly Property ActNames(ByVal Names As enumNames) As String
        Get
            ' Holds every known caption of the same toolbar across languages, because the host
            ' names its bars in its install language.
            Dim Arr As New ArrayList
            Select Case Names
                Case enumNames.ContactDetailToolBar
                    Arr.Add("Symboll. Kontaktdetail")
                    Arr.Add("Kontaktdetail-Symb.")
                    Arr.Add("Symbolleiste Kontaktdetail")
                    Arr.Add("Contact Detail Toolbar")
                    Arr.Add("Balk Contactpersonen")
                    Arr.Add("Knoppenbalk Contactpersonen")
                    Arr.Add("Barre d'outils Détails du contact")
                    Arr.Add("Barra de herramientas de detalle del contacto")
                    Return GetCommandBar(Arr)

                Case enumNames.GroupDetailToolBar
                    Arr.Add("Gruppendetail Symbolleiste")
                    Arr.Add("Group Detail Toolbar")
                    Arr.Add("Barra de herramientas Detalles del grupo")
                    Return GetCommandBar(Arr)

                Case enumNames.CompanyDetailToolBar
                    Arr.Add("Firmendetails - Symbolleiste")
                    Arr.Add("Firmenlistedetail Symbolleiste")
                    Arr.Add("Company Detail Toolbar")
                    Arr.Add("Barra de herramientas Detalles de empresa")
                    Return GetCommandBar(Arr)

                Case enumNames.ContactListToolBar
                    Arr.Add("Symbolleiste Kontaktliste")
                    Arr.Add("Contact List Toolbar")
                    Arr.Add("Barra de herramientas de lista de contactos")
                    Return GetCommandBar(Arr)

                Case enumNames.GroupListToolBar
                    Arr.Add("Gruppenliste Symbolleiste")
                    Arr.Add("Group List Toolbar")
                    Return GetCommandBar(Arr)

                Case enumNames.CompanyListToolBar
                    Arr.Add("Firmenliste - Symbolleiste")
                    Arr.Add("Firmenliste Toolbar")
                    Arr.Add("Company List Toolbar")
                    Arr.Add("Knoppenbalk Bedrijvenlijst")
                    Arr.Add("Barra de herramientas de lista de empresas")
                    Return GetCommandBar(Arr)

                Case enumNames.CompanyDetailView
                    Return "Act.UI.ICompanyDetailView"

                Case enumNames.CompanyListView
                    Return "Act.UI.ICompanyListView"

                Case enumNames.ContactDetailView
                    Return "Act.UI.IContactDetailView"

                Case enumNames.ContactListView
                    Return "Act.UI.IContactListView"

                Case enumNames.GroupDetailView
                    Return "Act.UI.IGroupDetailView"

                Case enumNames.GroupListView
                    Return "Act.UI.IGroupListView"

                Case enumNames.CalendarView
                    Return "Act.UI.ICalendarView"

                Case enumNames.OpportunityView
                    Return "Act.UI.IOpportunityView"

                Case enumNames.TaskView
                    Return "Act.UI.ITaskView"

            End Select

        End Get
    End Property

    ''' <summary>
    ''' Walks the host's bars in collection order and returns the first whose name exactly equals a
    ''' candidate. The match is case-sensitive, and the candidate order has no effect.
    ''' </summary>
    Private Function GetCommandBar(ByVal CommandBarNames As ArrayList) As String
        For Each objCommandbar As Act.UI.Core.CommandBar In App.Explorer.CommandBarCollection
            If CommandBarNames.Contains(objCommandbar.Name) Then
                Return objCommandbar.Name
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Replaces any button with the same UniqueName, so calling twice leaves one button and one
    ''' registered handler. UniqueName is both the button's command id and the key the click handler
    ''' is registered under.
    ''' </summary>
    Public Sub AddButton(ByVal ToolBar As String, ByVal UniqueName As String, ByVal Caption As String, ByVal ToolTip As String, ByVal Icon As System.Drawing.Icon, ByVal ButtonClick As Act.UI.CommandHandler)
        Try
            If ButtonExists(ToolBar, UniqueName) Then RemoveButton(ToolBar, UniqueName)
            Dim cmdMyCommand As Act.UI.Core.CommandBarButton = New Act.UI.Core.CommandBarButton(Caption, ToolTip, Nothing, UniqueName, Icon)
            cmdMyCommand.DisplayStyle = Act.UI.Core.CommandBarControl.ItemDisplayStyle.TextAndIcon
            ' The handler is registered under the same name given to the button, and that shared
            ' name links a click to ButtonClick.
            _App.RegisterCommand(UniqueName, ButtonClick)
            _App.Explorer.CommandBarCollection(ToolBar).ControlCollection.Add(cmdMyCommand)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Does the same as the Icon overload, but passes the Image as both image arguments of the
    ''' button.
    ''' </summary>
    Public Sub AddButton(ByVal ToolBar As String, ByVal UniqueName As String, ByVal Caption As String, ByVal ToolTip As String, ByVal Image As System.Drawing.Image, ByVal ButtonClick As Act.UI.CommandHandler)
        Try
            If ButtonExists(ToolBar, UniqueName) Then RemoveButton(ToolBar, UniqueName)
            Dim cmdMyCommand As Act.UI.Core.CommandBarButton = New Act.UI.Core.CommandBarButton(Caption, ToolTip, Nothing, UniqueName, Image, Image)
            cmdMyCommand.DisplayStyle = Act.UI.Core.CommandBarControl.ItemDisplayStyle.TextAndIcon
            _App.RegisterCommand(UniqueName, ButtonClick)
            _App.Explorer.CommandBarCollection(ToolBar).ControlCollection.Add(cmdMyCommand)
        Catch ex As Exception
        End Try
    End Sub

    Public Function GetIconFromRessource(ByVal IconName As String) As Icon
        Return New Icon(GetFromRessource(IconName))
    End Function

    Public Function GetImageFromRessource(ByVal ImageName As String) As Image
        Return Image.FromStream(GetFromRessource(ImageName))
    End Function

    ''' <summary>
    ''' Resource names are the assembly's simple name, a dot and the file name. For an assembly
    ''' named "Plugin", "CompanyBuilder.ico" is looked up as "Plugin.CompanyBuilder.ico".
    ''' </summary>
    Private Function GetFromRessource(ByVal Name As String) As IO.Stream
        Dim thisExe As System.Reflection.Assembly
        thisExe = System.Reflection.Assembly.GetExecutingAssembly
        Return thisExe.GetManifestResourceStream(thisExe.GetName.Name & "." & Name)
    End Function

    ''' <summary>
    ''' Exits quietly if the button is absent. The command is revoked before the control is removed,
    ''' so no handler stays registered for it.
    ''' </summary>
    Public Sub RemoveButton(ByVal ToolBar As String, ByVal UniqueName As String)
        Try
            If Not ButtonExists(ToolBar, UniqueName) Then Exit Sub
            _App.RevokeCommand(UniqueName)
            Dim ctrlButton As Act.UI.Core.CommandBarControl = _App.Explorer.CommandBarCollection(ToolBar).ControlCollection(UniqueName)
            _App.Explorer.CommandBarCollection(ToolBar).ControlCollection.Remove(ctrlButton)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the lookup yields a control. An unknown toolbar or name, including
    ''' the "" from GetCommandBar, gives False through the catch.
    ''' </summary>
    Public Function ButtonExists(ByVal ToolBar As String, ByVal UniqueName As String) As Boolean
        Try
            If Not _App.Explorer.CommandBarCollection(ToolBar).ControlCollection(UniqueName) Is Nothing Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the first page whose caption matches exactly, or Nothing.
    ''' </summary>
    Public Function GetTab(ByVal TabCaption As String) As TabPage
        Dim objTabControl As TabControl = GetTabControl()
        For Each objTabPage As TabPage In objTabControl.TabPages
            If objTabPage.Text = TabCaption Then
                Return objTabPage
            End If
        Next
        Return Nothing
    End Function
    Public Function GetTabWithTag(ByVal TagString As String) As TabPage
        Dim objTabControl As TabControl = GetTabControl()
        For Each objTabPage As TabPage In objTabControl.TabPages
            ' A page with no tag compares equal to an empty TagString.
            If CStr(objTabPage.Tag) = TagString Then
                Return objTabPage
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds the page at the end, then rotates the pages until it is first. The control stays hidden
    ''' meanwhile, so the intermediate orders are not drawn.
    ''' </summary>
    Public Function AddUITab(ByVal TabCaption As String) As TabPage
        Dim objTabPage As TabPage = New TabPage(TabCaption)
        Dim objPageToMove As TabPage
        Dim objTabControl As TabControl = GetTabControl()
        objTabControl.Visible = False
        objTabControl.TabPages.Add(objTabPage)
        objTabControl.SuspendLayout()
        ' Runs Count-1 times. With pages A,B and new N: A,B,N, then B,N,A, then N,A,B.
        For idx As Integer = 0 To (objTabControl.TabPages.Count - 2)
            objPageToMove = objTabControl.TabPages(0)
            objTabControl.TabPages.RemoveAt(0)
            objTabControl.TabPages.Add(objPageToMove)
        Next
        objTabControl.ResumeLayout()
        objTabControl.Visible = True
        Return objTabPage
    End Function

    ''' <summary>
    ''' Requires the current view to be a Form. It looks for a "Tabs" TabControl inside a
    ''' "PanelTabs" child and returns Nothing if there is none.
    ''' </summary>
    Private Function GetTabControl() As TabControl
        For Each objControl As Control In CType(CObj(_App.CurrentView), Form).Controls
            If objControl.Name = "PanelTabs" Then
                For Each objChildControl As Control In objControl.Controls
                    If objChildControl.Name = "Tabs" And TypeOf (objChildControl) Is TabControl Then
                        Return CType(objChildControl, TabControl)
                    End If
                Next
            End If
        Next
    End Function

#End Region

End Class
