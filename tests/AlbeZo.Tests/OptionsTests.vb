''' <summary>
''' Checks the main window's options and its tray icon menu: options kept when the window is closed
''' and created again, auto-fit sizing, the About box, and the tray's Exit and Minimize items.
''' Restart closes the window without a save question and fetches a fresh default instance through
''' Ui.Main, which reads the stored options. Option states carry over from earlier tests, so each
''' test first forces the states it relies on. A test also turns back on any option it switched off.
''' </summary>
Public Class OptionsTests

    ''' <summary>Closes the main window with nothing unsaved and starts it again.</summary>
    Private Shared Function Restart(ByVal form As frmMain) As frmMain
        form.mnuSave.Enabled = False
        form.Close()
        Assert.True(form.IsDisposed)
        Return Ui.Main
    End Function

    <Fact>
    Public Sub OptionsAreKeptAcrossStarts()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.Main
                   ' The option is forced on first, so the next click is known to turn it off,
                   ' whatever an earlier test left.
                   If Not form.mnuSaveLastCryption.Checked Then form.mnuSaveLastCryption.PerformClick()
                   form.mnuSaveLastCryption.PerformClick()
                   Assert.False(form.mnuSaveLastCryption.Checked, "unchecked by a click")
                   form.ToolComboCrypt.SelectedItem = "Nagra"
                   form = Restart(form)
                   ' With the option off, the Nagra choice is not stored, and the new window shows
                   ' Seca.
                   Assert.Equal("Seca", form.ToolComboCrypt.Text)
                   Assert.False(form.mnuSaveLastCryption.Checked, "unchecked after restart")
                   form.mnuSaveLastCryption.PerformClick()
                   form.ToolComboCrypt.SelectedItem = "Nagra"
                   ' Minimize-to-tray is turned off so that the restart also proves this option is
                   ' stored. The click at the end turns it back on for later tests.
                   If form.mnuMinimizeToTray.Checked Then form.mnuMinimizeToTray.PerformClick()
                   form = Restart(form)
                   Assert.Equal("Nagra", form.ToolComboCrypt.Text)
                   Assert.True(form.mnuSaveLastCryption.Checked)
                   Assert.False(form.mnuMinimizeToTray.Checked)
                   form.mnuMinimizeToTray.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub AutoFitFitsTheWindowToTheColumnsWhenTurnedOn()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.Main
                   If form.mnuAutoFit.Checked Then form.mnuAutoFit.PerformClick()
                   ' The width is changed while auto-fit is off, so any match below can only come
                   ' from turning the option on.
                   form.Width = 900
                   form.mnuAutoFit.PerformClick()
                   Assert.True(form.mnuAutoFit.Checked)
                   Dim grid As newDataGridView = Ui.Grid
                   ' The client width must equal the sum of the visible columns' minimum widths.
                   ' For example, visible minimums of 100, 60 and 240 would need a client width of
                   ' 400.
                   Assert.Equal(grid.Columns.Cast(Of DataGridViewColumn).Where(Function(column) column.Visible).Sum(Function(column) column.MinimumWidth), form.ClientSize.Width)
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutNamesTheProgramAndItsVersion()
        Ui.Run(Sub() Ui.Main.mnuAbout.PerformClick(), DialogResult.OK)
        ' The version is compared in three parts, major.minor.build, as ToString(3) gives them.
        Assert.Equal("About|AlbeZo " & GetType(frmMain).Assembly.GetName.Version.ToString(3), Ui.Messages.Single)
    End Sub

    <Fact>
    Public Sub TrayMenuExitAsksAboutUnsavedChanges()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   Dim trayMenu As ContextMenuStrip = Ui.TrayMenu(form)
                   Assert.Equal("Minimize", trayMenu.Items("trayMenuMinimize").Text)
                   ' The Exit item is reached by its index. Answering the save question with
                   ' Cancel must leave the window undisposed.
                   trayMenu.Items(1).PerformClick()
                   Assert.False(form.IsDisposed)
                   Assert.Equal("AlbeZo|" & Global.AlbeZo.My.Resources.SaveChanges, Ui.Messages.Single)
               End Sub, DialogResult.Cancel)
    End Sub

    ''' <summary>Pumps the window's messages until it is in the state, for five seconds at most.</summary>
    Private Shared Sub AwaitState(ByVal form As Form, ByVal state As FormWindowState)
        ' The window's state changes through the window manager, not at once, so it is polled with
        ' DoEvents. After five seconds the loop gives up and leaves the check to the assertions.
        Dim until As Date = Now.AddSeconds(5)
        While form.WindowState <> state AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    <Fact>
    Public Sub TrayMenuMinimisesAndRestoresTheWindow()
        ' Minimising takes a window manager; Xvfb has none of its own.
        Dim windowManager As Process = Process.Start(New ProcessStartInfo("openbox") With {.UseShellExecute = False, .RedirectStandardError = True})
        Try
            ' The pause gives openbox time to start before the window is minimised.
            Threading.Thread.Sleep(1500)
            Ui.Run(Sub()
                       Dim form As frmMain = Ui.Main
                       If Not form.mnuMinimizeToTray.Checked Then form.mnuMinimizeToTray.PerformClick()
                       Dim trayMinimize As ToolStripItem = Ui.TrayMenu(form).Items("trayMenuMinimize")
                       trayMinimize.PerformClick()
                       AwaitState(form, FormWindowState.Minimized)
                       Assert.Equal(FormWindowState.Minimized, form.WindowState)
                       Assert.Equal("Restore", trayMinimize.Text)
                       ' A window minimised to the tray leaves the taskbar, and the tray item's
                       ' text flips to Restore.
                       Assert.False(form.ShowInTaskbar)
                       trayMinimize.PerformClick()
                       AwaitState(form, FormWindowState.Normal)
                       Assert.Equal(FormWindowState.Normal, form.WindowState)
                       Assert.Equal("Minimize", trayMinimize.Text)
                       Assert.True(form.ShowInTaskbar)
                   End Sub)
        Finally
            ' The window manager is killed in Finally, so it does not outlive a failing test.
            windowManager.Kill()
        End Try
    End Sub

End Class
