Namespace My

    Partial Friend Class MyApplication

        ''' <summary>The program starts with frmMain as its main window.</summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.AlbeZo.frmMain
        End Sub

    End Class

End Namespace
