' Stand-in for the Act! host: lookups over its database. A lookup gives the records that meet
' every criterion.
Imports Act.Framework.Companies
Imports Act.Framework.Contacts

Namespace Act.Framework.Lookups

    Public Enum LogicalOperator
        None
        AndOp
    End Enum

    Public Enum OperatorEnum
        EqualTo
        IsEmpty
    End Enum

    Public Enum ValueEnum
        None
    End Enum

    Public Class CriteriaColumn
        Friend ReadOnly Column As DataColumn

        Friend Sub New(ByVal column As DataColumn)
            Me.Column = column
        End Sub
    End Class

    Public Class Criteria
        Private ReadOnly Column As CriteriaColumn
        Private ReadOnly Op As OperatorEnum
        Private ReadOnly Value As Object

        Public Sub New(ByVal logicalOperator As LogicalOperator, ByVal openParentheses As Integer, ByVal closeParentheses As Integer, ByVal column As CriteriaColumn, ByVal op As OperatorEnum, ByVal value As Object)
            Me.Column = column
            Me.Op = op
            Me.Value = value
        End Sub

        Friend ReadOnly Property Table As DataTable
            Get
                Return Column.Column.Table
            End Get
        End Property

        ''' <summary>EqualTo compares text without regard to case; IsEmpty matches an empty or missing value.</summary>
        Friend Function Matches(ByVal row As DataRow) As Boolean
            Dim text As String = row(Column.Column).ToString
            If Op = OperatorEnum.IsEmpty Then Return text = ""
            Return String.Equals(text, CStr(Value), StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    Public Class ContactLookup
        Private ReadOnly Contacts As ContactList

        Friend Sub New(ByVal contacts As ContactList)
            Me.Contacts = contacts
        End Sub

        Public Function GetContacts(ByVal sortCriteria As Object) As ContactList
            ' sortCriteria is ignored here and the list comes back in the order the lookup found
            ' the rows, whereas Act! sorts it by the given criteria.
            Return Contacts
        End Function
    End Class

    Public Class CompanyLookup
        Private ReadOnly Companies As CompanyList

        Friend Sub New(ByVal companies As CompanyList)
            Me.Companies = companies
        End Sub

        Public Function GetCompanies(ByVal sortCriteria As Object) As CompanyList
            Return Companies
        End Function
    End Class

    Public Class LookupManager

        Public Function GetCriteriaColumn(ByVal descriptor As Database.FieldDescriptor) As CriteriaColumn
            Return New CriteriaColumn(descriptor.Column)
        End Function

        Public Function LookupContactsReplace(ByVal criteria() As Criteria, ByVal replace As Boolean, ByVal includePrivate As Boolean) As ContactLookup
            Return New ContactLookup(New ContactList(Find(criteria).Select(Function(r) New Contact(r)).ToList))
        End Function

        Public Function LookupCompaniesReplace(ByVal criteria() As Criteria) As CompanyLookup
            Return New CompanyLookup(New CompanyList(Find(criteria).Select(Function(r) New Company(r)).ToList))
        End Function

        Private Function Find(ByVal criteria() As Criteria) As IEnumerable(Of DataRow)
            Return criteria(0).Table.Rows.Cast(Of DataRow).Where(Function(r) criteria.All(Function(c) c.Matches(r)))
        End Function
    End Class

End Namespace
