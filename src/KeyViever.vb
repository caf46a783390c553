Module KeyViever
    Public myKeyViewer As DataGridView
    Public ranges() As Range = Nothing
    Public editMode As Boolean = False
    Public buffKeyStr() As String = New String() {}
    Public buffProvName() As String = New String() {}

    Sub WriteKey(ByVal myKey As String, ByVal myRangeIndex As Integer)
        Dim i As Integer
        ' A key of odd length puts its last character alone into one more cell.
        For i = 1 To CInt(Math.Ceiling(myKey.Length / 2))
            ranges(myRangeIndex)(4 + i).Value = Mid(myKey, i * 2 - 1, 2)
        Next
    End Sub
End Module
