' Provides a form where the user maps contact fields to company fields in a two-column grid, saves
' and loads that mapping as DataSet XML, and then runs it over a chosen set of contacts. Loading
' the form runs TableInit, GridInit and GetFieldList in that order to build and bind the grid. The
' Start button runs GetFields and then Start, which groups contacts by company name (optionally
' also postal code and city), gets a company from GetCompany, copies the mapped fields onto it and
' links the matching contacts. GetCompany hands its result back partly through the shared fields
' NewCompany and CoNr, which Start sets or reads around each call.
#Region "Imports"
Imports System.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Plugins.BaseClasses
Imports Act.Framework.Lookups
Imports Act.Framework.Companies
Imports Act.Shared.Collections.SortCriteria
Imports Act.Framework.Database
Imports Act.UI
Imports Act.Framework.Phones
#End Region
Partial Friend Class formMain

#Region " Declarations "

    ''' <summary>
    ''' Contact field keys used as lookup criteria. GetFields rebuilds it on each run, and Start
    ''' sizes its criteria array from its count, so GetFields must run before Start.
    ''' </summary>
    Private colContactMatches As System.Collections.Specialized.StringCollection
    ''' <summary>
    ''' Target company field keys, filled in step with colContactFields so that index ii in one
    ''' collection pairs with index ii in the other.
    ''' </summary>
    Private colCompanyFields As System.Collections.Specialized.StringCollection
    Private colContactFields As System.Collections.Specialized.StringCollection
    ''' <summary>
    ''' Copy of chkEditExisting taken when a run starts. When true, contacts that already have a
    ''' linked company are still processed and the company fields are rewritten.
    ''' </summary>
    Private UebernahmeBeiVorhanden As Boolean
    ''' <summary>
    ''' Set by GetCompany. It is True only when that call created the company, and Start uses it to
    ''' decide whether to copy fields.
    ''' </summary>
    Private NewCompany As Boolean
    ''' <summary>
    ''' Holds the mapping table. Column 0 holds contact field keys and column 1 holds company field
    ''' keys. It is replaced whenever a profile is loaded, so the grid must be rebound afterwards.
    ''' </summary>
    Private DS As New System.Data.DataSet
    Private AM As ActManager
    ''' <summary>
    ''' Name suffix counter for grouped companies. Values 0 and 1 add no suffix, and a value n above
    ''' 1 appends " - n" to the name.
    ''' </summary>
    Private CoNr As Integer

#End Region

#Region " Public "

    ''' <summary>
    ''' AM is assigned before AppInit because AppInit reads the licence, language and config through
    ''' it.
    ''' </summary>
    Public Sub New(ByVal ActManager As ActManager)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AM = ActManager
        AppInit()
    End Sub

    ''' <summary>
    ''' Builds an empty two-column mapping table and binds it. If the last profile file still
    ''' exists, the table is then replaced by that file's contents and the grid is bound again.
    ''' </summary>
    Public Sub TableInit()
        Dim dt As New System.Data.DataTable
        Dim col As System.Data.DataColumn

        ' The column names depend on the language, but all later code addresses the columns by
        ' index, so either layout works.
        If AM.GetLanguage = enumActVersion.German Then
            col = New System.Data.DataColumn("Kontakt", GetType(String))
            dt.Columns.Add(col)
            col = New System.Data.DataColumn("Firma", GetType(String))
            dt.Columns.Add(col)
            DS.Tables.Add(dt)
        Else
            col = New System.Data.DataColumn("Contact", GetType(String))
            dt.Columns.Add(col)
            col = New System.Data.DataColumn("Company", GetType(String))
            dt.Columns.Add(col)
            DS.Tables.Add(dt)
        End If

        GridInit()

        ' A blank path, or a path to a file that no longer exists, leaves the empty table in
        ' place.
        If AM.Config.LastProfile.Trim <> "" Then
            If System.IO.File.Exists(AM.Config.LastProfile) Then
                DS = New System.Data.DataSet
                Dim settings As New System.Xml.XmlReaderSettings
                settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
                ' With DTD processing prohibited, the reader throws if the profile file contains a
                ' DTD.
                Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(AM.Config.LastProfile, settings)
                    DS.ReadXml(reader)
                End Using
                GridInit()
            End If
        End If

    End Sub

