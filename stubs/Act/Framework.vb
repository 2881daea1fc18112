' Stand-in for the Act! host: its database, a few standard contact and company fields held in a
' DataSet that is read from and written to one XML file, and the framework calls made on it.
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.Database

Namespace Act.Framework

    Public Class ActFramework
        Friend ReadOnly Data As New DataSet("ActDatabase")
        Private ReadOnly DatabaseFile As String
        Public ReadOnly Contacts As New ContactManager(Me)
        Public ReadOnly Companies As New CompanyManager(Me)
        Public ReadOnly Lookups As New Lookups.LookupManager
        Public ReadOnly PhoneManager As New Phones.PhoneManager(Me)

        Public Sub New(ByVal databaseFile As String)
            Me.DatabaseFile = databaseFile
            Dim contact As DataTable = Data.Tables.Add("TBL_CONTACT")
            AddField(contact, "CONTACT", "Contact")
            AddField(contact, "COMPANYNAME", "Company")
            AddField(contact, "BUSINESS_STREET", "Address 1")
            AddField(contact, "BUSINESS_POSTALCODE", "ZIP Code")
            AddField(contact, "BUSINESS_CITY", "City")
            AddField(contact, "BUSINESS_PHONE", "Phone", FieldDataType.Phone)
            contact.Columns.Add("COMPANY_ID")
            Dim company As DataTable = Data.Tables.Add("TBL_COMPANY")
            company.Columns.Add("ID")
            AddField(company, "NAME", "Company")
            AddField(company, "ADDRESS1", "Address 1")
            AddField(company, "POSTALCODE", "ZIP Code")
            AddField(company, "CITY", "City")
            AddField(company, "PHONE", "Phone", FieldDataType.Phone)
            Data.Relations.Add(New DataRelation("CompanyLink", company.Columns("ID"), contact.Columns("COMPANY_ID"), False))
            If IO.File.Exists(databaseFile) Then Data.ReadXml(databaseFile)
        End Sub

        Private Sub AddField(ByVal table As DataTable, ByVal name As String, ByVal displayName As String, Optional ByVal type As FieldDataType = FieldDataType.Character)
            table.Columns.Add(name).Caption = displayName
            table.Columns(name).ExtendedProperties("FieldType") = type
        End Sub

        Public Sub Save()
            Data.WriteXml(DatabaseFile)
        End Sub

        ''' <summary>The column of a field's real name, TABLE.COLUMN, or Nothing.</summary>
        Friend Function Column(ByVal realName As String) As DataColumn
            Dim parts() As String = realName.Split("."c)
            If parts.Length <> 2 OrElse Not Data.Tables.Contains(parts(0)) Then Return Nothing
            Return Data.Tables(parts(0)).Columns(parts(1))
        End Function

        Friend Function Fields(ByVal table As String) As IEnumerable(Of DataColumn)
            Return Data.Tables(table).Columns.Cast(Of DataColumn).Where(Function(c) c.ExtendedProperties.Contains("FieldType"))
        End Function
    End Class

End Namespace

Namespace Act.Framework.Database

    Public Enum FieldDataType
        Character
        Phone
    End Enum

    Public MustInherit Class FieldDescriptor
        Friend ReadOnly Column As DataColumn

        Friend Sub New(ByVal column As DataColumn)
            Me.Column = column
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return TableName & "." & ColumnName
            End Get
        End Property
        Public ReadOnly Property DisplayName As String
            Get
                Return Column.Caption
            End Get
        End Property
        Public ReadOnly Property TableName As String
            Get
                Return Column.Table.TableName
            End Get
        End Property
        Public ReadOnly Property ColumnName As String
            Get
                Return Column.ColumnName
            End Get
        End Property
        Public ReadOnly Property ACTFieldType As FieldDataType
            Get
                Return CType(Column.ExtendedProperties("FieldType"), FieldDataType)
            End Get
        End Property
    End Class

End Namespace

Namespace Act.Framework.Contacts

    Public Class Contact
        Friend ReadOnly Row As DataRow

        Friend Sub New(ByVal row As DataRow)
            Me.Row = row
        End Sub

        Public ReadOnly Property Company As String
            Get
                If IsDBNull(Row("COMPANYNAME")) Then Return Nothing
                Return CStr(Row("COMPANYNAME"))
            End Get
        End Property

        Public ReadOnly Property Fields(ByVal realName As String, ByVal isRealName As Boolean) As Object
            Get
                ' isRealName is ignored here and the text after the first dot is always looked up
                ' as a column name, whereas Act! reads the name as a display name when isRealName
                ' is False.
                Return Row(realName.Substring(realName.IndexOf("."c) + 1))
            End Get
        End Property
    End Class

    Public Class ContactList
        Inherits ObjectModel.ReadOnlyCollection(Of Contact)

        Public Sub New(ByVal contacts As IList(Of Contact))
            MyBase.New(contacts)
        End Sub
    End Class

    Public Class ContactFieldDescriptor
        Inherits FieldDescriptor

        Friend Sub New(ByVal column As DataColumn)
            MyBase.New(column)
        End Sub

        Public Function GetValue(ByVal contact As Contact) As Object
            Return contact.Row(Column)
        End Function
    End Class

    Public Class ContactManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Public Function GetContacts(ByVal sortCriteria As Object) As ContactList
            ' sortCriteria is ignored here and the contacts come back in the table's row order,
            ' whereas Act! orders the list by the given sort criteria.
            Return New ContactList(Framework.Data.Tables("TBL_CONTACT").Rows.Cast(Of DataRow).Select(Function(r) New Contact(r)).ToList)
        End Function

        Public Function GetContactAsContactList(ByVal contact As Contact) As ContactList
            Return New ContactList({contact})
        End Function

        Public Function GetContactFieldDescriptors() As ContactFieldDescriptor()
            Return Framework.Fields("TBL_CONTACT").Select(Function(c) New ContactFieldDescriptor(c)).ToArray
        End Function

        Public Function GetContactFieldDescriptor(ByVal realName As String) As ContactFieldDescriptor
            Dim column As DataColumn = Framework.Column(realName)
            If column Is Nothing OrElse column.Table.TableName <> "TBL_CONTACT" Then Return Nothing
            Return New ContactFieldDescriptor(column)
        End Function

        ''' <summary>The company the contact is linked to, or Nothing.</summary>
        Public Function GetLinkedCompany(ByVal contact As Contact) As Company
            Dim row As DataRow = contact.Row.GetParentRow("CompanyLink")
            If row Is Nothing Then Return Nothing
            Return New Company(row)
        End Function

        Public Sub SetCompanyLink(ByVal contact As Contact, ByVal company As Company)
            contact.Row("COMPANY_ID") = company.Row("ID")
        End Sub
    End Class

