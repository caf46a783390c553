''' <summary>The program's message box.</summary>
Public Class MyMsgBox

    Public Shared Function Show(ByVal text As String, ByVal caption As String, _
                                ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return MessageBox.Show(text, caption, buttons, icon)
    End Function

End Class