#End Region

#Region " Privates "

    ''' <summary>
    ''' Keeps the form on top while it sets captions and restores the saved options, then releases
    ''' TopMost at the end.
    ''' </summary>
    Private Sub AppInit()
        Me.TopMost = True
        If Not AM.gLicenser.Licensed Then
            Me.Text = Me.Text & " (Demo)"
            NicePanel.HeaderText = NicePanel.HeaderText & " (Demo)"
        Else
            NicePanel.HeaderText = NicePanel.HeaderText & " (" & AM.gLicenser.KeyData.Name1 & ")"
        End If

        NicePanel.FooterText = "1.14"

        ' Labels are translated only for non-German installs; German uses the texts set in the
        ' designer.
        If AM.GetLanguage <> enumActVersion.German Then
            cmdOpen.Text = "Open"
            cmdSave.Text = "Save"
            chkEditExisting.Text = "Edit fields of existing companies"
            optAll.Text = "All contacts"
            optCurrentLookup.Text = "Current lookup"
            optCurrentContact.Text = "Current contact"
            cmdReset.Text = "Reset"
            chkMoreThanOne.Text = "Create company only if more than 1 contact"
            chkSpecialGroup.Text = "Groupbase Company/ZIP/City resulting to caption 'Company - City (- No)'"
        End If

        AM.Config.ReadConfig()

        ' The stored mode maps 0 to all contacts, 1 to the current lookup and 2 to the current
        ' contact. Any other value changes no option.
        Select Case AM.Config.ModeContacts
            Case 0
                optAll.Checked = True
            Case 1
                optCurrentLookup.Checked = True
            Case 2
                optCurrentContact.Checked = True
        End Select

        chkEditExisting.Checked = AM.Config.CheckRefresh
        chkMoreThanOne.Checked = AM.Config.MoreThanOne
        chkSpecialGroup.Checked = AM.Config.SpecialGroup

        Me.TopMost = False
    End Sub

    ''' <summary>
    ''' RetrieveStructure rebuilds the grid columns from the bound table, which drops widths,
    ''' captions and value lists. They are therefore reapplied after every rebind, including the
    ''' value lists through GetFieldList. The table needs at least two columns.
    ''' </summary>
    Private Sub GridInit()
        Grid.DataSource = DS
        Grid.DataMember = DS.Tables(0).TableName
        Grid.RetrieveStructure()
        Grid.RootTable.Columns(0).Width = 225
        Grid.RootTable.Columns(1).Width = 225
        If AM.GetLanguage = enumActVersion.German Then
            Grid.RootTable.Columns(0).Caption = "Kontakt"
            Grid.RootTable.Columns(1).Caption = "Firma"
        Else
            Grid.RootTable.Columns(0).Caption = "Contact"
            Grid.RootTable.Columns(1).Caption = "Company"
        End If
        GetFieldList()
    End Sub

    ''' <summary>
    ''' Fills the two combo columns with the available fields. Each item shows the display name but
    ''' stores "TABLE.COLUMN", and that stored key is what ends up in the grid cells and is later
    ''' passed to the descriptor lookups in Start.
    ''' </summary>
    Private Sub GetFieldList()
        Dim appFramework As Act.Framework.ActFramework
        Dim contactDescriptors() As Act.Framework.Contacts.ContactFieldDescriptor
        Dim descriptor As Act.Framework.Contacts.ContactFieldDescriptor
        Dim companyDescriptors() As Act.Framework.Companies.CompanyFieldDescriptor
        Dim companyDescriptor As Act.Framework.Companies.CompanyFieldDescriptor
        Dim valueList As Janus.Windows.GridEX.GridEXValueListItemCollection
        Dim valueListItem As Janus.Windows.GridEX.GridEXValueListItem
        Dim i As Integer

        appFramework = AM.AppFramework
        contactDescriptors = appFramework.Contacts.GetContactFieldDescriptors

        Grid.Tables(0).Columns(0).HasValueList = True
        Grid.Tables(0).Columns(0).EditType = Janus.Windows.GridEX.EditType.Combo
        valueList = Grid.Tables(0).Columns(0).ValueList

        For i = 0 To contactDescriptors.GetUpperBound(0)
            descriptor = contactDescriptors(i)
            valueListItem = New Janus.Windows.GridEX.GridEXValueListItem
            valueListItem.Text = descriptor.DisplayName
            valueListItem.Value = descriptor.TableName & "." & descriptor.ColumnName
            valueList.Add(valueListItem)
        Next

        valueList.Sort()

        companyDescriptors = appFramework.Companies.GetCompanyFieldDescriptors
        Grid.Tables(0).Columns(1).HasValueList = True
        Grid.Tables(0).Columns(1).EditType = Janus.Windows.GridEX.EditType.Combo
        valueList = Grid.Tables(0).Columns(1).ValueList
        For i = 0 To companyDescriptors.GetUpperBound(0)
            companyDescriptor = companyDescriptors(i)
            ' The company name is left out as a target because GetCompany sets the name itself.
            If companyDescriptor.Name <> "TBL_COMPANY.NAME" Then
                valueListItem = New Janus.Windows.GridEX.GridEXValueListItem
                valueListItem.Text = companyDescriptor.DisplayName
                valueListItem.Value = companyDescriptor.TableName & "." & companyDescriptor.ColumnName
                valueList.Add(valueListItem)
            End If
        Next

        valueList.Sort()
    End Sub

    ''' <summary>
    ''' Builds the match and mapping collections from the current options and grid rows. Without
    ''' special grouping only the company name is matched. With it, the company name, postal code
    ''' and city are all matched.
    ''' </summary>
    Private Sub GetFields()
        colContactMatches = New System.Collections.Specialized.StringCollection
        colContactMatches.Add("TBL_CONTACT.COMPANYNAME")
        If chkSpecialGroup.Checked Then
            colContactMatches.Add("TBL_CONTACT.BUSINESS_POSTALCODE")
            colContactMatches.Add("TBL_CONTACT.BUSINESS_CITY")
        End If
        colCompanyFields = New System.Collections.Specialized.StringCollection
        colContactFields = New System.Collections.Specialized.StringCollection

        Dim i As Integer
        For i = 0 To DS.Tables(0).Rows.Count - 1
            ' A row is taken only when both of its cells pass the empty check, which keeps the two
            ' mapping collections the same length and aligned.
            If Not AM.nz(DS.Tables(0).Rows(i).Item(0), "") = "" And
                Not AM.nz(DS.Tables(0).Rows(i).Item(1), "") = "" Then
                colContactFields.Add(DS.Tables(0).Rows(i).Item(0))
                colCompanyFields.Add(DS.Tables(0).Rows(i).Item(1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each contact with a company name, looks up every contact sharing its match-field values,
    ''' gets a company for that group, copies the mapped fields and links the whole group. Every
    ''' member of a group runs the same lookup again when the loop reaches it.
    ''' </summary>
    Private Sub Start()
        Dim l As Act.Framework.Lookups.CriteriaColumn
        Dim ConList, ConList2 As Act.Framework.Contacts.ContactList
        Dim cl As Act.Framework.Lookups.ContactLookup
        Dim co As Act.Framework.Companies.Company
        Dim fd As Act.Framework.Contacts.ContactFieldDescriptor
        Dim fdc As Act.Framework.Companies.CompanyFieldDescriptor
        Dim pfd As Act.Framework.Phones.PhoneNumberFieldDescriptor
        Dim pfdc As Act.Framework.Phones.PhoneNumberFieldDescriptor
        Dim pn As Act.Framework.Phones.PhoneNumber
        Dim i, ii As Integer
        Dim Val As Object
        Dim ee As Exception
        Dim Ops As Act.Framework.Lookups.LogicalOperator
        Dim Op As Act.Framework.Lookups.OperatorEnum
        ' Has 1 or 3 elements, depending on the match fields that GetFields collected.
        Dim criteria(colContactMatches.Count - 1) As Act.Framework.Lookups.Criteria

        UebernahmeBeiVorhanden = chkEditExisting.Checked

        If optAll.Checked Then
            ConList = AM.AppFramework.Contacts.GetContacts(Nothing)
        End If

        If optCurrentContact.Checked Then
            ConList = AM.AppFramework.Contacts.GetContactAsContactList(AM.AppState.CurrentContact)
        End If

        If optCurrentLookup.Checked Then
            ConList = AM.AppState.CurrentContactList
        End If

        ProgBar.Minimum = 0
        ' Math.Max keeps the maximum at 0 for an empty list. With 5 contacts the maximum is 4 and
        ' the bar runs from 0 to 4.
        ProgBar.Maximum = Math.Max(ConList.Count - 1, 0)

        For i = 0 To ConList.Count - 1
            ProgBar.Value = i
            ProgBar.Refresh()

            If IsNULLorNOTHING(ConList.Item(i).Company) = False Then ' Suchkriterien: nach Firmenname
                ' Without a licence, only companies whose name starts with "A", compared
                ' case-insensitively, are processed.
                If (AM.gLicenser.Licensed) Or (Not AM.gLicenser.Licensed And ConList.Item(i).Company.ToUpper.StartsWith("A")) Then
                    co = AM.AppFramework.Contacts.GetLinkedCompany(ConList.Item(i)) 'ueberspringe Kontakte mit vorhandenen Firmen, muss aber ausgenommen werden bei vorhandenen Firmen editieren ein..
                    If IsNULLorNOTHING(co) Or UebernahmeBeiVorhanden Then 'wenn Firma noch nicht vorhanden ist oder wenn Firmen editiert werden sollen
                        For ii = 0 To colContactMatches.Count - 1
                            fd = AM.AppFramework.Contacts.GetContactFieldDescriptor(colContactMatches.Item(ii)) 'TBL.SPALTE des zu durchsuchenden Feldes ermitteln
                            l = AM.AppFramework.Lookups.GetCriteriaColumn(fd) 'Act.Framework.Lookups.CriteriaColumn mit info wird intantiiert
                            ' The last criterion gets None and the others get AndOp, so three
                            ' fields read as name AND postal code AND city.
                            If ii = colContactMatches.Count - 1 Then 'Operatoren einstellen
                                Ops = Act.Framework.Lookups.LogicalOperator.None 'Letzter Suchparameter
                            Else
                                Ops = Act.Framework.Lookups.LogicalOperator.AndOp 'Verknüpfung wenn mehrere
                            End If
                            ' An empty source value becomes an IsEmpty test, so contacts that all
                            ' lack, say, a city still match one another.
                            If IsNULLorNOTHING(fd.GetValue(ConList.Item(i))) Then 'Zu suchender Wert ist leer
                                Op = Act.Framework.Lookups.OperatorEnum.IsEmpty
                                Val = Act.Framework.Lookups.ValueEnum.None
                            Else
                                Op = Act.Framework.Lookups.OperatorEnum.EqualTo 'Operator wird auf gleich eingestellt
                                Val = fd.GetValue(ConList.Item(i)) 'Wert zum Suchen wird bestimmt
                            End If
                            criteria(ii) = New Act.Framework.Lookups.Criteria(Ops, 0, 0, l, Op, Val) 'Suchkriterium wird für dieses Feld gebildet
                        Next
                        cl = AM.AppFramework.Lookups.LookupContactsReplace(criteria, True, True)       'Suche wird ausgeführt und Record 'Memory' überschrieben
                        ConList2 = cl.GetContacts(Nothing)                                          'Ergebnisse werden bestimmt
                        ' Example: with "more than one" on, a group of 1 contact is skipped and a
                        ' group of 2 is processed. With it off, any group of 1 or more is
                        ' processed.
                        If (ConList2.Count > 0 And Not chkMoreThanOne.Checked) Or (ConList2.Count > 1 And chkMoreThanOne.Checked) Then ' wieviele gefundene Datensätze?
                            If chkSpecialGroup.Checked Then
                                ' Starting at 1 makes GetCompany try the plain "Company - City"
                                ' name first and number onward from there.
                                CoNr = 1
                                If AM.nz(ConList.Item(i).Fields("TBL_CONTACT.BUSINESS_CITY", True), "") <> "" Then
                                    co = GetCompany(ConList.Item(i).Company & " - " & AM.nz(ConList.Item(i).Fields("TBL_CONTACT.BUSINESS_CITY", True), "")) 'Es wird je nach Einstellung Company oder Company - No Rec bestimmt 
                                Else
                                    co = GetCompany(ConList.Item(i).Company)
                                End If
                            Else
                                ' At 0 GetCompany adds no suffix and reuses the first company
                                ' found with that exact name.
                                CoNr = 0
                                co = GetCompany(ConList.Item(i).Company) 'Es wird je nach Einstellung Company oder Company - No Rec bestimmt 
                            End If
                            ' Fields are copied only onto a company that was just created, unless
                            ' editing of existing companies is switched on.
                            If NewCompany Or UebernahmeBeiVorhanden Then 'Neue Firma wurde angelegt oder vorhandene Firmen editieren
                                For ii = 0 To colCompanyFields.Count - 1             'Alle gesetzten Spalten durchduchsuchen
                                    fd = AM.AppFramework.Contacts.GetContactFieldDescriptor(colContactFields.Item(ii))   'Quelle
                                    fdc = AM.AppFramework.Companies.GetCompanyFieldDescriptor(colCompanyFields.Item(ii)) 'Ziel
                                    Try
                                        ' The phone-number path is used only when both the source
                                        ' and target fields are phone fields. Any other pairing is
                                        ' copied as a plain value.
                                        If fd.ACTFieldType = Act.Framework.Database.FieldDataType.Phone And fdc.ACTFieldType = Act.Framework.Database.FieldDataType.Phone Then  'Phonefields
                                            pfd = AM.AppFramework.PhoneManager.GetPhoneNumberFieldDescriptor(colContactFields.Item(ii))
                                            If Not IsNULLorNOTHING(pfd.GetValue(ConList.Item(i))) Then
                                                pn = pfd.GetValue(ConList.Item(i))
                                            Else
                                                ' An empty source phone writes Nothing, which clears
                                                ' the target number.
                                                pn = Nothing
                                            End If
                                            pfdc = AM.AppFramework.PhoneManager.GetPhoneNumberFieldDescriptor(colCompanyFields.Item(ii))
                                            pfdc.SetValue(co, pn)
                                        Else   'Alle anderen FIELDS
                                            fdc.SetValue(co, fd.GetValue(ConList.Item(i)))
                                        End If
                                    Catch ee
                                        ' A failing field is reported and the loop goes on with
                                        ' the next mapping, so one bad pair does not stop the
                                        ' rest.
                                        MsgBox("#1 Error : " & colContactFields.Item(ii) & " / " & ee.Message)
                                    End Try
                                Next
                                Try
                                    ' This also saves a company that GetCompany just created,
                                    ' since that company is not saved anywhere else.
                                    co.Update()
                                Catch ee
                                    Dim cn As String = ""
                                    ' The name is read in its own Try so that the error message
                                    ' can still be shown if reading the name fails as well.
                                    Try
                                        cn = co.Name
                                    Catch ex As Exception
                                    End Try
                                    MsgBox("#2 Error : Company '" & cn & "' - " & ee.Message)
                                End Try
                            End If
                            Try
                                ' Every contact found by the lookup is linked, and a failed link
                                ' for one contact is silently skipped.
                                For ii = 0 To ConList2.Count - 1 'Kontakte verlinken
                                    Try
                                        AM.AppFramework.Contacts.SetCompanyLink(ConList2.Item(ii), co)
                                    Catch ee
                                    End Try
                                Next
                            Catch ee
                            End Try
                        End If
                    End If
                End If
            End If
        Next

        ' Views are refreshed once, after all contacts have been handled.
        AM.App.RefreshLoadedViews()

    End Sub

    ''' <summary>
    ''' Treats only Nothing and DBNull as missing. An empty string counts as a value.
    ''' </summary>
    Private Function IsNULLorNOTHING(ByVal Value As Object) As Boolean

        If Value Is Nothing Then Return True
        If Value.GetType Is GetType(System.DBNull) Then Return True
        Return False

    End Function

    ''' <summary>
    ''' Finds or creates the company for a name. Example with special grouping: CoNr=1 and the name
    ''' "X - Bonn" already exists, so CoNr becomes 2 and the recursion looks up "X - Bonn - 2". If
    ''' that name is free, the company is created under it. In this mode a call therefore only
    ''' returns a newly created company. Without special grouping, the first exact match is
    ''' returned.
    ''' </summary>
    Private Function GetCompany(ByVal strCompanyName As String) As Act.Framework.Companies.Company
        Dim cl As Act.Framework.Lookups.CompanyLookup
        Dim co As Act.Framework.Companies.Company
        Dim coList As Act.Framework.Companies.CompanyList
        Dim fd As Act.Framework.Companies.CompanyFieldDescriptor
        Dim criteria(0) As Act.Framework.Lookups.Criteria

        ' Each recursive call resets this flag, so the final value comes from the innermost call,
        ' which is the one that creates the company.
        NewCompany = False
        fd = AM.AppFramework.Companies.GetCompanyFieldDescriptor("TBL_COMPANY.NAME")
        If CoNr > 1 Then
            criteria(0) = New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.None, 0, 0, _
              AM.AppFramework.Lookups.GetCriteriaColumn(fd), Act.Framework.Lookups.OperatorEnum.EqualTo, strCompanyName & " - " & CoNr.ToString)
        Else
            criteria(0) = New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.None, 0, 0, _
              AM.AppFramework.Lookups.GetCriteriaColumn(fd), Act.Framework.Lookups.OperatorEnum.EqualTo, strCompanyName)
        End If

        cl = AM.AppFramework.Lookups.LookupCompaniesReplace(criteria)
        coList = cl.GetCompanies(Nothing)

        If coList.Count = 0 Then
            ' The new company is only named here. Start saves it through co.Update.
            co = AM.AppFramework.Companies.CreateCompany
            If CoNr > 1 Then
                co.Name = strCompanyName & " - " & CoNr.ToString
            Else
                co.Name = strCompanyName
            End If
            NewCompany = True
        Else
            If chkSpecialGroup.Checked Then
                CoNr = CoNr + 1
                co = GetCompany(strCompanyName)
            Else
                co = coList.Item(0)
            End If
        End If

        Return co

    End Function

