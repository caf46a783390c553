Module KeyViever
    Public myKeyViewer As DataGridView
    Public ranges() As Range = Nothing
    Public editMode As Boolean = False
    Public buffKeyStr() As String = New String() {}
    Public buffProvName() As String = New String() {}

    Sub WriteKey(ByVal myKey As String, ByVal myRangeIndex As Integer)
        Dim i As Integer
        ' Math.Round rounds halves to even, so a 5-character key fills 2 cells and drops its last
        ' character, while a 7-character key fills 4.
        For i = 1 To CInt(Math.Round(myKey.Length / 2, 0))
            ranges(myRangeIndex)(4 + i).Value = Mid(myKey, i * 2 - 1, 2)
        Next
    End Sub
End Module
