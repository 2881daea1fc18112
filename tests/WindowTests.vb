''' <summary>
''' Exercises the plug-in's main window: its header, footer and translated texts, the sorted field
''' lists of the mapping grid, options kept in the ini file across closing, profiles saved and
''' reopened through dialogs, and Reset. Each test starts from a fresh Session whose plug-in folder
''' has no ini file. Any setting a reopened window shows therefore comes from an earlier window in
''' the same test.
''' </summary>
Public Class WindowTests

    ''' <summary>
    ''' Renders the mapping rows as "contact&gt;company", skipping rows whose contact cell is
    ''' DBNull, such as a blank new row.
    ''' </summary>
    Private Shared Function Rows(ByVal window As formMain) As String
        Return String.Join(", ", Session.Mappings(window).Select.Where(Function(r) Not IsDBNull(r(0))).Select(Function(r) r(0).ToString & ">" & r(1).ToString))
    End Function

    ''' <summary>
    ''' Sets every option away from its default, so saving and resetting have something to show.
    ''' </summary>
    Private Shared Sub ChooseEveryOption(ByVal window As formMain)
        window.optAll.Checked = True
        window.chkEditExisting.Checked = True
        window.chkMoreThanOne.Checked = True
        window.chkSpecialGroup.Checked = True
    End Sub

    ''' <summary>
    ''' NL gets the English texts, while DE gets German ones.
    ''' </summary>
    <Theory>
    <InlineData("DE", "Öffnen", "Kontakt")>
    <InlineData("NL", "Open", "Contact")>
    Public Sub OpensInDemoModeInTheLanguageWithTheFieldLists(ByVal language As String, ByVal openText As String, ByVal caption As String)
        Dim window As formMain = New Session(language).OpenWindow
        ' A fresh session's header carries the demo suffix, and the footer carries the plug-in's
        ' version text.
        Assert.Equal("Company Builder (Demo)", window.NicePanel.HeaderText)
        Assert.Equal("1.14", window.NicePanel.FooterText)
        Assert.Equal(openText, window.cmdOpen.Text)
        Assert.Equal(caption, window.Grid.RootTable.Columns(0).Caption)
        Dim contactFields = window.Grid.RootTable.Columns(0).ValueList
        Dim companyFields = window.Grid.RootTable.Columns(1).ValueList
        Assert.Contains(contactFields, Function(i) i.Text = "Company" And i.Value = "TBL_CONTACT.COMPANYNAME")
        Assert.Contains(companyFields, Function(i) i.Text = "Phone" And i.Value = "TBL_COMPANY.PHONE")
        ' The company NAME field is not offered as a mapping target.
        Assert.DoesNotContain(companyFields, Function(i) i.Value = "TBL_COMPANY.NAME")
        ' Comparing the list with a copy ordered by text proves the contact fields are listed
        ' alphabetically.
        Assert.Equal(contactFields.OrderBy(Function(i) i.Text).Select(Function(i) i.Text), contactFields.Select(Function(i) i.Text))
        window.Close()
    End Sub

    <Fact>
    Public Sub OptionsAreSavedAtCloseAndShownAgain()
        Dim session As New Session("US")
        Dim window As formMain = session.OpenWindow
        ' Current lookup is the default mode when no ini file exists.
        Assert.True(window.optCurrentLookup.Checked)
        ChooseEveryOption(window)
        window.Close()
        Dim ini As String = File.ReadAllText(Session.IniFile)
        ' With optAll chosen, the ini records ModeContacts=0; a checked box is written as 1.
        Assert.Contains("ModeContacts=0", ini)
        Assert.Contains("MoreThanOne=1", ini)

        ' Opening again reads the ini, so the choices made before closing come back.
        window = session.OpenWindow
        Assert.True(window.optAll.Checked)
        Assert.True(window.chkEditExisting.Checked And window.chkMoreThanOne.Checked And window.chkSpecialGroup.Checked)
        window.optCurrentContact.Checked = True
        window.chkMoreThanOne.Checked = False
        window.Close()

        ' A second close overwrites the earlier settings rather than merging with them.
        window = session.OpenWindow
        Assert.True(window.optCurrentContact.Checked)
        Assert.False(window.chkMoreThanOne.Checked)
        window.Close()
    End Sub

    <Fact>
    Public Sub ProfileIsSavedOpenedAndLoadedAgainAsTheLastOne()
        Dim session As New Session("US")
        Dim profile As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".cbx")
        Dim window As formMain = session.OpenWindow
        Session.Mappings(window).Rows.Add("TBL_CONTACT.BUSINESS_PHONE", "TBL_COMPANY.PHONE")
        Session.Mappings(window).Rows.Add("TBL_CONTACT.BUSINESS_CITY", "TBL_COMPANY.CITY")
        window.SaveFileDialog.FileName = profile
        ' The one answer presses the accept button of the first modal window that the save click
        ' opens.
        Session.Dialogs(AddressOf window.cmdSave.PerformClick, Sub(dialog) dialog.AcceptButton.PerformClick())
        Assert.True(File.Exists(profile))
        ' Clearing the grid makes the following Open prove it restores the rows from the file.
        Session.Mappings(window).Clear()

        window.OpenFileDialog.FileName = profile
        Session.Dialogs(AddressOf window.cmdOpen.PerformClick, Sub(dialog) dialog.AcceptButton.PerformClick())
        Assert.Equal("TBL_CONTACT.BUSINESS_PHONE>TBL_COMPANY.PHONE, TBL_CONTACT.BUSINESS_CITY>TBL_COMPANY.CITY", Rows(window))
        window.Close()

        window = session.OpenWindow
        ' A new window loads the last profile by itself, in the same row order.
        Assert.Equal("TBL_CONTACT.BUSINESS_PHONE>TBL_COMPANY.PHONE, TBL_CONTACT.BUSINESS_CITY>TBL_COMPANY.CITY", Rows(window))
        window.Close()
    End Sub

    <Fact>
    Public Sub ResetRestoresTheDefaultsAndForgetsTheProfile()
        Dim session As New Session("US")
        Dim window As formMain = session.OpenWindow
        ChooseEveryOption(window)
        Session.Mappings(window).Rows.Add("TBL_CONTACT.BUSINESS_PHONE", "TBL_COMPANY.PHONE")
        ' A profile name is set by hand so the test can show that Reset clears it.
        session.AM.Config.LastProfile = "/tmp/some.cbx"
        window.cmdReset.PerformClick()
        Assert.True(window.optCurrentLookup.Checked)
        Assert.False(window.chkEditExisting.Checked Or window.chkMoreThanOne.Checked Or window.chkSpecialGroup.Checked)
        ' Reset removes every mapping row, so nothing is listed.
        Assert.Equal("", Rows(window))
        Assert.Equal("", session.AM.Config.LastProfile)
        window.Close()
    End Sub

End Class
