''' <summary>The entries shown in the grid and the key file that is open.</summary>
Public Module ReadFile
    Public ranges As New List(Of Range)
    ''' <summary>True while the grid is being refilled, so the change is not taken for an edit.</summary>
    Public filtering As Boolean
    ''' <summary>Set while a file is being loaded, so a paste offers "replace all" first.</summary>
    Public myStream As IO.Stream
    ''' <summary>Nothing for a new key list; otherwise names the open file.</summary>
    Public myOpenFile As OpenFileDialog
End Module
