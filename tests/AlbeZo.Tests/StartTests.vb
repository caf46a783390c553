''' <summary>
''' Checks the main window as first shown: menu captions, the cryptions offered, what choosing BISS
''' changes, and that position and window state come back after a close. The last test writes the
''' stored window state itself. It puts that value back to Normal so later tests get an ordinary
''' window.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartShowsMenuTextsAndCryptions()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.Main
                   Assert.Equal("File", form.mnuFile.Text)
                   Assert.Equal("Options", form.mnuOptions.Text)
                   Assert.Equal(form.mnuCopy.Text, form.ContextMenuCopy.Text)
                   ' ReadKeys.Unknown must not be offered as a choosable cryption.
                   Assert.DoesNotContain(ReadKeys.Unknown, form.ToolComboCrypt.Items.Cast(Of String))
                   Assert.Contains("Seca", form.ToolComboCrypt.Items.Cast(Of String))
               End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingBissShowsFreqAndCarriesTheCryption()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.Main
                   ' Seca is chosen first so that picking BISS is a real change of selection.
                   form.ToolComboCrypt.SelectedItem = "Seca"
                   form.ToolComboCrypt.SelectedItem = "BISS"
                   Dim grid As newDataGridView = Ui.Grid
                   Assert.True(grid.Visible)
                   Assert.True(grid.ColumnFreq.Visible)
                   Assert.Equal("Save as BISS file", form.mnuSaveCryption.Text)
                   Assert.Equal("Load BISS keys from file", form.mnuLoadKeysFromFile.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub WindowComesBackAsLastClosed()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.Main
                   form.Location = New Point(40, 30)
                   form.mnuSave.Enabled = False
                   form.Close()
                   ' Mono under Xvfb has no window manager to maximise a window: the stored state
                   ' stands for a window closed maximised.
                   Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\AlbeZo", "WindowState", CInt(FormWindowState.Maximized))
                   ' After Close, the default instance is a new window built from the stored
                   ' location and state.
                   form = Global.AlbeZo.My.MyProject.Forms.frmMain
                   Assert.Equal(FormWindowState.Maximized, form.WindowState)
                   Assert.Equal(New Point(40, 30), form.Location)
                   ' The stored state is set back to Normal, so later tests start with a normal
                   ' window.
                   Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\AlbeZo", "WindowState", CInt(FormWindowState.Normal))
                   form.Dispose()
               End Sub)
    End Sub

End Class
