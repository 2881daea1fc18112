' Connects the plug-in to the host's lifecycle. OnLoad keeps the application and builds
' ActManager, which reads the licence file at construction. After logon the settings are read and
' the licence may be withdrawn for an older key. Each view change makes sure the button is on the
' contact detail toolbar, and logoff removes it. A click warns if the key was rejected, then opens
' the main form modally.
Imports Act.UI


Public Class clsPlugin
    Implements Act.UI.IPlugin

#Region "Declarations"
    ' Declare an instance of the ACTWare Object
    WithEvents ACTAPP As ActApplication

    ' Declare an instance of our object library
    Dim AM As ActManager

    ''' <summary>
    ''' Forces one AddButton on the first view change even when a button already exists. AddButton
    ''' replaces it, so no duplicate results.
    ''' </summary>
    Dim FirstTime As Boolean = True
#End Region

    ' This event gets fired immediately Act! is started
    Sub OnLoad(ByVal APP As ActApplication) Implements Act.UI.IPlugin.OnLoad

        ' Store the object reference
        ACTAPP = APP

        ' Create a new instance of our library
        AM = New ActManager(APP)

    End Sub

    ' This event gets fired immediately before Act! is closed
    Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad

    End Sub

    ' Handles the ButtonClick Event
    Private Sub ButtonClick(ByVal Text As String)
        Dim formMain As formMain
        ' KeyNotValid is set only by the logon check below. The main form opens after the warning
        ' either way.
        If AM.gLicenser.KeyNotValid Then
            If AM.GetLanguage = enumActVersion.German Then
                ' Style 48 shows an exclamation icon, and "#" is replaced by the caption text.
                MsgBox("Ihre # Lizenz ist für diese ACT! Version nicht gültig. Sprechen Sie hierzu bitte Ihren Lieferanten bzw. ACT! Partner an.".Replace("#", "Company Builder"), 48, "Company Builder")
            Else
                MsgBox("Your # license is not valid for this Act version. Please upgrade your license by your local dealer.".Replace("#", "Company Builder"), 48, "Company Builder")
            End If
        End If
        formMain = New formMain(AM)
        formMain.ShowDialog()
    End Sub

    ' The Event Handlers
    Private Sub ACTAPP_AfterLogon(ByVal sender As Object, ByVal e As EventArgs) Handles ACTAPP.AfterLogon
        AM.Config.ReadConfig()
        ' Runs only for host version 11 or later, so ActVersion 0 from a failed read skips it. The
        ' licence is withdrawn when the key's major version is below both the host version and 11.
        ' Host 12 with key 10 is withdrawn, and key 11 is kept.
        If AM.ActVersion >= 11 Then
            If AM.gLicenser.Licensed Then
                If AM.gLicenser.KeyData.VersionMajor < AM.ActVersion And AM.gLicenser.KeyData.VersionMajor < 11 Then
                    AM.gLicenser.Licensed = False
                    AM.gLicenser.KeyNotValid = True
                End If
            End If
        End If
    End Sub

    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As EventArgs) Handles ACTAPP.BeforeLogoff
        ' AM(...) resolves the toolbar's name for the installed language before the button is
        ' removed.
        AM.RemoveButton(AM(enumNames.ContactDetailToolBar), "CompanyBuilder")
    End Sub


    Private Sub ACTAPP_CurrentViewChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ACTAPP.CurrentViewChanged
        Try
            ' Or evaluates ButtonExists even on the first call. The icon is loaded from resources
            ' each time a button is added.
            If Not AM.ButtonExists(AM(enumNames.ContactDetailToolBar), "CompanyBuilder") Or FirstTime Then
                If AM.GetLanguage = enumActVersion.German Then
                    AM.AddButton(AM(enumNames.ContactDetailToolBar), "CompanyBuilder", "CompanyBuilder", "CompanyBuilder - Erstellt neue Firmen für noch nicht zugewiesene Kontakte.", AM.GetIconFromRessource("CompanyBuilder.ico"), AddressOf Me.ButtonClick)
                Else
                    AM.AddButton(AM(enumNames.ContactDetailToolBar), "CompanyBuilder", "CompanyBuilder", "CompanyBuilder - Builds new companies for unassigned contacts.", AM.GetIconFromRessource("CompanyBuilder.ico"), AddressOf Me.ButtonClick)
                End If
            End If
            FirstTime = False
        Catch ex As System.Exception
            ' DO NOTHING
        End Try
    End Sub

End Class
