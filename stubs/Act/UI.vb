' Stand-in for the Act! host: the application object handed to plug-ins, its command bars and the
' plug-in interface.
Imports Act.Framework.Contacts

Namespace Act.UI

    Public Interface IPlugin
        Sub OnLoad(ByVal application As ActApplication)
        Sub OnUnLoad()
    End Interface

    Public Delegate Sub CommandHandler(ByVal command As String)

    Public Class ActApplication
        Public Event AfterLogon As EventHandler
        Public Event BeforeLogoff As EventHandler
        Public Event CurrentViewChanged As EventHandler
        Friend Event ViewsRefreshed As EventHandler

        Public ReadOnly ActFramework As Framework.ActFramework
        Public ReadOnly ApplicationState As New ActApplicationState
        Public ReadOnly Explorer As New Explorer
        ''' <summary>
        ''' Productversion is a fixed value in this stub, whereas Act! reports the version that is
        ''' actually installed.
        ''' </summary>
        Public ReadOnly Productversion As String = "11.0"
        Private ReadOnly Commands As New Dictionary(Of String, CommandHandler)
        Private _CurrentView As Object

        Public Sub New(ByVal framework As Framework.ActFramework)
            ActFramework = framework
        End Sub

        Public ReadOnly Property CurrentView As Object
            Get
                Return _CurrentView
            End Get
        End Property

        Public Sub RegisterCommand(ByVal name As String, ByVal handler As CommandHandler)
            Commands(name) = handler
        End Sub

        Public Sub RevokeCommand(ByVal name As String)
            Commands.Remove(name)
        End Sub

        ''' <summary>Runs the command registered under the name; False when there is none.</summary>
        Public Function RunCommand(ByVal name As String) As Boolean
            If Not Commands.ContainsKey(name) Then Return False
            Commands(name)(name)
            Return True
        End Function

        Public Sub RefreshLoadedViews()
            RaiseEvent ViewsRefreshed(Me, EventArgs.Empty)
        End Sub

        Public Sub Logon()
            RaiseEvent AfterLogon(Me, EventArgs.Empty)
        End Sub

        Public Sub ShowView(ByVal view As Object)
            _CurrentView = view
            RaiseEvent CurrentViewChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub Logoff()
            RaiseEvent BeforeLogoff(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ActApplicationState
        Public Property CurrentContact As Contact
        Public Property CurrentContactList As ContactList
    End Class

    Public Class Explorer
        Public ReadOnly CommandBarCollection As New CommandBarCollection

        Friend Sub New()
            CommandBarCollection.Add(New Core.CommandBar With {.Name = "Contact Detail Toolbar"})
        End Sub
    End Class

    Public Class CommandBarCollection
        Inherits ObjectModel.KeyedCollection(Of String, Core.CommandBar)

        Protected Overrides Function GetKeyForItem(ByVal bar As Core.CommandBar) As String
            Return bar.Name
        End Function
    End Class

End Namespace

Namespace Act.UI.Core

    ''' <summary>A toolbar; its controls are found by their command names.</summary>
    Public Class CommandBar
        Inherits ToolStrip

        Public Sub New()
            MyBase.New()
        End Sub

        Public ReadOnly Property ControlCollection As ToolStripItemCollection
            Get
                Return Items
            End Get
        End Property
    End Class

    Public Class CommandBarControl
        Inherits ToolStripButton

        Public Enum ItemDisplayStyle
            Text = ToolStripItemDisplayStyle.Text
            Icon = ToolStripItemDisplayStyle.Image
            TextAndIcon = ToolStripItemDisplayStyle.ImageAndText
        End Enum

        Public Shadows Property DisplayStyle As ItemDisplayStyle
            Get
                Return CType(MyBase.DisplayStyle, ItemDisplayStyle)
            End Get
            Set(ByVal value As ItemDisplayStyle)
                MyBase.DisplayStyle = CType(value, ToolStripItemDisplayStyle)
            End Set
        End Property
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl

        Public Sub New(ByVal caption As String, ByVal toolTip As String, ByVal tag As Object, ByVal commandName As String, ByVal icon As Icon)
            Me.New(caption, toolTip, tag, commandName, icon.ToBitmap, Nothing)
        End Sub

        Public Sub New(ByVal caption As String, ByVal toolTip As String, ByVal tag As Object, ByVal commandName As String, ByVal image As Image, ByVal disabledImage As Image)
            Text = caption
            ToolTipText = toolTip
            Name = commandName
            Me.Image = image
        End Sub
    End Class

End Namespace
