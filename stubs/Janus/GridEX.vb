' Stand-in for the Janus GridEX grid on the Windows Forms DataGridView: it shows a table of a
' DataSet, one column per table column, and edits a column with a value list through a drop-down
' that shows each item's Text and stores its Value.
Namespace Janus.Windows.GridEX

    Public Enum InheritableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum NewRowPosition
        TopRow
        BottomRow
    End Enum

    Public Enum VisualStyle
        Standard
        Office2003
    End Enum

    Public Enum EditType
        NoEdit
        TextBox
        Combo
    End Enum

    Public Class GridEXValueListItem
        Public Property Text As String
        Public Property Value As Object
    End Class

    ''' <summary>The items of a column's value list; their texts are the choices of its drop-down.</summary>
    Public Class GridEXValueListItemCollection
        Inherits ObjectModel.Collection(Of GridEXValueListItem)

        Private ReadOnly Column As GridEXColumn

        Friend Sub New(ByVal column As GridEXColumn)
            Me.Column = column
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As GridEXValueListItem)
            MyBase.InsertItem(index, item)
            Column.Items.Insert(index, item.Text)
        End Sub

        ''' <summary>Sorts the items by their texts.</summary>
        Public Sub Sort()
            CType(Items, List(Of GridEXValueListItem)).Sort(Function(a, b) String.Compare(a.Text, b.Text))
            Column.Items.Clear()
            Column.Items.AddRange(Me.Select(Function(i) CObj(i.Text)).ToArray)
        End Sub
    End Class

    Public Class GridEXColumn
        Inherits DataGridViewComboBoxColumn

        Public ReadOnly ValueList As GridEXValueListItemCollection
        Public Property HasValueList As Boolean
        Public Property EditType As EditType

        Friend Sub New(ByVal name As String)
            ValueList = New GridEXValueListItemCollection(Me)
            Me.Name = name
            DataPropertyName = name
            HeaderText = name
            DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
        End Sub

        Public Property Caption As String
            Get
                Return HeaderText
            End Get
            Set(ByVal value As String)
                HeaderText = value
            End Set
        End Property
    End Class

    Public Class GridEXTable
        Public ReadOnly Columns As New List(Of GridEXColumn)
    End Class

    Public Class GridEX
        Inherits DataGridView

        Public Property GroupByBoxVisible As Boolean
        Public Property NewRowPosition As NewRowPosition
        Public Property VisualStyle As VisualStyle
        Private _Tables() As GridEXTable = {New GridEXTable}

        Public Sub New()
            AutoGenerateColumns = False
            AllowUserToAddRows = False
        End Sub

        ''' <summary>
        ''' Rows are added at the bottom: the table is kept ending in an empty row, which the user
        ''' fills.
        ''' </summary>
        Public Property AllowAddNew As InheritableBoolean

        Public Property AllowDelete As InheritableBoolean
            Get
                Return If(AllowUserToDeleteRows, InheritableBoolean.True, InheritableBoolean.False)
            End Get
            Set(ByVal value As InheritableBoolean)
                AllowUserToDeleteRows = value <> InheritableBoolean.False
            End Set
        End Property

        Public Property RowHeaders As InheritableBoolean
            Get
                Return If(RowHeadersVisible, InheritableBoolean.True, InheritableBoolean.False)
            End Get
            Set(ByVal value As InheritableBoolean)
                RowHeadersVisible = value <> InheritableBoolean.False
            End Set
        End Property

        Public ReadOnly Property Tables As GridEXTable()
            Get
                Return _Tables
            End Get
        End Property

        Public ReadOnly Property RootTable As GridEXTable
            Get
                Return _Tables(0)
            End Get
        End Property

        ''' <summary>Makes one column per column of the table that DataSource and DataMember name.</summary>
        Public Sub RetrieveStructure()
            Dim root As New GridEXTable
            Dim table As DataTable = CType(DataSource, DataSet).Tables(DataMember)
            For Each column As DataColumn In table.Columns
                root.Columns.Add(New GridEXColumn(column.ColumnName))
            Next
            Columns.Clear()
            Columns.AddRange(root.Columns.ToArray)
            _Tables = {root}
            AddHandler table.TableCleared, AddressOf KeepNewRow
            AddHandler table.RowChanged, AddressOf KeepNewRow
            AddHandler table.RowDeleted, AddressOf KeepNewRow
            KeepNewRow(table, EventArgs.Empty)
        End Sub

        Private Sub KeepNewRow(ByVal sender As Object, ByVal e As EventArgs)
            Dim table As DataTable = CType(sender, DataTable)
            Dim rows As DataRow() = table.Select()
            If AllowAddNew <> InheritableBoolean.False AndAlso (rows.Length = 0 OrElse Not rows.Last.ItemArray.All(Function(v) IsDBNull(v))) Then
                table.Rows.Add()
            End If
        End Sub

        ''' <summary>A stored value shows as the text of its value list item, or as it is when the list lacks it.</summary>
        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            Dim item As GridEXValueListItem = ValueListItem(e.ColumnIndex, Function(i) Equals(i.Value, e.Value))
            If item IsNot Nothing Then
                e.Value = item.Text
                e.FormattingApplied = True
            End If
            MyBase.OnCellFormatting(e)
        End Sub

        ''' <summary>A choice of the drop-down, its text, is stored as the value of its item.</summary>
        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            Dim cell As DataGridViewCell = Rows(e.RowIndex).Cells(e.ColumnIndex)
            Dim item As GridEXValueListItem = ValueListItem(e.ColumnIndex, Function(i) i.Text = Convert.ToString(cell.Value))
            If item IsNot Nothing Then cell.Value = item.Value
        End Sub

        Private Function ValueListItem(ByVal columnIndex As Integer, ByVal match As Func(Of GridEXValueListItem, Boolean)) As GridEXValueListItem
            Dim column As GridEXColumn = TryCast(Columns(columnIndex), GridEXColumn)
            If column Is Nothing OrElse Not column.HasValueList Then Return Nothing
            Return column.ValueList.FirstOrDefault(match)
        End Function
    End Class

End Namespace
