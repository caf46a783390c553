''' <summary>
''' The cells of one key entry in the grid, in the order AddInsertRange adds them: CA, ID,
''' Provider, Type, Index, the key cells of every row, Freq (BISS only), Name.
''' </summary>
Public Class Range : Inherits List(Of newTextBoxCell)

    Public KeyString As KeyString

    Public ReadOnly Property CellCA() As newTextBoxCell
        Get
            Return Item(0)
        End Get
    End Property

    Public ReadOnly Property CellID() As newTextBoxCell
        Get
            Return Item(1)
        End Get
    End Property

    Public ReadOnly Property CellProvider() As newTextBoxCell
        Get
            Return Item(2)
        End Get
    End Property

    Public ReadOnly Property CellType() As newTextBoxCell
        Get
            Return Item(3)
        End Get
    End Property

    Public ReadOnly Property CellIndex() As newTextBoxCell
        Get
            Return Item(4)
        End Get
    End Property

    ''' <summary>Nothing when the entry has no Freq cell.</summary>
    Public ReadOnly Property CellFreq() As newTextBoxCell
        Get
            Dim cell As newTextBoxCell = Item(Count - 2)
            If cell.OwningColumn Is CType(cell.DataGridView, newDataGridView).ColumnFreq Then Return cell
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property CellName() As newTextBoxCell
        Get
            Return Item(Count - 1)
        End Get
    End Property

    Public ReadOnly Property FirstRowIndex() As Integer
        Get
            Return Item(0).RowIndex
        End Get
    End Property

    Public ReadOnly Property LastRowIndex() As Integer
        Get
            Return Item(Count - 1).RowIndex
        End Get
    End Property

    Public ReadOnly Property RowCount() As Integer
        Get
            Return LastRowIndex - FirstRowIndex + 1
        End Get
    End Property

    ''' <summary>The range's place in ReadFile.ranges.</summary>
    Public ReadOnly Property Index() As Integer
        Get
            Return ReadFile.ranges.IndexOf(Me)
        End Get
    End Property

    ''' <summary>Read from and written to the range's grid rows.</summary>
    Public Property Selected() As Boolean
        Get
            Return Item(0).OwningRow.Selected
        End Get
        Set(ByVal value As Boolean)
            For rowIndex As Integer = FirstRowIndex To LastRowIndex
                Item(0).DataGridView.Rows(rowIndex).Selected = value
            Next
        End Set
    End Property

End Class
