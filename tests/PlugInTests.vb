Public Class PlugInTests

    <Fact>
    Public Sub ButtonComesWithTheViewInTheRegistrysLanguageAndGoesAtLogoff()
        Dim session As New Session("DE")
        Assert.Equal(11, session.AM.ActVersion)
        session.App.ShowView(Nothing)
        Dim bar As Act.UI.Core.CommandBar = session.App.Explorer.CommandBarCollection("Contact Detail Toolbar")
        Assert.Equal("CompanyBuilder - Erstellt neue Firmen für noch nicht zugewiesene Kontakte.", bar.ControlCollection("CompanyBuilder").ToolTipText)
        session.App.Logoff()
        Assert.Null(bar.ControlCollection("CompanyBuilder"))
        Assert.False(session.App.RunCommand("CompanyBuilder"))

        ' With the language set to DE, the toolbar-name lookup gives the Spanish list-bar name
        ' once bars with these names exist.
        For Each name As String In {"Barra de herramientas Detalles de empresa", "Barra de herramientas de lista de empresas"}
            session.App.Explorer.CommandBarCollection.Add(New Act.UI.Core.CommandBar With {.Name = name})
        Next
        Assert.Equal("Barra de herramientas de lista de empresas", session.AM(enumNames.CompanyListToolBar))
    End Sub

    <Fact>
    Public Sub ClickWithKeyNotValidShowsTheLicenceMessageThenTheWindow()
        Dim session As New Session("US")
        session.App.ShowView(Nothing)
        Assert.Equal("CompanyBuilder - Builds new companies for unassigned contacts.", session.App.Explorer.CommandBarCollection(0).ControlCollection("CompanyBuilder").ToolTipText)
        session.AM.gLicenser.KeyNotValid = True
        ' No answers are passed, so Dialogs closes each modal window it sees and returns them in
        ' opening order: message first, then formMain.
        Dim seen As List(Of Form) = Session.Dialogs(Sub() session.App.RunCommand("CompanyBuilder"))
        Assert.Equal(2, seen.Count)
        Assert.Equal("Company Builder", seen(0).Text)
        Assert.IsType(Of formMain)(seen(1))
    End Sub

End Class