End Namespace

Namespace Act.Framework.Companies

    Public Class Company
        Friend ReadOnly Row As DataRow

        Friend Sub New(ByVal row As DataRow)
            Me.Row = row
        End Sub

        Public Property Name As String
            Get
                Return Row("NAME").ToString
            End Get
            Set(ByVal value As String)
                Row("NAME") = value
            End Set
        End Property

        ''' <summary>Stores a new company; the fields of a stored one are changed in place.</summary>
        Public Sub Update()
            ' Update only adds a new row to the in-memory table, and nothing reaches the file
            ' until ActFramework.Save runs, whereas Act! writes the record to its database on
            ' Update.
            If Row.RowState = DataRowState.Detached Then Row.Table.Rows.Add(Row)
        End Sub
    End Class

    Public Class CompanyList
        Inherits ObjectModel.ReadOnlyCollection(Of Company)

        Public Sub New(ByVal companies As IList(Of Company))
            MyBase.New(companies)
        End Sub
    End Class

    Public Class CompanyFieldDescriptor
        Inherits FieldDescriptor

        Friend Sub New(ByVal column As DataColumn)
            MyBase.New(column)
        End Sub

        Public Sub SetValue(ByVal company As Company, ByVal value As Object)
            company.Row(Column) = If(value, DBNull.Value)
        End Sub
    End Class

    Public Class CompanyManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Public Function GetCompanyFieldDescriptors() As CompanyFieldDescriptor()
            Return Framework.Fields("TBL_COMPANY").Select(Function(c) New CompanyFieldDescriptor(c)).ToArray
        End Function

        Public Function GetCompanyFieldDescriptor(ByVal realName As String) As CompanyFieldDescriptor
            Dim column As DataColumn = Framework.Column(realName)
            If column Is Nothing OrElse column.Table.TableName <> "TBL_COMPANY" Then Return Nothing
            Return New CompanyFieldDescriptor(column)
        End Function

        Public Function CreateCompany() As Company
            Dim row As DataRow = Framework.Data.Tables("TBL_COMPANY").NewRow
            row("ID") = Guid.NewGuid.ToString
            Return New Company(row)
        End Function
    End Class

End Namespace

Namespace Act.Framework.Phones

    Public Class PhoneNumber
        Friend ReadOnly Number As String

        Friend Sub New(ByVal number As String)
            Me.Number = number
        End Sub
    End Class

    Public Class PhoneNumberFieldDescriptor
        Inherits FieldDescriptor

        Friend Sub New(ByVal column As DataColumn)
            MyBase.New(column)
        End Sub

        ''' <summary>The contact's number, or Nothing when the field is empty.</summary>
        Public Function GetValue(ByVal contact As Contact) As PhoneNumber
            If IsDBNull(contact.Row(Column)) Then Return Nothing
            Return New PhoneNumber(CStr(contact.Row(Column)))
        End Function

        Public Sub SetValue(ByVal company As Company, ByVal value As PhoneNumber)
            company.Row(Column) = If(value Is Nothing, DBNull.Value, CObj(value.Number))
        End Sub
    End Class

    Public Class PhoneManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Public Function GetPhoneNumberFieldDescriptor(ByVal realName As String) As PhoneNumberFieldDescriptor
            Return New PhoneNumberFieldDescriptor(Framework.Column(realName))
        End Function
    End Class

End Namespace