#End Region

#Region " Eventhandlers "

    ''' <summary>
    ''' Replaces the mapping table with the chosen file and rebinds the grid. The path is kept as
    ''' LastProfile, which TableInit reads on load.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim sFile As String = OpenFileDialog.FileName
            DS = New System.Data.DataSet
            Dim settings As New System.Xml.XmlReaderSettings
            settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(sFile, settings)
                DS.ReadXml(reader)
            End Using
            GridInit()
            AM.Config.LastProfile = sFile
        End If
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If SaveFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim sFile As String = SaveFileDialog.FileName
            ' Writes the table rows without a schema, and ReadXml infers the columns again when
            ' the file is loaded.
            DS.WriteXml(sFile)
            AM.Config.LastProfile = sFile
        End If
    End Sub

    ''' <summary>
    ''' GetFields must run before Start so that the collections reflect the current grid and
    ''' options. Afterwards the bar is forced to full.
    ''' </summary>
    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        Me.TopMost = True
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        ProgBar.Value = 0
        GetFields()
        Me.TopMost = False
        Start()
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        ProgBar.Value = ProgBar.Maximum
        If AM.GetLanguage = enumActVersion.German Then
            MsgBox("Fertig.")
        Else
            MsgBox("Ready.")
        End If
    End Sub

    ''' <summary>
    ''' Writes the options back using the same 0, 1 and 2 mode numbers that AppInit reads.
    ''' </summary>
    Private Sub formMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If optAll.Checked Then
            AM.Config.ModeContacts = 0
        ElseIf optCurrentContact.Checked Then
            AM.Config.ModeContacts = 2
        ElseIf optCurrentLookup.Checked Then
            AM.Config.ModeContacts = 1
        End If
        AM.Config.CheckRefresh = chkEditExisting.Checked
        AM.Config.MoreThanOne = chkMoreThanOne.Checked
        AM.Config.SpecialGroup = chkSpecialGroup.Checked
        AM.Config.WriteConfig()
    End Sub

    ''' <summary>
    ''' Clearing the rows keeps the table's columns, so the grid stays bound. An empty LastProfile
    ''' makes the next TableInit start with an empty table.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        optCurrentLookup.Checked = True
        chkEditExisting.Checked = False
        chkMoreThanOne.Checked = False
        chkSpecialGroup.Checked = False
        DS.Tables(0).Clear()
        AM.Config.LastProfile = ""
    End Sub


    ''' <summary>
    ''' The grid is built on load, after the constructor has already restored the options.
    ''' </summary>
    Private Sub formMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TableInit()
    End Sub

#End Region

End Class
