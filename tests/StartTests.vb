Imports Act.Framework.Contacts

''' <summary>
''' Each test seeds contacts through Session, sets the window's options and mappings, then clicks
''' Start and checks the resulting links and the saved companies.
''' </summary>
Public Class StartTests

    ''' <summary>Maps contact fields to company fields, then runs Start; gives the message boxes it showed.</summary>
    Private Shared Function Start(ByVal window As formMain, ByVal ParamArray mapping() As String) As List(Of Form)
        ' A pair reads "contact field>company field", so splitting on '>' yields the two cells of
        ' a new mapping row.
        For Each pair As String In mapping
            Session.Mappings(window).Rows.Add(pair.Split(">"c))
        Next
        ' Dialogs closes every modal box that Start raises and returns them.
        Return Session.Dialogs(AddressOf window.cmdStart.PerformClick)
    End Function

    <Fact>
    Public Sub AllContactsInDemoModeBuildTheACompaniesCopyTheMappedFieldsAndLinkEveryMatch()
        Dim session As New Session("US", "Anna;Acme;10115;Berlin;111", "Tom;ACME;10115;Berlin;222", "Lea;Acme;80331;Munich;333", "Max;alpha", "Eva;Baxter;22763;Hamburg;555", "Ole")
        Dim window As formMain = session.OpenWindow
        window.optAll.Checked = True
        ' Start ends with exactly one message box.
        Assert.Single(Start(window, "TBL_CONTACT.BUSINESS_PHONE>TBL_COMPANY.PHONE", "TBL_CONTACT.BUSINESS_CITY>TBL_COMPANY.CITY"))
        ' Tom's "ACME" links to Acme, so names match regardless of case. In demo mode Eva's Baxter
        ' is not built, and Ole, with no company, stays unlinked.
        Assert.Equal("Anna:Acme, Tom:Acme, Lea:Acme, Max:alpha, Eva:-, Ole:-", session.Links)
        Dim companies As List(Of XElement) = session.Companies
        Assert.Equal({"Acme", "alpha"}, companies.Select(Function(c) c.Element("NAME").Value))
        ' Acme takes Anna's phone and city, the first matching contact's values, not Tom's or
        ' Lea's.
        Assert.Equal("111", companies(0).Element("PHONE").Value)
        Assert.Equal("Berlin", companies(0).Element("CITY").Value)
        ' Max has no phone, so alpha gets no PHONE element at all.
        Assert.Null(companies(1).Element("PHONE"))
        window.Close()
    End Sub

    <Fact>
    Public Sub SpecialGroupingNamesCompaniesByCityAndNumbersASecondGroup()
        Dim session As New Session("US", "Anna;Acme;10115;Berlin", "Tom;Acme;10115;Berlin", "Lea;Acme;80331;Munich", "Ida;Acme;10117;Berlin", "Max;Alpha")
        Dim window As formMain = session.OpenWindow
        window.optAll.Checked = True
        window.chkSpecialGroup.Checked = True
        Assert.Single(Start(window))
        ' Grouping runs on name, ZIP and city. Anna and Tom share 10115 Berlin and one company.
        ' Ida's 10117 Berlin is a second Berlin group, so it gets " - 2". Max has no city and
        ' keeps the plain name.
        Assert.Equal("Anna:Acme - Berlin, Tom:Acme - Berlin, Lea:Acme - Munich, Ida:Acme - Berlin - 2, Max:Alpha", session.Links)
        window.Close()
    End Sub

    <Fact>
    Public Sub MoreThanOneContactIsNeededWhenChosen()
        Dim session As New Session("US", "Anna;Acme", "Tom;Acme", "Max;Alpha")
        Dim window As formMain = session.OpenWindow
        window.optAll.Checked = True
        window.chkMoreThanOne.Checked = True
        Start(window)
        ' Max is Alpha's only contact, so with MoreThanOne checked no Alpha company is built.
        Assert.Equal("Anna:Acme, Tom:Acme, Max:-", session.Links)
        window.Close()
    End Sub

    <Fact>
    Public Sub ExistingCompaniesAreLinkedAndTheirFieldsEditedOnlyWhenChosen()
        Dim session As New Session("US", "@Acme", "Anna;Acme;10115;Berlin;111")
        Dim window As formMain = session.OpenWindow
        window.optAll.Checked = True
        Start(window, "TBL_CONTACT.BUSINESS_PHONE>TBL_COMPANY.PHONE")
        Assert.Equal("Anna:Acme", session.Links)
        ' The existing Acme is linked, but its fields stay untouched while chkEditExisting is
        ' clear.
        Assert.Null(session.Companies.Single.Element("PHONE"))

        window.chkEditExisting.Checked = True
        ' Rerunning Start with editing chosen copies Anna's phone onto the existing company.
        Assert.Single(Session.Dialogs(AddressOf window.cmdStart.PerformClick))
        Assert.Equal("111", session.Companies.Single.Element("PHONE").Value)
        window.Close()
    End Sub

    <Fact>
    Public Sub CurrentLookupAndCurrentContactLimitTheContacts()
        Dim session As New Session("US", "Anna;Acme", "Tom;Acme", "Max;Alpha", "Ada;Amber")
        Dim window As formMain = session.OpenWindow
        ' The default mode uses the current lookup. An empty lookup links nobody and ends with one
        ' message.
        session.App.ApplicationState.CurrentContactList = New ContactList(New Contact() {})
        Assert.Single(Start(window))
        session.App.ApplicationState.CurrentContactList = New ContactList({session.Contact("Anna")})
        session.App.ApplicationState.CurrentContact = session.Contact("Max")
        Start(window)
        ' Only Anna is in the lookup, yet Tom is linked to the Acme built for her. Max, the
        ' current contact, and Ada stay unlinked.
        Assert.Equal("Anna:Acme, Tom:Acme, Max:-, Ada:-", session.Links)

        window.optCurrentContact.Checked = True
        Session.Dialogs(AddressOf window.cmdStart.PerformClick)
        ' Current-contact mode builds Alpha for Max alone.
        Assert.Equal("Anna:Acme, Tom:Acme, Max:Alpha, Ada:-", session.Links)
        window.Close()
    End Sub

End Class
