''' <summary>A text box column of the key grid; its cells are newTextBoxCell.</summary>
Public Class NewColumn : Inherits DataGridViewTextBoxColumn

    Sub New()
        MyBase.New()
        CellTemplate = New newTextBoxCell
    End Sub

End Class

''' <summary>A text box cell of the key grid.</summary>
Public Class newTextBoxCell : Inherits DataGridViewTextBoxCell
End Class
